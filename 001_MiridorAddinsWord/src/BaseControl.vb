' Exposes the add-in's shared merge state to bound controls. Each property reads and writes a
' field on Globals.ThisAddIn, a custom property of the active Word document through
' Common.PelsaVanProperty, or both, and raises PropertyChanged after a write. Type, sysdep, lg and
' key touch add-in state only outside design mode; the designer gets fixed placeholders instead.
' The invoice and language properties write the add-in copy before the document copy, so a read
' returns the document value first and the add-in value when the document holds none.
Imports System.ComponentModel

Partial Public Class BaseControl
    Implements INotifyPropertyChanged
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' Raises PropertyChanged with the given name exactly as passed. Listeners must match that
    ''' string, which is not always the property's own name: Type raises "type" and Fac_Code raises
    ''' "FacCode".
    ''' </summary>
    Protected Sub OnPropertyChanged(name As String)
        RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(name))
    End Sub

    Public ReadOnly Property ActiveDocument As Microsoft.Office.Interop.Word.Document
        Get
            Return Globals.ThisAddIn.Application.ActiveDocument
        End Get

    End Property

    ''' <summary>
    ''' This property takes a parameter: passing True asks ThisAddIn.FieldSelection to refresh,
    ''' while the parameterless overload below always passes False.
    ''' </summary>
    Public ReadOnly Property FieldSelection(refresh As Boolean) As String
        Get
            Return Globals.ThisAddIn.FieldSelection(refresh)
        End Get

    End Property
    Public ReadOnly Property FieldSelection() As String
        Get
            Return Globals.ThisAddIn.FieldSelection(False)
        End Get

    End Property

    ''' <summary>
    ''' Outside design mode the value lives in Globals.ThisAddIn.Type, so every control deriving
    ''' from this class shares it. In the designer the getter returns MergeType.Unknown, and the
    ''' setter neither stores the value nor raises the event.
    ''' </summary>
    Public Property Type() As MergeType
        Set(ByVal value As MergeType)
            If Not Me.DesignMode Then
                Globals.ThisAddIn.Type = value
                OnPropertyChanged("type")
            End If
        End Set
        Get

            If Me.DesignMode Then
                Return MergeType.Unknown
            Else
                Return Globals.ThisAddIn.Type
            End If
        End Get
    End Property

    Public Property sysdep() As String
        Set(ByVal value As String)
            If Not Me.DesignMode Then
                Globals.ThisAddIn.SysDep = value
                OnPropertyChanged("sysdep")
            End If
        End Set
        Get
            If Me.DesignMode Then
                Return "???"
            Else
                Return Globals.ThisAddIn.SysDep
            End If
        End Get
    End Property
    Public Property lg() As String
        Set(ByVal value As String)
            If Not Me.DesignMode Then
                Globals.ThisAddIn.Lg = value
                OnPropertyChanged("lg")
            End If
        End Set
        Get
            ' The designer shows "Fr" as a placeholder; at run time the language comes from the
            ' add-in's Lg.
            If Me.DesignMode Then
                Return "Fr"
            Else
                Return Globals.ThisAddIn.Lg
            End If
        End Get
    End Property
    ''' <summary>
    ''' Unlike its neighbours, setting key raises no PropertyChanged, so bound views are not told
    ''' when it changes.
    ''' </summary>
    Public Property [key]() As String
        Set(ByVal value As String)
            If Not Me.DesignMode Then
                Globals.ThisAddIn.Key = value
            End If
        End Set
        Get
            If Me.DesignMode Then
                Return String.Empty
            Else
                Return Globals.ThisAddIn.Key
            End If
        End Get
    End Property
    Public Property affCode() As String
        Set(ByVal value As String)
            ' GaffCode is updated before the document. If writing the document property throws,
            ' GaffCode already holds the new value and no event is raised. The error message is
            ' shown in a box instead of reaching the caller.
            Try
                Globals.ThisAddIn.GaffCode = value
                Common.PelsaVanProperty("affCode") = value
                OnPropertyChanged("affCode")
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        End Set
        Get
            ' Prefers the value stored in the document and falls back to GaffCode when it is empty
            ' or absent. Each PelsaVanProperty read may add an empty custom property to the
            ' document.
            If Not IsNothing(Common.PelsaVanProperty("affCode")) Then
                If String.IsNullOrEmpty(Common.PelsaVanProperty("affCode").ToString) Then
                    Return Globals.ThisAddIn.GaffCode
                Else
                    Return Common.PelsaVanProperty("affCode")
                End If
            Else
                Return Globals.ThisAddIn.GaffCode
            End If

        End Get
    End Property
    ''' <summary>
    ''' No add-in copy backs coCode. With no active document the getter returns an empty string and
    ''' the setter changes nothing. Any read may add an empty coCode property to the document.
    ''' </summary>
    Public Property coCode() As String
        Set(ByVal value As String)
            Common.PelsaVanProperty("coCode") = value
            OnPropertyChanged("coCode")
        End Set
        Get
            Return Common.PelsaVanProperty("coCode")

        End Get
    End Property

    Public Property Fac_Code() As String
        Get
            Return Common.PelsaVanProperty("FacCode")
        End Get
        Set(ByVal value As String)
            ' The add-in copy is set first, so PelsaVanProperty can still fall back to it when the
            ' document holds nothing for this key.
            Globals.ThisAddIn.AvoFacCode = value
            Common.PelsaVanProperty("FacCode") = value
            OnPropertyChanged("FacCode")
        End Set
    End Property
    Public Property Fac_SysDep() As String
        Get
            Return Common.PelsaVanProperty("FacSysDep")
        End Get
        Set(ByVal value As String)
            Globals.ThisAddIn.AvoFacSysDep = value
            Common.PelsaVanProperty("FacSysDep") = value
            OnPropertyChanged("FacSysDep")
        End Set
    End Property
    Public Property Fac_Date() As String
        Get
            Return Common.PelsaVanProperty("FacDate")
        End Get
        Set(ByVal value As String)
            Globals.ThisAddIn.AvoFacDate = value
            Common.PelsaVanProperty("FacDate") = value
            OnPropertyChanged("FacDate")
        End Set

    End Property
    Public Property Fac_Type() As String
        Get
            Return Common.PelsaVanProperty("FacType")
        End Get
        Set(ByVal value As String)
            Globals.ThisAddIn.AvoFacType = value
            Common.PelsaVanProperty("FacType") = value
            OnPropertyChanged("FacType")
        End Set

    End Property
    Public Property Fac_Jnl() As String
        Get
            Return Common.PelsaVanProperty("FacJnl")
        End Get
        Set(ByVal value As String)
            Globals.ThisAddIn.AvoFacJnl = value
            Common.PelsaVanProperty("FacJnl") = value
            OnPropertyChanged("FacJnl")
        End Set

    End Property
    ''' <summary>
    ''' Stored under the document key CoLgCode. PelsaVanProperty falls back to AvoCoLgCode when the
    ''' stored value is empty.
    ''' </summary>
    Public Property Co_lgCode() As String
        Get
            Return Common.PelsaVanProperty("CoLgCode")
        End Get
        Set(ByVal value As String)
            Globals.ThisAddIn.AvoCoLgCode = value
            Common.PelsaVanProperty("CoLgCode") = value
            OnPropertyChanged("CoLgCode")
        End Set

    End Property

    ''' <summary>
    ''' Without a document the getter returns the add-in's copy (AvoFileNameInvoice), as
    ''' PelsaVanProperty does for the other invoice keys.
    ''' </summary>
    Public Property Fac_FileName() As String
        Get
            Return Common.PelsaVanProperty("FacFileName")
        End Get
        Set(ByVal value As String)
            Globals.ThisAddIn.AvoFileNameInvoice = value
            Common.PelsaVanProperty("FacFileName") = value
            OnPropertyChanged("FacFileName")
        End Set

    End Property
End Class
