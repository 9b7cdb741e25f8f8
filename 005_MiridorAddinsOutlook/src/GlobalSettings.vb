''' <summary>
''' Exposes per-user add-in options as properties that read from and write to storage on every
''' access, through UserParamHelper under the fixed section MiridorSync with Common.Db and
''' Common.User. Nothing is cached, so each setter writes at once and each getter asks the store
''' again. Every getter passes a fallback default to GetParam: False for the flags, "Days" for
''' FilterType and 0 for both day counts. Setters store the value as text via ToString, so a Boolean
''' is written as "True" or "False" and read back through GetParam of the matching type.
''' </summary>
Public Class GlobalSettings
  ''' <summary>
  ''' Every setting here uses this section name. Changing it makes the getters look in a different
  ''' section from the one earlier setters wrote to.
  ''' </summary>
  Const GlobalSection As String = "MiridorSync"

#Region "avancées ?"
  Public Property IsAdvanced() As Boolean
    Get
      Return Miridor.Common.Library.UserParamHelper.GetParam(Of Boolean)(Common.Db, Common.User, GlobalSection, "IsAdvanced", False)
    End Get
    Set(value As Boolean)
      Miridor.Common.Library.UserParamHelper.SetParam(Common.Db, Common.User, GlobalSection, "IsAdvanced", value.ToString)
    End Set
  End Property
#End Region

#Region "fermer après synchronisation"
  Public Property CloseAfterSync() As Boolean
    Get
      Return Miridor.Common.Library.UserParamHelper.GetParam(Of Boolean)(Common.Db, Common.User, GlobalSection, "CloseAfterSync", False)
    End Get
    Set(value As Boolean)
      Miridor.Common.Library.UserParamHelper.SetParam(Common.Db, Common.User, GlobalSection, "CloseAfterSync", value.ToString)
    End Set
  End Property
#End Region

#Region "include private items"
  Public Property IncludePrivateItems() As Boolean
    Get
      Return Miridor.Common.Library.UserParamHelper.GetParam(Of Boolean)(Common.Db, Common.User, GlobalSection, "IncludePrivateItems", False)
    End Get
    Set(value As Boolean)
      Miridor.Common.Library.UserParamHelper.SetParam(Common.Db, Common.User, GlobalSection, "IncludePrivateItems", value.ToString)
    End Set
  End Property
#End Region

#Region "Select Filter Type"
  ''' <summary>
  ''' This is free text, not an enum. The only value visible here is the default "Days", so every
  ''' reader and writer must agree on the same spellings.
  ''' </summary>
  Public Property FilterType() As String
    Get
      Return Miridor.Common.Library.UserParamHelper.GetParam(Of String)(Common.Db, Common.User, GlobalSection, "FilterType", "Days")
    End Get
    Set(value As String)
      Miridor.Common.Library.UserParamHelper.SetParam(Common.Db, Common.User, GlobalSection, "FilterType", value)
    End Set
  End Property
#End Region

#Region "sync files Interval from Today: Day before today"
  ''' <summary>
  ''' Number of days before today for the sync window. It defaults to 0, and the setter stores any
  ''' Integer without checking its sign or range.
  ''' </summary>
  Public Property FilterDaysBefore() As Integer
    Get
      Return Miridor.Common.Library.UserParamHelper.GetParam(Of Integer)(Common.Db, Common.User, GlobalSection, "FilterDaysBefore", 0)
    End Get
    Set(value As Integer)
      Miridor.Common.Library.UserParamHelper.SetParam(Common.Db, Common.User, GlobalSection, "FilterDaysBefore", value.ToString)
    End Set
  End Property
#End Region

#Region "sync files Interval from Today: Day after today"
  ''' <summary>
  ''' Number of days after today, stored the same way as FilterDaysBefore, with no check that the
  ''' window is not empty.
  ''' </summary>
  Public Property FilterDaysAfter() As Integer
    Get
      Return Miridor.Common.Library.UserParamHelper.GetParam(Of Integer)(Common.Db, Common.User, GlobalSection, "FilterDaysAfter", 0)
    End Get
    Set(value As Integer)
      Miridor.Common.Library.UserParamHelper.SetParam(Common.Db, Common.User, GlobalSection, "FilterDaysAfter", value.ToString)
    End Set
  End Property
#End Region

#Region "enable silent afterlogon"
  Public Property SilentMode() As Boolean
    Get
      Return Miridor.Common.Library.UserParamHelper.GetParam(Of Boolean)(Common.Db, Common.User, GlobalSection, "SilentMode", False)
    End Get
    Set(value As Boolean)
      Miridor.Common.Library.UserParamHelper.SetParam(Common.Db, Common.User, GlobalSection, "SilentMode", value.ToString)
    End Set
  End Property
#End Region

#Region "sync on start"
  Public Property SyncOnStart() As Boolean
    Get
      Return Miridor.Common.Library.UserParamHelper.GetParam(Of Boolean)(Common.Db, Common.User, GlobalSection, "SyncOnStart", False)
    End Get
    Set(value As Boolean)
      Miridor.Common.Library.UserParamHelper.SetParam(Common.Db, Common.User, GlobalSection, "SyncOnStart", value.ToString)
    End Set
  End Property
#End Region

End Class
