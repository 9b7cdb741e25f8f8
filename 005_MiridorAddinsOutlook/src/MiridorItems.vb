''' <summary>
''' Maps item objects to the MiridorSync stored procedures by reflection. MiridorItem.Save is called
''' by each item type's Save with that type's update procedure; it turns every public property into
''' an input parameter and runs the procedure through Common.Db. MiridorItems(Of T) loads the
''' current user's rows in its constructor, choosing the Get procedure from T. It copies each
''' non-NULL column into the property with the same name.
''' </summary>
Public Class MiridorItem
    Protected Function Save(ByVal sqlCmdText As String) As Integer
        Dim sqlCmd As SqlClient.SqlCommand
        Dim intResult As Integer
        Dim lstProperties As System.Reflection.PropertyInfo()

        sqlCmd = Common.Db.GetStoredProcCommand(sqlCmdText)
        ' GetProperties on the runtime type returns every public property, including the
        ' iMiridorItem members and extras such as MiridorLg, and each becomes a parameter named
        ' after its property.
        lstProperties = Me.GetType.GetProperties()

        For Each propertyInfo As System.Reflection.PropertyInfo In lstProperties
            Dim value As Object = propertyInfo.GetValue(Me, Nothing)
            Dim typeInfo As Type = propertyInfo.PropertyType
            Dim dbParamType As DbType

            ' Date and DateTime are the same type in VB, so the Nullable(Of DateTime) case also
            ' covers Nullable(Of Date) properties; any other type, such as Nullable(Of Integer),
            ' is sent as DbType.String.
            Select Case typeInfo
                Case GetType(String)
                    dbParamType = DbType.String
                Case GetType(DateTime)
                    dbParamType = DbType.DateTime
                Case GetType(Date)
                    dbParamType = DbType.DateTime
                Case GetType(Nullable(Of DateTime))
                    dbParamType = DbType.DateTime
                Case GetType(Integer)
                    dbParamType = DbType.Int32
                Case Else
                    dbParamType = DbType.String
            End Select
            Common.Db.AddInParameter(sqlCmd, propertyInfo.Name, dbParamType, value)
        Next

        ' Returns the affected-row count; Common.Db must be available, which requires a non-empty
        ' connection string.
        intResult = Common.Db.ExecuteNonQuery(sqlCmd)
        Return intResult
    End Function
End Class

Public Class MiridorItems(Of AvType As {New, iMiridorItem})
    Inherits System.Collections.Generic.List(Of AvType)

    Sub New()
        MyBase.New()
        ' Loading runs in the constructor, so New queries the database at once and returns a list
        ' that is already filled.
        GetMiridorItems()
    End Sub

    Private Sub GetMiridorItems()
        Dim ds As DataSet = Nothing
        Dim item As AvType

        ' Only ContactItem, TaskItem and AppointmentItem have a Get procedure; for any other T, ds
        ' stays Nothing and the list stays empty. Only contacts also pass Common.Lg.
        Select Case GetType(AvType)
            Case GetType(ContactItem)
                Dim sqlCmd As SqlClient.SqlCommand = Common.Db.GetStoredProcCommand("[MiridorSync].[ContactGet]")

                Common.Db.AddInParameter(sqlCmd, "@usCode", DbType.String, Common.User)
                Common.Db.AddInParameter(sqlCmd, "@Lg", DbType.String, Common.Lg)
                ds = Common.Db.ExecuteDataSet(sqlCmd)
            Case GetType(TaskItem)
                Dim sqlCmd As SqlClient.SqlCommand = Common.Db.GetStoredProcCommand("[MiridorSync].[TaskGet]")

                Common.Db.AddInParameter(sqlCmd, "@usCode", DbType.String, Common.User)
                ds = Common.Db.ExecuteDataSet(sqlCmd)
            Case GetType(AppointmentItem)
                Dim sqlCmd As SqlClient.SqlCommand = Common.Db.GetStoredProcCommand("[MiridorSync].[AppointmentGet]")

                Common.Db.AddInParameter(sqlCmd, "@usCode", DbType.String, Common.User)
                ds = Common.Db.ExecuteDataSet(sqlCmd)
        End Select

        If Not (IsNothing(ds)) AndAlso ds.Tables.Count > 0 Then
            ' Only the first result table is read.
            For Each dr As DataRow In ds.Tables(0).Rows
                item = New AvType
                For Each dc As DataColumn In ds.Tables(0).Columns
                    Dim colName As String = dc.ColumnName
                    Dim Value As Object = dr(colName)

                    ' DBNull columns are skipped, leaving the property at its default: Nothing, 0
                    ' or an empty Nullable.
                    If Not IsDBNull(Value) Then
                        ' Every returned column needs a public property of exactly this name whose
                        ' type accepts the column value; otherwise the assignment fails.
                        Dim p = GetType(AvType).GetProperty(colName)

                        p.SetValue(item, Value, Nothing)
                    End If
                Next

                MyBase.Add(item)

            Next
        End If
    End Sub
End Class
