' Wraps an Outlook contact, appointment or task behind one type, and the constructor rejects any
' other object. Each member tests the wrapped object with Select Case True and casts it to the
' matching interop type before reading user properties or the modification time, or before saving.
' OutlookItemCustomProperties reads and writes two text user properties, MiridorId and
' MiridorLastSyncDate, on that item's UserProperties collection. A property is created on its
' first write.
Imports OutlookInterop = Microsoft.Office.Interop.Outlook

Public Class OutlookItem
    Public ReadOnly Property [Object]() As Object
        Get
            Return item
        End Get
    End Property
    ''' <summary>
    ''' Set once in the constructor. Every member dispatches on its runtime type.
    ''' </summary>
    Private item As Object

    Public Sub New(ByVal item As Object)
        Me.item = item
        ' Select Case True runs the first Case whose expression is True. The accepted types share
        ' an empty branch, and anything else, including Nothing (TypeOf Nothing is always False),
        ' throws.
        Select Case True
            Case TypeOf item Is OutlookInterop.ContactItem, TypeOf item Is OutlookInterop.AppointmentItem, TypeOf item Is OutlookInterop.TaskItem
            Case Else
                Throw New Exception("Invalid Outlook Type")
        End Select
    End Sub

    ''' <summary>
    ''' A new wrapper is built on every read, so nothing is cached and each access goes to the
    ''' item's live UserProperties.
    ''' </summary>
    Public ReadOnly Property Miridor() As OutlookItemCustomProperties
        Get
            Return New OutlookItemCustomProperties(UserProperties)
        End Get
    End Property

    Public ReadOnly Property UserProperties() As OutlookInterop.UserProperties
        Get
            Select Case True
                Case TypeOf item Is OutlookInterop.ContactItem
                    Return DirectCast(item, OutlookInterop.ContactItem).UserProperties
                Case TypeOf item Is OutlookInterop.AppointmentItem
                    Return DirectCast(item, OutlookInterop.AppointmentItem).UserProperties
                Case TypeOf item Is OutlookInterop.TaskItem
                    Return DirectCast(item, OutlookInterop.TaskItem).UserProperties
                Case Else
                    Throw New Exception("Invalid Outlook Type")
            End Select
        End Get
    End Property

    Public ReadOnly Property LastModificationTime() As DateTime
        Get
            Select Case True
                Case TypeOf item Is OutlookInterop.ContactItem
                    Return DirectCast(item, OutlookInterop.ContactItem).LastModificationTime
                Case TypeOf item Is OutlookInterop.AppointmentItem
                    Return DirectCast(item, OutlookInterop.AppointmentItem).LastModificationTime
                Case TypeOf item Is OutlookInterop.TaskItem
                    Return DirectCast(item, OutlookInterop.TaskItem).LastModificationTime
                Case Else
                    Throw New Exception("Invalid Outlook Type")
            End Select
        End Get
    End Property

    Public Sub Save()
        Select Case True
            Case TypeOf item Is OutlookInterop.ContactItem
                DirectCast(item, OutlookInterop.ContactItem).Save()
            Case TypeOf item Is OutlookInterop.AppointmentItem
                ' Categories is overwritten with "Miridor", replacing any other categories on
                ' the appointment. Tasks get the same treatment.
                CType(item, OutlookInterop.AppointmentItem).Categories = "Miridor"
                ' A zero-duration appointment whose start and end are both at midnight is turned
                ' into an all-day event. For example, start and end at 00:00 on day D becomes
                ' start at 00:00 on day D, end at 00:00 on day D+1, with AllDayEvent True. And
                ' (not AndAlso) evaluates every comparison.
                If CType(item, OutlookInterop.AppointmentItem).Duration = 0 And
                CType(item, OutlookInterop.AppointmentItem).Start.Hour = 0 And
                CType(item, OutlookInterop.AppointmentItem).Start.Minute = 0 And
                CType(item, OutlookInterop.AppointmentItem).End.Hour = 0 And
                CType(item, OutlookInterop.AppointmentItem).End.Minute = 0 Then
                    ' The short date text plus " 12:00 AM" parses back to midnight of the same day
                    ' under the current culture.
                    CType(item, OutlookInterop.AppointmentItem).Start = DateTime.Parse(CType(item, OutlookInterop.AppointmentItem).Start.ToShortDateString & " 12:00 AM")
                    CType(item, OutlookInterop.AppointmentItem).End = DateTime.Parse(CType(item, OutlookInterop.AppointmentItem).End.AddDays(1).ToShortDateString & " 12:00 AM")
                    CType(item, OutlookInterop.AppointmentItem).AllDayEvent = True
                End If
                DirectCast(item, OutlookInterop.AppointmentItem).Save()
            Case TypeOf item Is OutlookInterop.TaskItem
                DirectCast(item, OutlookInterop.TaskItem).Categories = "Miridor"
                DirectCast(item, OutlookInterop.TaskItem).Save()
            Case Else
                Throw New Exception("Invalid Outlook Type")
        End Select
    End Sub

End Class

''' <summary>
''' Gives typed access to the Miridor user properties, going through the private olProperty indexer
''' for lookup and creation.
''' </summary>
Public Class OutlookItemCustomProperties
    Private properties As OutlookInterop.UserProperties

    Public Sub New(ByVal userProperties As OutlookInterop.UserProperties)
        Me.properties = userProperties
    End Sub

    ''' <summary>
    ''' Returns an empty string when the item has no MiridorId.
    ''' </summary>
    Public Property Id() As String
        Get
            Dim returnValue As Object = Me.olProperty(properties, "MiridorId")
            Return Convert.ToString(returnValue)
        End Get
        Set(ByVal value As String)
            Me.olProperty(properties, "MiridorId") = value
        End Set
    End Property

    Public Property LastSyncDate() As DateTime
        Get
            Try
                Dim returnValue As Object = Me.olProperty(properties, "MiridorLastSyncDate")
                ' A missing property yields Nothing, so DateTime.Parse throws. The catch then
                ' returns the current time, which means an item that has never been synced reports
                ' "now".
                Return DateTime.Parse(CStr(returnValue))
            Catch ex As Exception
                Return DateTime.Now
            End Try
        End Get
        Set(ByVal value As DateTime)
            ' Stored as culture-formatted text, and the getter parses it back with DateTime.Parse
            ' under the current culture.
            Me.olProperty(properties, "MiridorLastSyncDate") = value.ToString()
        End Set
    End Property


    Private Property olProperty(ByVal properties As OutlookInterop.UserProperties, ByVal propertyName As String) As Object
        Get
            Dim returnValue As Object = Nothing
            ' UserProperties.Find returns Nothing for an absent name, so the getter returns
            ' Nothing rather than throwing.
            Dim prop As OutlookInterop.UserProperty = properties.Find(propertyName)
            If Not IsNothing(prop) Then
                returnValue = prop.Value
            End If
            Return returnValue
        End Get
        Set(ByVal value As Object)
            ' Any failure while finding, adding or assigning ends the setter without raising, so
            ' callers receive no error.
            Try
                Dim prop As OutlookInterop.UserProperty = properties.Find(propertyName)
                If IsNothing(prop) Then
                    ' A new property is always created as olText, so both the id and the sync date
                    ' are held as strings. Add returns the new UserProperty, and its Value is then
                    ' assigned.
                    properties.Add(propertyName, OutlookInterop.OlUserPropertyType.olText).Value = value
                Else
                    prop.Value = value
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

End Class
