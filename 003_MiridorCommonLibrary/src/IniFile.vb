' Locates the shared avo.ini settings file and turns its sections into database profiles. Path is
' computed on each call. Sections reads the file once and caches the section names. DbProfiles
' builds its list from the sections whose names start with "Database", reading each section's keys
' through IniHelper.
Imports System.IO

Public Class IniFile
    ''' <summary>
    ''' Sections are the lines that start with "[" and end with "]", with the brackets removed. When
    ''' Path is empty, the StreamReader throws. The file is read once, at the first call.
    ''' </summary>
    ReadOnly Property Sections() As List(Of String)
        Get
            If IsNothing(_sections) Then
                _sections = New List(Of String)
                Using sr As StreamReader = New StreamReader(IniFile.Path)
                    While Not sr.EndOfStream
                        Dim value As String = sr.ReadLine
                        If value.StartsWith("[") And value.EndsWith("]") Then
                            _sections.Add(value.TrimStart("[".ToCharArray).TrimEnd("]".ToCharArray))
                        End If
                    End While
                    sr.Close()
                End Using
            End If
            Return _sections
        End Get
    End Property
    Private _sections As List(Of String)

    ReadOnly Property DbProfiles() As DbProfiles
        Get
            ' When no section starts with "Database" the field stays Nothing, so the property
            ' returns Nothing and rescans on each call.
            If IsNothing(_dbProfiles) Then
                For Each section In Sections
                    If section.StartsWith("Database") Then
                        If IsNothing(_dbProfiles) Then
                            _dbProfiles = New DbProfiles
                        End If
                        ' The profile is added even when ServerName is missing, leaving its
                        ' Server, Database and IntegratedLogin at their defaults.
                        Dim dbProfile As New DbProfile(section)
                        _dbProfiles.Add(dbProfile)
                        Dim serverName = IniHelper.Read(Path, section, "ServerName", String.Empty)
                        If Not String.IsNullOrEmpty(serverName) Then
                            ' Server and database names are stored upper-cased, so a ServerName of
                            ' srv1 gives a Server of SRV1.
                            serverName = serverName.ToUpper
                            dbProfile.Server = serverName
                            Dim dbName = IniHelper.Read(Path, section, "DataBase", String.Empty)
                            If Not String.IsNullOrEmpty(dbName) Then
                                dbName = dbName.ToUpper
                                dbProfile.Database = dbName
                            End If
                            Dim integratedLogin = IniHelper.Read(Of Boolean)(Path, section, "IntegratedLogin", False)
                            dbProfile.IntegratedLogin = integratedLogin
                        End If
                    End If
                Next
            End If
            Return _dbProfiles
        End Get
    End Property
    Private _dbProfiles As DbProfiles

    ''' <summary>
    ''' Checks the common application data folder first, then the Program Files folder, and returns
    ''' an empty string when neither file exists.
    ''' </summary>
    Shared Function Path() As String
        Dim iniPath As String = String.Format("{0}\Top System\Miridor\avo.ini", Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData))
        If Not File.Exists(iniPath) Then
            iniPath = "C:\Program Files\Miridor\avo.ini"
            If Not File.Exists(iniPath) Then
                iniPath = String.Empty
            End If
        End If
        Return iniPath
    End Function
End Class
