' Compares an Outlook item with its Miridor counterpart property by property and copies values
' between them. The ItemCloner constructor builds one ItemValues per public Miridor property
' through reflection. Synchronize then looks for differences, may ask the user through
' fConflictManager, and runs _Synchronize on a new thread, which writes each value and starts a
' timer. When the timer fires, Save stamps both items with the same whole-second time and saves
' them. ItemValues holds the two values for one property and works out which direction to copy and
' which value.
Imports System.Reflection
Imports System.Runtime.InteropServices.Marshal
Imports System.Threading
Imports System.Timers
Imports Miridor.Addins.Intradoc

Public Class ItemCloner
  Dim _values As New List(Of ItemValues)
  Dim _syncSource As UpdateSource
  Dim _miridorItem As iMiridorItem
  Dim _outlookItem As OutlookItem
  ''' <summary>
  ''' These are public so a caller can read or preset them. When either one is True, Synchronize
  ''' skips the conflict dialog.
  ''' </summary>
  Public _synchAll As Boolean = False
  Public _skipAll As Boolean = False
  Public _synchSourceAll As UpdateSource
  Private WithEvents _timer As Timers.Timer


  Public Sub New(ByVal source As UpdateSource, ByVal miridorItem As iMiridorItem, ByVal outlookItem As OutlookItem)
    _syncSource = source
    _miridorItem = miridorItem
    _outlookItem = outlookItem
    GetValues()
  End Sub

  Public Sub New(ByVal source As UpdateSource, ByVal miridorItem As iMiridorItem, ByVal outlookItem As OutlookItem, Optional ByVal synchAll As Boolean = False)
    _syncSource = source
    _miridorItem = miridorItem
    _outlookItem = outlookItem
    _synchAll = synchAll
    GetValues()
  End Sub

  Public Sub Synchronize()
    'demande la syncDirection en fonction des diff trouvées...
    Dim diff As New List(Of ItemValues)
    For Each el As ItemValues In _values
      ' A row counts as different only when the Miridor value is not null and the lowercased,
      ' trimmed texts differ. So "Paris " against "paris" is no difference, even though
      ' ItemValues, which uses Object.Equals, would mark that row MiridorAndOutlook.
      If Not IsNothing(el.MiridorValue) AndAlso Not String.Equals(el.MiridorValue.ToString.ToLower.Trim, Convert.ToString(el.OutlookValue).ToLower.Trim) Then diff.Add(el)
    Next
    If diff.Count > 0 Then

      ' The dialog appears only for two-way syncs when neither flag is set. The form edits the
      ' same ItemValues objects held in _values, so the user's choices reach _Synchronize
      ' directly.
      If (_syncSource = UpdateSource.MiridorAndOutlook) And ((Not _synchAll) And (Not _skipAll)) Then
        Dim f As New fConflictManager(_values)
        Dim res As System.Windows.Forms.DialogResult
        res = f.ShowDialog
        If res = Windows.Forms.DialogResult.OK Then
          If f.cbxApplyForAll.Checked Then
            _skipAll = False
            _synchAll = True
            _synchSourceAll = f.synch
          End If

        Else
          ' Any result other than OK returns without writing anything. If the box is checked, the
          ' skip is also remembered in _skipAll.
          If f.cbxApplyForAll.Checked Then
            _skipAll = True
            _synchAll = False
          End If

          Exit Sub
        End If
      End If

      Dim t As Thread
      ' The writes run off the calling thread, so Synchronize returns before they finish.
      t = New Thread(AddressOf Me._Synchronize)
      t.Start()
    End If

  End Sub

  Private Sub _Synchronize()
    For Each el As ItemValues In _values
      ' A row still set to MiridorAndOutlook yields a null SyncValue, which SetValue ignores, so
      ' an undecided conflict is copied neither way.
      SetValue(el.SyncSource, el.PropertyName, el.SyncValue)
    Next

    ' LastSyncDate to next second...
    Dim nextSecond As DateTime = Now
    ' Example: at 10:00:05.300, nextSecond is 10:00:06.000 and the timer waits about 700 ms. Save
    ' truncates its own time to the second, so the stamp it writes is no earlier than the moment
    ' the writes ended.
    nextSecond = nextSecond.AddSeconds(1).AddMilliseconds(-nextSecond.Millisecond)
    Dim nextSecondDiff As Double = (nextSecond - Now).TotalMilliseconds
    _timer = New Timers.Timer(nextSecondDiff)
    _timer.Start()

  End Sub

  Public Sub GetValues()

    Dim props As PropertyInfo() = _miridorItem.GetType().GetProperties()

    For Each p As PropertyInfo In props
      Dim n As String = p.Name
      'ignore user and lg properties
      Select Case n
        ' Not copied; MiridorDupdate is set in Save instead.
        Case "MiridorUser", "MiridorLg", "MiridorDupdate"
          Continue For
      End Select

      Dim avonProp As PropertyInfo = _miridorItem.GetType.GetProperty(n)
      Dim avonValue As Object = avonProp.GetValue(_miridorItem, Nothing)
      Dim outlookValue As Object
      If n = "MiridorId" Then
        ' The id is kept in the Outlook item's Miridor data, not on the Outlook object.
        outlookValue = _outlookItem.Miridor.Id
      Else
        ' This is a late-bound read of the same-named property on the Outlook COM object. If that
        ' object lacks the name, InvokeMember throws out of GetValues and so out of the
        ' constructor.
        outlookValue = _outlookItem.Object.GetType().InvokeMember(n, BindingFlags.GetProperty, Nothing, _outlookItem.Object, Nothing)
      End If

      Dim item As New ItemValues With {.PropertyName = n, .MiridorValue = avonValue, .OutlookValue = outlookValue}
      ' For MiridorAndOutlook the direction stays Unknown, so ItemValues works it out from the two
      ' values on first read.
      Select Case _syncSource
        Case UpdateSource.Miridor, UpdateSource.Outlook
          item.SyncSource = _syncSource
      End Select

      _values.Add(item)

    Next
  End Sub

  Private Sub SetValue(ByVal source As UpdateSource, ByVal propertyName As String, ByVal propertyValue As Object)
    ' Nothing is written for a null value, and sources other than Miridor or Outlook write
    ' nothing.
    If Not IsNothing(propertyValue) Then

      Try
        Select Case source
          Case UpdateSource.Miridor
            If Not propertyName = "MiridorId" Then
              _outlookItem.Object.GetType().InvokeMember(propertyName, BindingFlags.SetProperty, Nothing, _outlookItem.Object, New Object() {propertyValue})
            Else
              Try
                _outlookItem.Miridor.Id = CType(propertyValue, String)
              Catch ex As Exception

              End Try
            End If

          Case UpdateSource.Outlook
            _miridorItem.GetType().InvokeMember(propertyName, BindingFlags.SetProperty, Nothing, _miridorItem, New Object() {propertyValue})
        End Select

      Catch ex As Exception
        MsgBox(ex.ToString)
      End Try
    End If
  End Sub

  Private Sub Save() Handles _timer.Elapsed
    ' Timers.Timer repeats by default, so stopping it first makes Save run once per _Synchronize.
    _timer.Stop()
    Dim dt As DateTime = Now
    dt = dt.AddMilliseconds(-dt.Millisecond)
    _outlookItem.Miridor.LastSyncDate = dt
    _outlookItem.Save()
    ' The Outlook item is saved whatever the direction. The Miridor item is saved only when it may
    ' have been written to.
    If (_syncSource = UpdateSource.Outlook) Or (_syncSource = UpdateSource.MiridorAndOutlook) Then
      Try
        _miridorItem.MiridorDupdate = dt
        _miridorItem.Save()
      Catch ex As Exception
        MsgBox(ex.ToString)
      End Try
    End If

  End Sub
