' Supplies Outlook with the add-in's ribbon XML and forwards ribbon callbacks to
' Globals.ThisAddIn. GetCustomUI chooses one of two embedded XML layouts from the Intradoc Ged
' cabinet parameter and adapts the XML to the Outlook major version. It then replaces the
' placeholder labels with texts fetched through TopMessageV2 for Common.Lg. Ribbon_Load keeps the
' IRibbonUI handle; the button and checkbox callbacks keep no state of their own.
Imports Microsoft.Office.Core

<System.Runtime.InteropServices.ComVisible(True)>
Public Class MiridorRibbon
    Implements Microsoft.Office.Core.IRibbonExtensibility

    Private ribbon As Microsoft.Office.Core.IRibbonUI

    Public Sub New()
    End Sub

    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI

        Dim strText As String
        Dim appVersion As Integer
        strText = GetResourceText("Miridor.Addins.Outlook.MiridorRibbon_Explorer.xml")
        ' Without a database handle, newGed keeps its current value, and the layout choice below
        ' depends on that value.
        If Not IsNothing(Common.Db) Then
            Globals.ThisAddIn.newGed = (Miridor.Common.Library.CabinetParamHelper.GetParam(Of Boolean)(Common.Db, "Intradoc", "Ged", False))
        End If
        ' The comparison with "True" matches when the parameter read above was True, which selects
        ' the Ged layout instead of the default one.
        If Globals.ThisAddIn.newGed = "True" Then
            strText = GetResourceText("Miridor.Addins.Outlook.MiridorRibbon_Explorer_Ged.xml")
        End If
        ' Version is text such as "16.0..."; the part before the first dot gives the major
        ' version, for example 16.
        appVersion = Convert.ToInt32(Globals.ThisAddIn.Application.Version.Split("."c)(0))

        Try
            Select Case (appVersion)
                Case 12
                    ' Outlook 2007 (version 12) understands only the 2006/01 customUI namespace,
                    ' so the newer 2009/07 namespace in the XML is rewritten.
                    strText = strText.Replace("2009/07", "2006/01")
                Case 15, 16
                    ' This runs before the label replacements, so on these versions "Miridor
                    ' Outlook" is already uppercased and the later replacement does not match it.
                    strText = strText.Replace("Miridor", "MIRIDOR")
            End Select

            ' Each label lookup queries the database; if one throws, the remaining labels keep
            ' their placeholder text and the exception is logged instead of stopping the ribbon
            ' from loading.
            strText = strText.Replace("Sauver dans Intradoc", Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "Ribbon", "Save", "Save", Common.Lg, "", "TopPortal"))
            strText = strText.Replace("Synchronisation", Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "Ribbon", "Synch", "Synch", Common.Lg, "", "TopPortal"))
            strText = strText.Replace("Sync On Start", Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "Ribbon", "SyncStart", "SyncStart", Common.Lg, "", "TopPortal"))
            strText = strText.Replace("Close After Sync", Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "Ribbon", "Close", "Close", Common.Lg, "", "TopPortal"))
            strText = strText.Replace("Silent Mode", Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "Ribbon", "Silent", "Silent", Common.Lg, "", "TopPortal"))
            strText = strText.Replace("Miridor Outlook", Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "Ribbon", "MiridorOutlook", "MiridorOutlook", Common.Lg, "", "TopPortal"))
            strText = strText.Replace("Ouvrir à partir d'Intradoc", Miridor.Common.Library.CommonInfoIntradoc.TopMessageV2(Common.Db, "Ribbon", "Open", "Open", Common.Lg, "", "TopPortal"))
        Catch ex As Exception
            Call Miridor.Common.Library.ExceptionLogging.SendExceptToDB(Common.Db, ex, "outlook")
        End Try

        Return strText
    End Function

    ''' <summary>
    ''' Office calls these public methods by the callback names given in the ribbon XML, so renaming
    ''' any of them disconnects the matching control.
    ''' </summary>
    Public Sub Ribbon_Load(ByVal ribbonUI As Microsoft.Office.Core.IRibbonUI)
        Me.ribbon = ribbonUI
    End Sub

    Public Sub OnBtAction(ByVal control As IRibbonControl)
        Globals.ThisAddIn.OnAction(control)
    End Sub

    ''' <summary>
    ''' pressed carries the new checkbox state reported by Office and is handed on unchanged to
    ''' OnAction.
    ''' </summary>
    Public Sub OnCbxAction(ByVal control As IRibbonControl, ByRef pressed As Boolean)
        Globals.ThisAddIn.OnAction(control, pressed)
    End Sub

    Public Function OnCbxPressed(ByVal control As IRibbonControl) As Boolean
        Return Globals.ThisAddIn.OnPressed(control)
    End Function

    ''' <summary>
    ''' Names are compared ignoring case and must include the assembly's namespace prefix; the
    ''' method returns Nothing when no embedded resource matches.
    ''' </summary>
    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        Dim i As Integer
        For i = 0 To resourceNames.Length - 1
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As IO.StreamReader = New IO.StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        Return Nothing
    End Function
End Class
