' Holds sync settings for one Outlook default folder type, read and written as per-user parameters
' through GetParam and SetParam under a section named after that type. Folder resolves the folder
' to sync from the stored EntryId and StoreId. If the lookup fails or no ids are stored, it falls
' back to the default folder of that type and stores that folder's ids. FolderType must be set, as
' the constructor does, before IniSection is first read, because the section name is cached.
Imports Miridor.Common.Library.UserParamHelper
Imports OutlookInterop = Microsoft.Office.Interop.Outlook

Public Class Settings
    Private Const GlobalSection As String = "MiridorSync"
    Private _IniSection As String
    Private ReadOnly Property IniSection() As String
        Get
            ' Example: olFolderContacts gives "MiridorSync_Contactitems". Any other folder type
            ' leaves the section Nothing, and it is recomputed on every read.
            If String.IsNullOrEmpty(_IniSection) Then
                Select Case FolderType
                    Case OutlookInterop.OlDefaultFolders.olFolderCalendar
                        _IniSection = GlobalSection & "_Agendaitems"
                    Case OutlookInterop.OlDefaultFolders.olFolderContacts
                        _IniSection = GlobalSection & "_Contactitems"
                    Case OutlookInterop.OlDefaultFolders.olFolderTasks
                        _IniSection = GlobalSection & "_Taskitems"
                End Select
            End If
            Return _IniSection
        End Get
    End Property

    Public Property Enabled() As Boolean
        Get
            ' Not cached. Each read queries the store and defaults to False.
            Dim returnValue As Boolean = GetParam(Of Boolean)(Common.Db, Common.User, IniSection, "Enabled", False)
            Return returnValue
        End Get
        Set(ByVal value As Boolean)
            SetParam(Common.Db, Common.User, IniSection, "Enabled", CStr(value))
        End Set
    End Property

    Private _EntryId As String
    Public Property EntryId() As String
        Get
            ' Cached only once the value is non-empty, so an empty stored id is queried again on
            ' every read.
            If String.IsNullOrEmpty(_EntryId) Then
                _EntryId = GetParam(Common.Db, Common.User, IniSection, "EntryId")
            End If
            Return _EntryId
        End Get
        Set(ByVal value As String)
            _EntryId = value
            SetParam(Common.Db, Common.User, IniSection, "EntryId", value)
        End Set
    End Property

    Private _StoreId As String
    Public Property StoreId() As String
        Get
            If String.IsNullOrEmpty(_StoreId) Then
                _StoreId = GetParam(Common.Db, Common.User, IniSection, "StoreId")
            End If
            Return _StoreId
        End Get
        Set(ByVal value As String)
            _StoreId = value
            SetParam(Common.Db, Common.User, IniSection, "StoreId", value)
        End Set
    End Property

    Private _FolderType As OutlookInterop.OlDefaultFolders
    Public Property FolderType() As OutlookInterop.OlDefaultFolders
        Get
            Return _FolderType
        End Get
        Set(ByVal value As OutlookInterop.OlDefaultFolders)
            _FolderType = value
        End Set
    End Property

    Public ReadOnly Property DefaultFolder() As OutlookInterop.Folder
        Get
            Return CType(Common.outlookapplication.Application.ActiveExplorer.Session.GetDefaultFolder(FolderType), OutlookInterop.Folder)
        End Get
    End Property

    Private _folder As OutlookInterop.Folder
    Public ReadOnly Property Folder() As OutlookInterop.Folder
        Get
            Dim usedefault As Boolean = False
            ' The lookup is attempted when at least one id is non-empty. Any exception from
            ' GetFolderFromID selects the default folder instead.
            If Not (String.IsNullOrEmpty(EntryId) And String.IsNullOrEmpty(StoreId)) Then
                Try
                    _folder = CType(CType(Common.outlookapplication.Application.ActiveExplorer.Session, OutlookInterop._NameSpace).GetFolderFromID(EntryId, StoreId), OutlookInterop.Folder)
                Catch ex As Exception
                    usedefault = True
                End Try
            Else
                usedefault = True
            End If
            ' Writing both ids through their setters persists them, so later reads find the same
            ' folder by id.
            If usedefault Then
                _folder = DefaultFolder
                EntryId = _folder.EntryID
                StoreId = _folder.StoreID
            End If
            Return _folder
        End Get
    End Property

    Public Sub New(ByVal folderType As OutlookInterop.OlDefaultFolders)
        Me.FolderType = folderType
    End Sub

End Class
