' Fallback merge source without parameters: it always reports its parameters as valid, returns an
' empty DataSet and ignores property changes.
Imports System.ComponentModel

Partial Public Class MergeSourceUnknown
    Inherits MergeSourceBaseControl

#Region "Internal Methods"


#End Region

#Region "Constructors"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Non-Groupable Overrides of Base Members"
    ''' <summary>
    ''' The new DataSet holds no tables, so a merge gets no rows from this source.
    ''' </summary>
    Protected Overrides Function GetData() As DataSet
        Dim ds As New DataSet
        Return ds
    End Function

    Protected Overrides ReadOnly Property IsParametersValid() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub MergeSourcePropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)

    End Sub


#End Region

End Class
