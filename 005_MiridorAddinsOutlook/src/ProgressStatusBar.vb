' Extends ProgressBar to draw a Status string over the bar after the base control handles each
' WM_PAINT. Outside Marquee style the text is drawn twice through complementary clip regions:
' OverlayTextColor where the bar is filled and TextColor elsewhere, so the text changes color at
' the fill edge. Three cached values feed ShowText: a Graphics for the window, a padding-inset
' drawing rectangle and a StringFormat derived from StatusAlign. These are rebuilt when the size,
' padding or alignment changes.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

<DesignTimeVisible(True), DefaultProperty("Value")> _
Partial Public Class ProgressStatusBar
    Inherits ProgressBar

    ''' <summary>
    ''' Draws straight onto the cached Graphics instead of inside OnPaint. WndProc calls it after
    ''' every paint, and the Status setter calls it directly when visual styles are off.
    ''' </summary>
    Public Sub ShowText()
        If Not Me.Style.Equals(ProgressBarStyle.Marquee) Then
            Dim rc As RectangleF = Me.ClientRectangle

            With rc
                ' Filled width is ClientRectangle width scaled by the part of the range reached.
                ' For example, width 200 with Value 30 of 0 to 100 gives 60 pixels drawn in the
                ' overlay color.
                .Width = .Width * (Me.Value - Me.Minimum) / (Me.Maximum - Me.Minimum)
            End With

            ' textArea is the whole client area minus the filled part, so the two clips do not
            ' overlap and together cover the control.
            Dim progressArea = New Region(rc)
            Dim textArea = New Region(Me.ClientRectangle)
            textArea.Exclude(progressArea)

            ' The same string is drawn at the same place twice, and each pass paints only inside
            ' its own clip.
            Me.Graphics.Clip = progressArea
            Me.Graphics.DrawString(Status, Me.Font, _
                                   (New SolidBrush(Me.OverlayTextColor)), _
                                   Me.DrawingRectangle, _
                                   m_strFormat)

            Me.Graphics.Clip = textArea
            Me.Graphics.DrawString(Status, Me.Font, _
                                   (New SolidBrush(Me.TextColor)), _
                                   Me.DrawingRectangle, _
                                   m_strFormat)

            progressArea.Dispose()
            textArea.Dispose()
        Else
            ' Marquee has no filled extent, so one pass in TextColor is enough.
            Me.Graphics.DrawString(Status, Me.Font, _
                                    (New SolidBrush(Me.TextColor)), _
                                    Me.DrawingRectangle, _
                                    m_strFormat)
        End If
    End Sub

    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        ' Replaces the Graphics with one bound to the new window handle. The Graphics setter
        ' disposes the previous one.
        Me.Graphics = Graphics.FromHwnd(Me.Handle)
    End Sub

    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        ' Released before the handle goes away, since this Graphics draws to that window.
        Me.Graphics.Dispose()
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Const WM_PAINT As Integer = &HF
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base bar paints first and the text goes on top. Reversing the order would let the
        ' bar cover the text.
        MyBase.WndProc(m)
        If m.Msg = WM_PAINT Then
            Me.ShowText()
        End If
    End Sub

    Private m_auto_update As Boolean
    Private m_p_visible As Boolean
    Private m_displayFormat As String
    Private m_p_align As ContentAlignment

    Private m_graphics As Graphics
    Private m_textColor As Color
    Private m_overlayTextColor As Color
    Private m_drawingRectangle As RectangleF
    ''' <summary>
    ''' One StringFormat instance is reused, and setStringFormat only changes its alignment fields.
    ''' </summary>
    Private m_strFormat As New StringFormat

    Public Sub New()
        ' m_p_align starts as 0, which is not a ContentAlignment member, so this assignment passes
        ' the setter's equality check and runs setStringFormat.
        Me.StatusAlign = ContentAlignment.MiddleCenter
        Me.TextColor = Color.DimGray
        Me.OverlayTextColor = Color.Black
        Me.Style = ProgressBarStyle.Continuous

        ' The Graphics, format and rectangle are all prepared here because ShowText uses all three
        ' on the first paint.
        Me.setGfx()
        Me.setStringFormat()
        Me.setDrawingRectangle()
    End Sub

    <Category("Property Changed")>
    Public Event OverlayTextColorChanged As EventHandler
    <Category("Property Changed")>
    Public Event TextColorChanged As EventHandler
    <Category("Property Changed")>
    Public Event StatusAlignChanged As EventHandler
    <Category("Property Changed")>
    Public Event DisplayFormatChanged As EventHandler
    <Category("Property Changed")>
    Public Event PaddingChanged As EventHandler

    ''' <summary>
    ''' Recomputes the text rectangle for the new size and takes a fresh Graphics. The setter
    ''' disposes the old one.
    ''' </summary>
    Private Sub ProgressStatusBar_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.setDrawingRectangle()
        Me.setGfx()
    End Sub

    Private Sub ProgressStatusBar_PaddingChanged(sender As Object, e As EventArgs) Handles Me.PaddingChanged
        Me.setDrawingRectangle()
    End Sub

    Private Sub setGfx()
        Me.Graphics = Me.CreateGraphics
    End Sub

    Private Sub setDrawingRectangle()
        ' Example: a control 200 by 20 with padding 4 on every side gives a rectangle at (4, 4)
        ' sized 192 by 12.
        Me.DrawingRectangle = New RectangleF(Me.Padding.Left, _
                                             Me.Padding.Top, _
                                             Me.Width - Me.Padding.Left - Me.Padding.Right, _
                                             Me.Height - Me.Padding.Top - Me.Padding.Bottom)
    End Sub

    Private Sub setStringFormat()
        ' The row of the alignment (Top, Middle, Bottom) picks the vertical Near, Center or Far,
        ' and the column picks the horizontal one. BottomRight, for example, gives Far for both.
        Select Case Me.StatusAlign
            Case ContentAlignment.BottomCenter, ContentAlignment.BottomLeft, ContentAlignment.BottomRight
                Me.m_strFormat.LineAlignment = StringAlignment.Far
            Case ContentAlignment.MiddleCenter, ContentAlignment.MiddleLeft, ContentAlignment.MiddleRight
                Me.m_strFormat.LineAlignment = StringAlignment.Center
            Case ContentAlignment.TopCenter, ContentAlignment.TopLeft, ContentAlignment.TopRight
                Me.m_strFormat.LineAlignment = StringAlignment.Near
        End Select

        Select Case Me.StatusAlign
            Case ContentAlignment.BottomLeft, ContentAlignment.MiddleLeft, ContentAlignment.TopLeft
                Me.m_strFormat.Alignment = StringAlignment.Near
            Case ContentAlignment.BottomCenter, ContentAlignment.MiddleCenter, ContentAlignment.TopCenter
                Me.m_strFormat.Alignment = StringAlignment.Center
            Case ContentAlignment.BottomRight, ContentAlignment.MiddleRight, ContentAlignment.TopRight
                Me.m_strFormat.Alignment = StringAlignment.Far
        End Select
    End Sub
    Private _status As String
    <Category("Appearance")> _
    <Browsable(True)> _
    <Description("Status text to be displayed in the progressbar")> _
    Public Property Status() As String
        Get
            Return _status
        End Get
        Set(ByVal value As String)
            ' Only a changed value causes a redraw.
            If value <> Status Then
                _status = value
                ' With visual styles on Windows major version 6, Invalidate queues a WM_PAINT, so
                ' WndProc repaints the bar and then the text. Otherwise the text is drawn
                ' immediately over the current bar.
                If VistaVisualStylesEnabled Then
                    Invalidate()
                Else
                    ShowText()
                End If
            End If
        End Set
    End Property

    <Category("Appearance")> _
    <Browsable(True)> _
     <Description("Gets or sets the font of the Status text")> _
    Overridable Overloads Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
        End Set
    End Property

    <Category("Appearance")> _
    <DefaultValue("MiddleCenter")> _
    <Browsable(True)> _
     <Description("Gets or sets if the Status alignment")> _
    Public Overridable Property StatusAlign() As ContentAlignment
        Get
            Return Me.m_p_align
        End Get
        Set(ByVal value As ContentAlignment)
            ' Assigning the current value returns early and raises no event.
            If value = Me.StatusAlign Then Exit Property
            Me.m_p_align = value
            Me.setStringFormat()
            RaiseEvent StatusAlignChanged(Me, New EventArgs)
        End Set
    End Property

    <Category("Appearance")> _
    <Browsable(True)> _
    <Description("Gets or sets the color of the Status text where the progressbar is not indicated")> _
    Public Overridable Property TextColor() As Color
        Get
            Return Me.m_textColor
        End Get
        Set(ByVal value As Color)
            ' The color setters raise their change events but do not redraw, so a new color
            ' appears on the next paint.
            If Me.TextColor = value Then Exit Property

            Me.m_textColor = value
            RaiseEvent TextColorChanged(Me, New EventArgs)
        End Set
    End Property

    <Category("Appearance")> _
    <Browsable(True)> _
    <Description("Gets or sets the color of the Status text where the progressbar is indicated")> _
    Public Overridable Property OverlayTextColor() As Color
        Get
            Return Me.m_overlayTextColor
        End Get
        Set(ByVal value As Color)
            If Me.OverlayTextColor = value Then Exit Property

            Me.m_overlayTextColor = value
            RaiseEvent OverlayTextColorChanged(Me, New EventArgs)
        End Set
    End Property

    <Category("Layout")> _
    <Browsable(True)> _
    <Description("Gets or sets if the interior spacing of the control")> _
    Public Overridable Overloads Property Padding() As System.Windows.Forms.Padding
        Get
            Return MyBase.Padding
        End Get
        Set(ByVal value As System.Windows.Forms.Padding)
            MyBase.Padding = value
        End Set
    End Property

    Protected Overridable Property Graphics() As Graphics
        Get
            Return Me.m_graphics
        End Get
        Set(ByVal value As Graphics)
            ' Each replacement disposes the previously held Graphics before storing the new one.
            If Me.Graphics IsNot Nothing Then Me.Graphics.Dispose()
            Me.m_graphics = value
        End Set
    End Property

    Private Property DrawingRectangle() As RectangleF
        Get
            Return Me.m_drawingRectangle
        End Get
        Set(ByVal value As RectangleF)
            Me.m_drawingRectangle = value
        End Set
    End Property

    Private ReadOnly Property VistaVisualStylesEnabled() As Boolean
        Get
            ' Only major version 6 takes the Invalidate path. And (not AndAlso) evaluates both
            ' conditions.
            Return Environment.OSVersion.Version.Major = 6 And _
            Application.VisualStyleState <> VisualStyles.VisualStyleState.NoneEnabled
        End Get
    End Property
End Class
