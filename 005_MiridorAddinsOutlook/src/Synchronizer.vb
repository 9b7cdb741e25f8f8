' Reconciles the business-side items of one item type with the items of one Outlook folder. Sync
' loads both sides, raises BeforeSync once with the item count, and then walks the business items
' in order. For each one it raises ItemSync, pairs it with an Outlook item by id or creates a new
' one, and decides which side changed since the last sync by comparing timestamps cut to whole
' seconds. It then hands the pair to ItemCloner. The sync-all and skip-all answers that ItemCloner
' returns are kept in fields, so they steer every later item of the run.
Imports System.Data.SqlClient

Public Enum FilterType
    None
    Days
    Dates
End Enum

Public Class Synchronizer(Of AvType As {New, iMiridorItem})
    Implements iSynchronizer

    Public Property Folder As Microsoft.Office.Interop.Outlook.Folder
    ''' <summary>
    ''' Both lists are filled at the start of Sync and used only during that pass.
    ''' </summary>
    Dim MiridorItems As MiridorItems(Of AvType)
    Dim OutlookItems As List(Of OutlookItem)

    Public Event BeforeSync(ByVal source As MiridorSyncArgument) Implements iSynchronizer.BeforeSync
    Public Event ItemSync(ByVal source As MiridorSyncArgument) Implements iSynchronizer.ItemSync

    Private ReadOnly Property ItemType As String
        Get
            If String.IsNullOrEmpty(_itemType) Then
                _itemType = GetType(AvType).Name
            End If
            Return _itemType
        End Get
    End Property
    Private _itemType As String = String.Empty

    ''' <summary>
    ''' _synchAll and _synchSourceAll are copied from ItemCloner; once _synchAll is True, later
    ''' items are cloned with the remembered direction instead of asking again.
    ''' </summary>
    Private _synchAll As Boolean = False
    Private _synchSourceAll As UpdateSource

    ''' <summary>
    ''' Once set from ItemCloner, no further item is cloned, although the loop still runs and raises
    ''' ItemSync for every remaining item.
    ''' </summary>
    Private skipAll As Boolean = False
    Private syncTime As Date

    Public Sub New(ByVal folder As Microsoft.Office.Interop.Outlook.Folder)
        Me.Folder = folder
    End Sub

    ''' <summary>
    ''' Any exception ends the whole pass; items already cloned stay cloned, and the rest are not
    ''' visited.
    ''' </summary>
    Public Overloads Sub Sync() Implements iSynchronizer.Sync
        Try
            MiridorItems = GetMiridorItems()
            OutlookItems = GetOutlookItems()
            ' One argument object is reused for every event; value is incremented before each
            ' ItemSync, so it runs from 1 to maximum.
            Dim synchArg As New MiridorSyncArgument(MiridorItems.Count)
            RaiseEvent BeforeSync(synchArg)
            For Each i As AvType In MiridorItems
                Dim status As String
                Dim key As String = i.MiridorId
                synchArg.value += 1
                synchArg.key = key
                RaiseEvent ItemSync(synchArg)
                'modificato perche si generava un errore per la precisione dei decimali.
                'provvedo a togliere tutti i millisecondi
                Dim AvonaDupdate As Date = i.MiridorDupdate
                ' Both timestamps are cut to whole seconds before they are compared, so
                ' 10:15:30.750 becomes 10:15:30.000 and a difference in stored precision alone
                ' cannot look like a change.
                AvonaDupdate = AvonaDupdate.AddMilliseconds(-AvonaDupdate.Millisecond)
                Dim syncModes As UpdateSource = UpdateSource.None
                ' Pairs items by Miridor id; if several Outlook items share an id, only the
                ' first is used.
                Dim o As OutlookItem = OutlookItems.FirstOrDefault(Function(x) x.Miridor.Id = i.MiridorId)
                status = String.Format(" {0}/{1} : {2} ", synchArg.value, synchArg.maximum, Now().ToString("dd/MM/yy HH:mm:ss"))
                ' With no matching Outlook item, a new one of the matching Outlook class is
                ' created and added to the list, so a later business item with the same id pairs
                ' with it; Miridor mode copies the business data into it.
                If IsNothing(o) Then
                    Select Case GetType(AvType)
                        Case GetType(ContactItem)
                            o = New OutlookItem(Folder.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olContactItem))
                        Case GetType(AppointmentItem)
                            o = New OutlookItem(Folder.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olAppointmentItem))
                        Case GetType(TaskItem)
                            o = New OutlookItem(Folder.Items.Add(Microsoft.Office.Interop.Outlook.OlItemType.olTaskItem))
                    End Select
                    OutlookItems.Add(o)
                    syncModes = UpdateSource.Miridor
                Else
                    Dim AvonacaSyncDate As Date = o.Miridor.LastSyncDate
                    If IsNothing(AvonacaSyncDate) Then
                        AvonacaSyncDate = DateTime.MinValue
                    End If
                    AvonacaSyncDate = AvonacaSyncDate.AddMilliseconds(-AvonacaSyncDate.Millisecond)
                    Dim outlookLastModificationTime As Date = o.LastModificationTime
                    outlookLastModificationTime = outlookLastModificationTime.AddMilliseconds(-outlookLastModificationTime.Millisecond)

                    If (AvonaDupdate > AvonacaSyncDate And outlookLastModificationTime > AvonacaSyncDate) Then
                        syncModes = UpdateSource.MiridorAndOutlook
                    ElseIf AvonaDupdate > AvonacaSyncDate Then
                        syncModes = UpdateSource.Miridor
                    ElseIf outlookLastModificationTime > AvonacaSyncDate Then
                        syncModes = UpdateSource.Outlook
                    End If
                End If
                Select Case syncModes
                    Case UpdateSource.MiridorAndOutlook
                    Case UpdateSource.None
                    Case UpdateSource.Miridor
                End Select
                If Not skipAll Then
                    If syncModes = UpdateSource.Miridor Or syncModes = UpdateSource.Outlook Or syncModes = UpdateSource.MiridorAndOutlook Then
                        If Not _synchAll Then
                            Dim clonatore As New ItemCloner(syncModes, i, o)
                            clonatore.Synchronize()
                            _synchAll = clonatore._synchAll
                            _synchSourceAll = clonatore._synchSourceAll
                            skipAll = clonatore._skipAll
                        Else
                            ' The extra True argument applies the remembered direction without
                            ' prompting, and the flags are not read back from this cloner.
                            Dim clonatore As New ItemCloner(_synchSourceAll, i, o, True)
                            clonatore.Synchronize()
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' The error is logged to the database and also shown to the user.
            Miridor.Common.Library.ExceptionLogging.SendExceptToDB(Miridor.Addins.Outlook.Common.Db, ex, "outlook")
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The collection is returned as Object and implicitly converted back to MiridorItems(Of
    ''' AvType) when Sync assigns it.
    ''' </summary>
    Public Function GetMiridorItems() As Object
        Dim result As New MiridorItems(Of AvType)()
        Return result
    End Function

    Public Function GetOutlookItems() As List(Of OutlookItem)

        Dim fromDate, toDate As Date
        Dim gsettings As New GlobalSettings
        ' The window is centred on now; for example, 30 days before and 60 after gives now minus
        ' 30 days up to now plus 60 days.
        fromDate = Date.Now.AddDays(-gsettings.FilterDaysBefore)
        toDate = Date.Now.AddDays(gsettings.FilterDaysAfter)

        Dim FolderItems As Microsoft.Office.Interop.Outlook.Items
        Try
            If GetType(AvType) = GetType(AppointmentItem) Or GetType(AvType) = GetType(TaskItem) Then
                ' Only appointments and tasks are restricted by Start and End; the dates are
                ' written in the current culture's short date and time format.
                Dim filter As String = "[Start] >= '" & fromDate.ToString("g") & "' And [End] <= '" & toDate.ToString("g") & "'"
                FolderItems = Folder.Items.Restrict(filter)
                'HACK: ATTENZIONE, questo stratagemm è fastidioso!
                If FolderItems.Count = 0 Then
                    FolderItems = Folder.Items
                End If
            Else
                FolderItems = Folder.Items
            End If
        Catch ex As Exception
            FolderItems = Folder.Items
        End Try

        Dim items As New List(Of OutlookItem)
        ' Each entry is kept only if its Outlook class matches AvType, because a folder can hold
        ' items of other classes.
        For Each oo As Object In FolderItems
            Select Case GetType(AvType)
                Case GetType(ContactItem)
                    If TypeOf oo Is Microsoft.Office.Interop.Outlook.ContactItem Then items.Add(New OutlookItem(oo))
                Case GetType(AppointmentItem)
                    If TypeOf oo Is Microsoft.Office.Interop.Outlook.AppointmentItem Then items.Add(New OutlookItem(oo))
                Case GetType(TaskItem)
                    If TypeOf oo Is Microsoft.Office.Interop.Outlook.TaskItem Then items.Add(New OutlookItem(oo))
            End Select
        Next
        Return items

    End Function

End Class
