' Records an exception in the database by running the stored procedure sp_toplogFull with the
' machine name, the calling application, and the exception's message, type name and stack trace.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Linq.Expressions
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Public Class ExceptionLogging

    Public Shared Sub SendExceptToDB(db As Database, exdb As Exception, ByVal application As String)
        ' The cast requires a Database whose commands are SqlCommand objects; otherwise it throws
        ' InvalidCastException.
        Dim cmd As SqlCommand = CType(db.GetStoredProcCommand("sp_toplogFull"), SqlCommand)

        db.AddInParameter(cmd, "@wcCode", DbType.String, Environment.MachineName)
        db.AddInParameter(cmd, "@wuCode", DbType.String, "")

        db.AddInParameter(cmd, "@App", DbType.String, "")
        db.AddInParameter(cmd, "@Module", DbType.String, "")
        db.AddInParameter(cmd, "@Action", DbType.String, "")
        db.AddInParameter(cmd, "@Table", DbType.String, "")
        db.AddInParameter(cmd, "@Lg", DbType.String, "*")


        db.AddInParameter(cmd, "@vcAna1", DbType.String, application)
        db.AddInParameter(cmd, "@vcAna2", DbType.String, exdb.Message)
        db.AddInParameter(cmd, "@vcAna3", DbType.String, exdb.GetType().Name)
        db.AddInParameter(cmd, "@vcAna4", DbType.String, "")
        db.AddInParameter(cmd, "@vcAna5", DbType.String, "")
        db.AddInParameter(cmd, "@vcMemo", DbType.String, exdb.StackTrace.ToString())
        db.AddInParameter(cmd, "@nElapsed", DbType.Int32, 0)

        ' Runs synchronously, and any database error propagates to the caller.
        db.ExecuteNonQuery(cmd)
    End Sub
End Class
