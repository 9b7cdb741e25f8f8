' Holds database connection profiles and decides which one is the default. Each DbProfile carries
' its fields as XML attributes, and DbProfiles is a list of them. The default's name is kept in
' the "DataBase" key of the "Settings" section of the INI file at IniFile.Path. With no saved
' default, a lone profile becomes the default automatically, while several profiles open
' frmDbProfiles so the user picks one. WriteXml writes that name as an attribute, then each
' profile in list order.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Schema

Public Class DbProfile
    Sub New()

    End Sub

    Sub New(ByVal profileName As String)
        _Name = profileName
    End Sub

    Private _Name As String
    <Xml.Serialization.XmlAttribute()> Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _Server As String
    <Xml.Serialization.XmlAttribute()> Property Server() As String
        Get
            Return _Server
        End Get
        Set(ByVal value As String)
            _Server = value
        End Set
    End Property

    Private _Database As String
    <Xml.Serialization.XmlAttribute()> Property Database() As String
        Get
            Return _Database
        End Get
        Set(ByVal value As String)
            _Database = value
        End Set
    End Property

    Private _IntegratedLogin As Boolean
    <Xml.Serialization.XmlAttribute()> Property IntegratedLogin() As Boolean
        Get
            Return _IntegratedLogin
        End Get
        Set(ByVal value As Boolean)
            _IntegratedLogin = value
        End Set
    End Property

    Private _LoginMode As String
    <Xml.Serialization.XmlAttribute()> Property LoginMode() As String
        Get
            Return _LoginMode
        End Get
        Set(ByVal value As String)
            _LoginMode = value
        End Set
    End Property
End Class

Public Class DbProfiles
    Inherits List(Of DbProfile)
    Implements Xml.Serialization.IXmlSerializable

    ''' <summary>
    ''' Not cached: each get re-reads the INI file and each set writes it at once.
    ''' </summary>
    Private Property SavedDefaultDbProfileName() As String
        Get
            Return IniHelper.Read(IniFile.Path, "Settings", "DataBase")
        End Get
        Set(ByVal value As String)
            IniHelper.Write(IniFile.Path, "Settings", "DataBase", value)
        End Set
    End Property

    ''' <summary>
    ''' With nothing saved, one profile saves and returns its name, several open the chooser, and
    ''' zero profiles return the saved value unchanged. With a saved name, the chooser opens only
    ''' when showProfiles is True and there are at least two profiles, and the saved name is not
    ''' checked against the list.
    ''' </summary>
    Default ReadOnly Property DefaultDbProfileName(ByVal showProfiles As Boolean) As String
        Get
            If String.IsNullOrEmpty(SavedDefaultDbProfileName) Then
                Select Case Me.Count
                    Case 1
                        SavedDefaultDbProfileName = Me.Item(0).Name
                    Case Is > 1
                        ChooseDbProfile()
                End Select
            ElseIf showProfiles And Me.Count > 1 Then
                ChooseDbProfile()
            End If
            Return SavedDefaultDbProfileName
        End Get
    End Property

    ReadOnly Property DefaultDbProfile() As DbProfile
        Get
            ' The lambda re-evaluates DefaultDbProfileName for each compared element, so each
            ' comparison reads the INI file; Find returns Nothing when no name matches.
            Return Find(Function(p As DbProfile) p.Name = DefaultDbProfileName(False))
        End Get
    End Property

    ReadOnly Property FindByName(ByVal profileName As String) As DbProfile
        Get
            Return Find(Function(p As DbProfile) p.Name = profileName)
        End Get
    End Property

    Private Sub ChooseDbProfile()
        ' Whatever the form's DefaultDbProfile holds when the modal dialog returns is saved,
        ' including when it is closed without double-click or Enter, since selection changes
        ' already update that field.
        Dim frmDbProfiles As New frmDbProfiles(Me, SavedDefaultDbProfileName)
        frmDbProfiles.ShowDialog()
        SavedDefaultDbProfileName = frmDbProfiles.DefaultDbProfile
    End Sub

    Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

    End Sub

    Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        With Me
            writer.WriteAttributeString("DefaultProfile", .DefaultDbProfileName(False))
            Dim s As New Xml.Serialization.XmlSerializer(GetType(DbProfile))
            For Each p As DbProfile In .ToList
                s.Serialize(writer, p)
            Next
        End With
    End Sub
End Class
