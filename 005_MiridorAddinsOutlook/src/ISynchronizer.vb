Imports System.Data.SqlClient

Public Delegate Sub MiridorSyncEvent(ByVal source As Object, ByVal e As MiridorSyncArgument)

''' <summary>
''' Which side changed since the last sync; None means neither did, and MiridorAndOutlook is a
''' conflict.
''' </summary>
Public Enum UpdateSource
    Unknown = 0
    None = 1
    Miridor = 2
    Outlook = 3
    MiridorAndOutlook = 4
End Enum

''' <summary>
''' MiridorDupdate is compared with the stored last sync date to detect changes on the business
''' side.
''' </summary>
Public Interface iMiridorItem
    Property MiridorUser() As String
    Property MiridorId() As String
    Property MiridorDupdate() As Date
    Function Save() As Integer
End Interface

Public Interface iSynchronizer
    Event BeforeSync(ByVal e As MiridorSyncArgument)
    Event ItemSync(ByVal e As MiridorSyncArgument)
    Sub Sync()
End Interface
