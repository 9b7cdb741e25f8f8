''' <summary>
''' MiridorItems fills these properties from the AppointmentGet columns with the same names. Save
''' sends every one of them to AppointmentUpdate, so adding a property adds a parameter.
''' </summary>
Public Class AppointmentItem
    Inherits MiridorItem
    Implements iMiridorItem
    'MiridorUser, MiridorId, MiridorDupdate , Subject , Location , Start , Duration , 
    'Body , Sensitivity  , Organizer

    Property MiridorUser As String Implements iMiridorItem.MiridorUser
    Property MiridorId As String Implements iMiridorItem.MiridorId
    Property MiridorDupdate As Date Implements iMiridorItem.MiridorDupdate
    Property Subject As String
    Property Location As String
    ''' <summary>
    ''' Nullable, so a NULL Start column leaves it Nothing; MiridorItem.Save sends this type as
    ''' DbType.DateTime.
    ''' </summary>
    Property Start As Nullable(Of Date)
    ''' <summary>
    ''' Integer properties go out as DbType.Int32 and stay 0 when their column is NULL.
    ''' </summary>
    Property Duration As Integer
    Property Body As String
    Property Sensitivity As Integer
    Property Organizer As String

    ''' <summary>
    ''' Returns the affected-row count that ExecuteNonQuery reports for the update procedure.
    ''' </summary>
    Public Function Save() As Integer Implements iMiridorItem.Save
        Dim intResult As Integer

        intResult = MyBase.Save("[MiridorSync].[AppointmentUpdate]")
        Return intResult
    End Function
End Class ' AppointmentItem

''' <summary>
''' Property names must match the ContactGet columns and the ContactUpdate parameters. MiridorLg is
''' sent too.
''' </summary>
Public Class ContactItem
    Inherits MiridorItem
    Implements iMiridorItem

    Property MiridorUser As String Implements iMiridorItem.MiridorUser
    Property MiridorId As String Implements iMiridorItem.MiridorId
    Property MiridorDupdate As Date Implements iMiridorItem.MiridorDupdate
    ''' <summary>
    ''' MiridorLg is not an iMiridorItem member, but it is a public property, so Save sends it as a
    ''' parameter like every other property here.
    ''' </summary>
    Property MiridorLg As String
    Property LastName As String
    Property FirstName As String
    Property Title As String
    Property Categories As String
    Property Language As String
    Property JobTitle As String
    Property BusinessTelephoneNumber As String
    Property Business2TelephoneNumber As String
    Property HomeTelephoneNumber As String
    Property Home2TelephoneNumber As String
    Property BusinessFaxNumber As String
    Property MobileTelephoneNumber As String
    Property Email1Address As String
    Property WebPage As String
    Property CompanyName As String
    Property MailingAddressStreet As String
    Property MailingAddressPostalCode As String
    Property MailingAddressCity As String
    Property MailingAddressCountry As String
    Property BusinessAddressStreet As String
    Property BusinessAddressPostalCode As String
    Property BusinessAddressCity As String
    Property BusinessAddressCountry As String
    Property Account As String
    ''' <summary>
    ''' Each property here is filled by name from a ContactGet column, so a renamed property no
    ''' longer receives its column and changes the ContactUpdate parameter name.
    ''' </summary>
    Property Sensitivity As Integer

    Public Function Save() As Integer Implements iMiridorItem.Save
        Dim intResult As Integer

        intResult = MyBase.Save("[MiridorSync].[ContactUpdate]")

        Return intResult
    End Function
End Class ' ContactItem

''' <summary>
''' Loaded from the TaskGet columns and saved through TaskUpdate; as with the other item types,
''' every public property becomes an update parameter, so the names must match on both sides.
''' </summary>
Public Class TaskItem
    Inherits MiridorItem
    Implements iMiridorItem

    Property MiridorDupdate As Date Implements iMiridorItem.MiridorDupdate
    Property MiridorId As String Implements iMiridorItem.MiridorId
    Property MiridorUser As String Implements iMiridorItem.MiridorUser
    Property Subject As String
    ''' <summary>
    ''' DueDate and DateCompleted stay Nothing when their column is NULL, because the loader skips
    ''' DBNull values.
    ''' </summary>
    Property DueDate As Nullable(Of Date)
    Property Status As Integer
    Property DateCompleted As Nullable(Of Date)
    Property Body As String
    Property Sensitivity As Integer

    Public Function Save() As Integer Implements iMiridorItem.Save
        Dim intResult As Integer

        ' Passes only the procedure name; the parameters come from the properties of this runtime
        ' type.
        intResult = MyBase.Save("[MiridorSync].[TaskUpdate]")
        Return intResult

    End Function
End Class
