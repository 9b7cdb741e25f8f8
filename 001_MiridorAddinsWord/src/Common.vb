' Holds the add-in's database access and its store for values kept inside the Word document. The
' connection string and Database are created on first use and cached. An unreachable server leaves
' the string empty and Db Nothing, so later reads check again. PelsaVanProperty reads and writes
' custom document properties through GetWordPropertyByName, falling back to add-in values for a
' fixed set of keys. Option Compare Text makes the name comparisons in this module
' case-insensitive.
Option Compare Text

Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.Common

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Word
Imports Miridor.Common

Module Common

    Private _ConnectionString As String
    Public Property ConnectionString() As String

        Get
            If String.IsNullOrEmpty(_ConnectionString) Then
                ' The ini path is passed to ConfigParser only for the availability check; the
                ' connection string itself comes from Helper.
                Dim ini As String = String.Format("{0}\Top System\Miridor\avo.ini", System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData))
                Dim cp = New ConfigParser(ini)
                If cp.IsServerAvailable(30000) Then
                    Dim hp = New Helper()
                    _ConnectionString = hp.ConnectionString
                Else
                    _ConnectionString = String.Empty
                End If
            End If
            Return _ConnectionString

        End Get
        Set(ByVal value As String)
            _ConnectionString = value
        End Set

    End Property

    Dim _db As Database
    ReadOnly Property Db() As Database
        Get
            ' Created once, from the first non-empty connection string. A later ConnectionString
            ' assignment does not replace an existing instance.
            If IsNothing(_db) And Not String.IsNullOrEmpty(ConnectionString) Then
                _db = New SqlDatabase(ConnectionString)
            End If
            Return _db
        End Get
    End Property
    ''' <summary>
    ''' Turns a DBNull column into an empty string; any other value goes through ToString.
    ''' </summary>
    Public Function GetItem(reader As IDataReader, field As String) As String
        Dim res As String = String.Empty
        Dim temp = reader(field)
        If Not IsDBNull(temp) Then res = temp.ToString
        Return res
    End Function

    ''' <summary>
    ''' Searches the active document's custom properties by name, case-insensitively under Option
    ''' Compare Text. When none matches, it adds an empty string property, so a plain lookup changes
    ''' the document. Returns Nothing only when there is no active document.
    ''' </summary>
    Private Function GetWordPropertyByName(ByVal propertyName As String) As DocumentProperty
        Dim prop As DocumentProperty = Nothing
        Dim doc As Document = Globals.ThisAddIn.ActiveDocument
        If Not IsNothing(doc) Then
            Dim props As DocumentProperties = doc.CustomDocumentProperties
            Dim docProp As DocumentProperty
            For Each docProp In props
                If docProp.Name = propertyName Then
                    prop = docProp
                    Exit For
                End If
            Next docProp
            If IsNothing(prop) Then
                prop = props.Add(propertyName, False, MsoDocProperties.msoPropertyTypeString, "")
            End If
        End If
        Return prop
    End Function

    Public Property PelsaVanProperty(ByVal propertyName As String) As String
        Get
            Dim value As String = String.Empty
            Dim prop As DocumentProperty = GetWordPropertyByName(propertyName)
            If Not IsNothing(prop) Then value = prop.Value
            ' For example, reading "FacCode" with no document open leaves value empty.
            ' strpropertyName becomes "faccode", so the result is Globals.ThisAddIn.AvoFacCode.
            Dim strpropertyName As String = propertyName.ToLower
            ' An empty stored value falls back to the add-in copy for the case, invoice (file name
            ' included) and language keys. Every other key returns an empty string in that case.
            If String.IsNullOrEmpty(value) And strpropertyName = "affcode" Then
                value = Globals.ThisAddIn.GaffCode
            ElseIf String.IsNullOrEmpty(value) And strpropertyName = "faccode" Then
                value = Globals.ThisAddIn.AvoFacCode
            ElseIf String.IsNullOrEmpty(value) And strpropertyName = "facdate" Then
                value = Globals.ThisAddIn.AvoFacDate
            ElseIf String.IsNullOrEmpty(value) And strpropertyName = "factype" Then
                value = Globals.ThisAddIn.AvoFacType
            ElseIf String.IsNullOrEmpty(value) And strpropertyName = "facsysdep" Then
                value = Globals.ThisAddIn.AvoFacSysDep
            ElseIf String.IsNullOrEmpty(value) And strpropertyName = "facjnl" Then
                value = Globals.ThisAddIn.AvoFacJnl
            ElseIf String.IsNullOrEmpty(value) And strpropertyName = "colgcode" Then
                value = Globals.ThisAddIn.AvoCoLgCode
            ElseIf String.IsNullOrEmpty(value) And strpropertyName = "facfilename" Then
                value = Globals.ThisAddIn.AvoFileNameInvoice
            ElseIf String.IsNullOrEmpty(value) Then
                value = ""
            End If
            Return value
        End Get
        Set(ByVal value As String)
            ' With no active document the write is dropped without error. Otherwise the property
            ' is created if needed and then overwritten.
            Dim prop As DocumentProperty = GetWordPropertyByName(propertyName)
            If Not IsNothing(prop) Then
                prop.Value = value
            End If
        End Set
    End Property

End Module
