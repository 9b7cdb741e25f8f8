''' <summary>
''' Checks that SendExceptToDB writes exactly one toplog row for a thrown exception. The row is
''' found by its message, a fresh key, in vc_ana2. It must carry the machine name, the given source,
''' the exception type name, a memo naming this test method, and "*" as language.
''' </summary>
Public Class ExceptionLoggingTests

    <Fact>
    Public Sub SendExceptToDbWritesOneRowOfTheException()
        Dim db = TestDb.Database()
        Dim message = NewKey()
        Try
            Throw New InvalidOperationException(message)
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(db, ex, "outlook")
        End Try

        Dim cmd = db.GetSqlStringCommand("select wc_code, vc_ana1, vc_ana3, vc_memo, lg_code from toplog where vc_ana2 = @message")
        db.AddInParameter(cmd, "@message", DbType.String, message)
        Dim rows = db.ExecuteDataSet(cmd).Tables(0).Rows
        Assert.Equal(1, rows.Count)
        Assert.Equal(Environment.MachineName, rows(0)("wc_code"))
        Assert.Equal("outlook", rows(0)("vc_ana1"))
        Assert.Equal("InvalidOperationException", rows(0)("vc_ana3"))
        Assert.Contains(NameOf(SendExceptToDbWritesOneRowOfTheException), CStr(rows(0)("vc_memo")))
        Assert.Equal("*", rows(0)("lg_code"))
    End Sub

End Class
