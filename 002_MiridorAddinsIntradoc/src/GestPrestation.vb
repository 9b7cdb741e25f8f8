' Backs a form that records a prestation line against an affaire. The constructor takes the
' affaire, department, year and language, then fills the tariff, collaborator, client and
' tariff-method lookups from stored procedures. The form writes its choices into the properties.
' PrestFormExec sends them with the name of the changed item and reads back a recalculated state.
' ValidateDate checks the date, saveLinePrest inserts the line, and listPrest and deletePrest
' manage existing lines. Every call goes through the shared Common.Db, and each method catches its
' own exceptions and logs them to the database instead of throwing.
Imports System.Data
Imports System.Data.Common
Imports Miridor.Common.Library
Imports Miridor.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql

Public Class GestPrestation

#Region "Properties"

    Public Property coCode As String ' code contact
        Get
            Return _coCode
        End Get
        Set(value As String)
            _coCode = value
        End Set
    End Property
    Public Property coFull As String
        Get
            Return _coFull
        End Get
        Set(value As String)
            _coFull = value
        End Set
    End Property
    ''' <summary>
    ''' getClients fills this for aff_Code. Keys are the first result column and values the second,
    ''' both trimmed.
    ''' </summary>
    Public Property Clients As Dictionary(Of String, String) ' list of clients of this affaire
        Get
            Return _Clients
        End Get
        Set(value As Dictionary(Of String, String))
            _Clients = value
        End Set
    End Property
    Public Property colCode As String ' code collabo
        Get
            Return _colCode
        End Get
        Set(value As String)
            _colCode = value
        End Set
    End Property
    Public Property Collabos As Dictionary(Of String, String) 'list of collabo
        Get
            Return _Collabos
        End Get
        Set(value As Dictionary(Of String, String))
            _Collabos = value
        End Set
    End Property
    Public Property aff_Code As String ' code affaire
        Get
            Return _aff_code
        End Get
        Set(value As String)
            _aff_code = value
        End Set
    End Property

    Public Property datePrest As Date
        Get
            Return _datePrest
        End Get
        Set(value As Date)
            _datePrest = value
        End Set
    End Property
    Public Property TarCode() As String
        Get
            Return _TarCode
        End Get
        Set(value As String)
            _TarCode = value
        End Set
    End Property
    Public Property TarUnit() As String
        Get
            Return _TarUnit
        End Get
        Set(value As String)
            _TarUnit = value
        End Set
    End Property
    ''' <summary>
    ''' Besides the loaded rows, getTariff adds one entry with key "0" and empty text that does not
    ''' come from the database.
    ''' </summary>
    Public Property Tariffs As Dictionary(Of String, String) ' list of tariff
        Get
            Return _Tarifs
        End Get
        Set(value As Dictionary(Of String, String))
            _Tarifs = value
        End Set
    End Property

    Public Property MethodTarifList As Dictionary(Of String, String) ' list  of method calcul of tarif
        Get
            Return _MethodtarifList
        End Get
        Set(value As Dictionary(Of String, String))
            _MethodtarifList = value
        End Set
    End Property


    Public Property Methodtarif() As String
        Get
            Return _MethodTarif
        End Get
        Set(value As String)
            _MethodTarif = value
        End Set
    End Property
    ''' <summary>
    ''' PrestFormExec sets this to True for any returned lock value other than "0".
    ''' </summary>
    Public Property MethodtarifLock() As Boolean
        Get
            Return _MethodTarifLock
        End Get
        Set(value As Boolean)
            _MethodTarifLock = value
        End Set
    End Property
    ''' <summary>
    ''' This is held as text but sent as a 16-bit integer parameter by saveLinePrest and
    ''' PrestFormExec, so it has to convert to Int16 when the command runs.
    ''' </summary>
    Public Property preTarif() As String
        Get
            Return _preTarif
        End Get
        Set(value As String)
            _preTarif = value
        End Set
    End Property
    Public Property isUrgent() As Boolean
        Get
            Return _isUrgent
        End Get
        Set(value As Boolean)
            _isUrgent = value
        End Set
    End Property
    Public Property preUrgency() As Decimal
        Get
            Return _preUrgency
        End Get
        Set(value As Decimal)
            _preUrgency = value
        End Set
    End Property
    Public Property Qt() As Decimal
        Get
            Return _Qt
        End Get
        Set(value As Decimal)
            _Qt = value
        End Set
    End Property
    Public Property Amount() As Decimal
        Get
            Return _Amount
        End Get
        Set(value As Decimal)
            _Amount = value
        End Set
    End Property
    Public Property Comment() As String
        Get
            ' In Visual Basic, Nothing compares equal to "". An unset memo and an empty memo
            ' therefore both fall back to the document manager's comment, while the stored value
            ' itself stays empty.
            If _Comment = "" Then
                Return Common.gestdoc.Comment
            Else
                Return _Comment
            End If
        End Get
        Set(value As String)
            _Comment = value
        End Set
    End Property
    Public Property isBillable() As Boolean
        Get
            Return _isbillable
        End Get
        Set(value As Boolean)
            _isbillable = value
        End Set
    End Property
    Public Property linePrest As DataTable
        Get
            Return _linesPrest
        End Get
        Set(value As DataTable)
            _linesPrest = value
        End Set
    End Property
    Public Property sysDep As String
        Get
            Return _sysDep
        End Get
        Set(value As String)
            _sysDep = value
        End Set
    End Property
    Public Property sysYear As String
        Get
            Return _sysYear
        End Get
        Set(value As String)
            _sysYear = value
        End Set
    End Property
    Public Property ColLg As String
        Get
            Return _ColLg
        End Get
        Set(value As String)
            _ColLg = value
        End Set
    End Property
    ''' <summary>
    ''' Starts as "OK" and is replaced only by ValidateDate when validation fails. A later
    ''' successful validation does not reset it.
    ''' </summary>
    Public Property ErrorMessage As String
        Get
            Return _Error
        End Get
        Set(value As String)
            _Error = value
        End Set
    End Property
    Public Property mode As String
        Get
            Return _mode
        End Get
        Set(value As String)
            _mode = value
        End Set
    End Property

#End Region

#Region "Private Var"

    Private _coCode As String
    Private _coFull As String
    Private _Clients As Dictionary(Of String, String)
    Private _colCode As String
    Private _Collabos As Dictionary(Of String, String)
    Private _aff_code As String
    Private _datePrest As Date = Date.Now
    Private _TarCode As String = Nothing
    Private _TarUnit As String = Nothing
    Private _Tarifs As Dictionary(Of String, String)
    Private _MethodtarifList As Dictionary(Of String, String)
    Private _MethodTarif As String = Nothing
    Private _MethodTarifLock As Boolean = False
    Private _preTarif As String = Nothing
    Private _isUrgent As Boolean = False
    ''' <summary>
    ''' Assigning Nothing to a Decimal yields 0, so urgency and amount start at zero while quantity
    ''' starts at 1.
    ''' </summary>
    Private _preUrgency As Decimal = Nothing
    Private _Qt As Decimal = 1
    Private _Amount As Decimal = Nothing
    Private _Comment As String = Nothing
    Private _isbillable As Boolean = False
    Private _linesPrest As DataTable
    Private _sysDep As String = Nothing
    Private _sysYear As String = Nothing
    ''' <summary>
    ''' This default is replaced by the constructor's language argument.
    ''' </summary>
    Private _ColLg As String = "FR"
    Private _Error As String = "OK"
    Private _mode As String