End Class


Public Class ItemValues
  Public Property PropertyName As String
  Public Property MiridorValue As Object
  ''' <summary>
  ''' Unknown until first read. It is then fixed to None if Object.Equals holds, else
  ''' MiridorAndOutlook; an Integer and a String holding the same digits count as different.
  ''' </summary>
  Private _syncdirection As UpdateSource = UpdateSource.Unknown
  Public Property SyncSource As UpdateSource
    Get
      If _syncdirection = UpdateSource.Unknown Then
        If Object.Equals(MiridorValue, OutlookValue) Then
          _syncdirection = UpdateSource.None
        Else
          _syncdirection = UpdateSource.MiridorAndOutlook
        End If
      End If
      Return _syncdirection
    End Get
    Set(value As UpdateSource)
      _syncdirection = value

    End Set
  End Property

  Public Property OutlookValue As Object
  Public ReadOnly Property SyncValue() As Object
    Get
      Dim v As Object = Nothing
      ' A row resolved to MiridorAndOutlook falls through and returns Nothing. Unknown never
      ' reaches this point, because reading SyncSource resolves it first.
      Select Case SyncSource
        Case UpdateSource.Miridor
          v = MiridorValue
        Case UpdateSource.Outlook
          v = OutlookValue
        Case UpdateSource.None
          v = MiridorValue
        Case UpdateSource.Unknown
          v = Nothing
      End Select
      Return v
    End Get
  End Property
End Class