#End Region

#Region "Constructors"

    Public Sub New(aff_code As String, sysDep As String, sysYear As String, ColLg As String)
        ' The keys are stored before the loaders run because getClients reads aff_Code and
        ' getMethodsTarif reads ColLg. Each loader catches its own errors, so one failing lookup
        ' does not stop the others from loading.
        Try
            Me.aff_Code = aff_code
            Me.sysDep = sysDep
            Me.sysYear = sysYear
            Me.ColLg = ColLg
            getTariff()
            getCollabo()
            getClients()
            getMethodsTarif()
            datePrest = Date.Now
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
        End Try
    End Sub

#End Region

#Region "functions"
    ''' <summary>
    ''' Inserts the current form state as one prestation line. Returns True only when the procedure
    ''' reports at least one affected row. A count of 0, or -1 when row counts are suppressed, gives
    ''' False. Any exception is logged and also gives False.
    ''' </summary>
    Public Function saveLinePrest() As Boolean
        Try
            Dim cmd As DbCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[PrestFormInsert]")
            Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysDep)
            Common.Db.AddInParameter(cmd, "@sysYear", DbType.String, sysYear)
            Common.Db.AddInParameter(cmd, "@affCode", DbType.String, aff_Code)
            Common.Db.AddInParameter(cmd, "@coCode", DbType.String, coCode)
            Common.Db.AddInParameter(cmd, "@colCode", DbType.String, colCode)
            Common.Db.AddInParameter(cmd, "@preDate", DbType.DateTime, datePrest)
            Common.Db.AddInParameter(cmd, "@tarCode", DbType.String, Me.TarCode)
            Common.Db.AddInParameter(cmd, "@preTarif", DbType.Int16, Me.preTarif)
            Common.Db.AddInParameter(cmd, "@preUrgent", DbType.Boolean, Me.isUrgent)
            Common.Db.AddInParameter(cmd, "@preUrgency", DbType.Decimal, Me.preUrgency)
            Common.Db.AddInParameter(cmd, "@preQty", DbType.Decimal, Me.Qt)
            Common.Db.AddInParameter(cmd, "@preAmount", DbType.Decimal, Me.Amount)
            ' This reads the Comment getter, so an empty memo is saved as the document manager's
            ' comment.
            Common.Db.AddInParameter(cmd, "@preMemo", DbType.String, Me.Comment)
            Common.Db.AddInParameter(cmd, "@preToBill", DbType.Boolean, Me.isBillable)
            Common.Db.AddInParameter(cmd, "@preMethodTarif", DbType.String, Me.Methodtarif)
            Dim count = Common.Db.ExecuteNonQuery(cmd)
            If count > 0 Then
                Return True
            End If
            Return False

        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Replaces the collaborator lookup with a fresh dictionary mapping code to name from the first
    ''' result table. A duplicate code makes Add throw. The error is logged, and the dictionary
    ''' keeps the rows added before the duplicate.
    ''' </summary>
    Public Sub getCollabo()
        Try
            Collabos = New Dictionary(Of String, String)
            Dim Ds As DataSet = Common.Db.ExecuteDataSet("dbo.col_GetList")
            For Each row As DataRow In Ds.Tables(0).Rows
                Collabos.Add(row(0).ToString.Trim, row(1).ToString.Trim)
            Next
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
        End Try
    End Sub

    Public Sub getTariff()
        Try
            Tariffs = New Dictionary(Of String, String)
            Dim Ds As DataSet = Common.Db.ExecuteDataSet("dbo.tar_getdataForPrest")
            For Each row As DataRow In Ds.Tables(0).Rows
                Tariffs.Add(row(0).ToString.Trim, row(1).ToString.Trim)
            Next
            ' This entry is added after the loop. If a loaded tariff already has key "0", this Add
            ' throws, the error is logged, and the loaded rows stay as they are.
            Tariffs.Add("0", "")
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
        End Try
    End Sub

    ''' <summary>
    ''' The client list depends on aff_Code, so this must be called again whenever the affaire
    ''' changes. The dictionary is recreated first, so a failure leaves only the rows read before
    ''' the error.
    ''' </summary>
    Public Sub getClients()
        Try
            Clients = New Dictionary(Of String, String)
            Dim cmd As DbCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[PrestFormGetClient]")
            Common.Db.AddInParameter(cmd, "@affCode", DbType.String, aff_Code)
            Dim Ds As DataSet = Common.Db.ExecuteDataSet(cmd)
            For Each row As DataRow In Ds.Tables(0).Rows
                Clients.Add(row(0).ToString.Trim, row(1).ToString.Trim)
            Next
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
        End Try
    End Sub

    ''' <summary>
    ''' The method labels come back in the language held in ColLg.
    ''' </summary>
    Public Sub getMethodsTarif()
        Try
            MethodTarifList = New Dictionary(Of String, String)
            Dim cmd As DbCommand = Common.Db.GetStoredProcCommand("PelsaVan.PrestFormGetMethodTarif")
            Common.Db.AddInParameter(cmd, "@Lg", DbType.String, ColLg)
            Dim Ds As DataSet = Common.Db.ExecuteDataSet(cmd)
            For Each row As DataRow In Ds.Tables(0).Rows
                MethodTarifList.Add(row(0).ToString.Trim, row(1).ToString.Trim)
            Next
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
        End Try
    End Sub

    ''' <summary>
    ''' The procedure answers with one row. Column 0 is a status code where 0 means the date is
    ''' accepted, and column 1 is the message to show otherwise. For example, a row (0, "") returns
    ''' True, while (1, text) stores text in ErrorMessage and returns False. An empty result or a
    ''' non-numeric code raises an exception, which is logged and gives False.
    ''' </summary>
    Public Function ValidateDate() As Boolean
        Try
            Dim cmd As DbCommand = Common.Db.GetStoredProcCommand("PelsaVan.PrestFormValidateDate")
            Db.AddInParameter(cmd, "@sysDep", DbType.String, sysDep)
            Db.AddInParameter(cmd, "@sysYear", DbType.String, sysYear)
            Db.AddInParameter(cmd, "@affCode", DbType.String, aff_Code)
            Db.AddInParameter(cmd, "@CoCode", DbType.String, coCode)
            Db.AddInParameter(cmd, "@colCode", DbType.String, colCode)
            Db.AddInParameter(cmd, "@preDate", DbType.DateTime, datePrest)
            Db.AddInParameter(cmd, "@Lg", DbType.String, ColLg)
            Dim ds As DataSet = Common.Db.ExecuteDataSet(cmd)
            If CInt(ds.Tables(0).Rows(0)(0).ToString) = 0 Then
                Return True
            Else
                ErrorMessage = ds.Tables(0).Rows(0)(1).ToString
            End If
            Return False
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Replaces linePrest with the first result table, which lists existing lines for the affaire,
    ''' contact and collaborator in the form's language. On failure linePrest keeps its previous
    ''' value, which is Nothing before the first successful call.
    ''' </summary>
    Public Sub listPrest()
        Try
            Dim cmd As DbCommand = Common.Db.GetStoredProcCommand("PelsaVan.PrestFormList")
            Common.Db.AddInParameter(cmd, "@affCode", DbType.String, aff_Code)
            Common.Db.AddInParameter(cmd, "@coCode", DbType.String, coCode)
            Common.Db.AddInParameter(cmd, "@colCode", DbType.String, colCode)
            Common.Db.AddInParameter(cmd, "@Lg", DbType.String, ColLg)
            Dim ds As DataSet = Common.Db.ExecuteDataSet(cmd)
            linePrest = ds.Tables(0)
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
        End Try
    End Sub

    ''' <summary>
    ''' Errors are logged and swallowed, so the caller gets no signal about whether the row was
    ''' removed. Call listPrest afterwards to see the current lines.
    ''' </summary>
    Public Sub deletePrest(preCode As Integer)
        Try
            Dim cmd As DbCommand = Common.Db.GetStoredProcCommand("pre_DeleteById")
            Common.Db.AddInParameter(cmd, "@preCode", DbType.Int32, preCode)
            Common.Db.ExecuteNonQuery(cmd)
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
        End Try
    End Sub


    ''' <summary>
    ''' Sends the whole current form state with mode and the name of the changed field. The
    ''' procedure recalculates and returns one row whose values overwrite the properties, so
    ''' dependent fields such as contact, tariff, unit and amount follow the change. When no row
    ''' comes back, nothing is updated.
    ''' </summary>
    Public Sub PrestFormExec(itemChanged As String)
        Try
            Dim cmd As DbCommand = Common.Db.GetStoredProcCommand("[PelsaVan].[PrestFormExecV2]")
            Common.Db.AddInParameter(cmd, "@mode", DbType.String, mode)
            Common.Db.AddInParameter(cmd, "@itemChanged", DbType.String, itemChanged)
            Common.Db.AddInParameter(cmd, "@sysDep", DbType.String, sysDep)
            Common.Db.AddInParameter(cmd, "@sysYear", DbType.String, sysYear)
            Common.Db.AddInParameter(cmd, "@affCode", DbType.String, aff_Code)
            Common.Db.AddInParameter(cmd, "@coCode", DbType.String, coCode)
            Common.Db.AddInParameter(cmd, "@colCode", DbType.String, colCode)
            Common.Db.AddInParameter(cmd, "@preDate", DbType.DateTime, datePrest)
            Common.Db.AddInParameter(cmd, "@tarCode", DbType.String, Me.TarCode)
            Common.Db.AddInParameter(cmd, "@MethodTarif", DbType.String, Me.Methodtarif)
            Common.Db.AddInParameter(cmd, "@preTarif", DbType.Int16, Me.preTarif)
            Common.Db.AddInParameter(cmd, "@preUrgent", DbType.Boolean, Me.isUrgent)
            Common.Db.AddInParameter(cmd, "@preQty", DbType.Decimal, Me.Qt)
            Common.Db.AddInParameter(cmd, "@preAmount", DbType.Decimal, Me.Amount)
            Common.Db.AddInParameter(cmd, "@preMemo", DbType.String, Me.Comment)
            Common.Db.AddInParameter(cmd, "@preToBill", DbType.Boolean, Me.isBillable)
            Dim Ds As DataSet = Common.Db.ExecuteDataSet(cmd)
            If Ds.Tables(0).Rows.Count > 0 Then
                With Ds.Tables(0).Rows(0)
                    coCode = .Item("co_Code").ToString
                    coFull = .Item("co_Full").ToString
                    colCode = .Item("col_Code").ToString
                    ' CDate and CDec parse the text using the current culture. If one of them
                    ' fails, the fields assigned before it keep their new values and the remaining
                    ' fields stay as they were.
                    datePrest = CDate(.Item("pre_Date").ToString)
                    TarCode = .Item("tar_Code").ToString
                    TarUnit = .Item("tar_Unit").ToString
                    Methodtarif = .Item("pre_Method_Tarif").ToString
                    MethodtarifLock = .Item("pre_Method_Tarif_Lock").ToString <> "0"
                    preTarif = .Item("pre_Tarif").ToString
                    ' Any value other than "N", ignoring case, counts as urgent. "Y" gives True,
                    ' and so does a NULL column, because its text is empty. pre_To_Bill follows
                    ' the same rule for isBillable.
                    isUrgent = .Item("pre_Urgent").ToString.ToUpper <> "N"
                    Qt = CDec(.Item("pre_Qty").ToString)
                    Amount = CDec(.Item("pre_Amount").ToString)
                    ' If the returned memo is empty, the Comment getter falls back to the document
                    ' manager's comment again.
                    Comment = .Item("pre_Memo").ToString
                    isBillable = .Item("pre_To_Bill").ToString.ToUpper <> "N"
                End With
            End If
        Catch ex As Exception
            ExceptionLogging.SendExceptToDB(Common.Db, ex, Common.gestdoc.App)
        End Try
    End Sub

#End Region

End Class
