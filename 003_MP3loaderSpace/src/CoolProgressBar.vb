Option Explicit On
Imports System.Drawing.Drawing2D

''' <summary>
''' User control that paints its own bar: a gradient background over the whole client area, a
''' gradient fill whose width follows Value/Maximum, an optional border, and centred text with a
''' one-pixel shadow. Every property setter calls Invalidate, so a change shows on the next paint.
''' </summary>
Public Class CoolProgressBar
    Inherits System.Windows.Forms.UserControl

    Public Enum fillstyle
        Solid
        Gradient
    End Enum

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Current position, kept at or below m_maximum by the Value setter; zero or less paints no
    ''' fill and shows 0%.
    ''' </summary>
    Private m_value As Int32 = 0
    ''' <summary>
    ''' The Maximum setter keeps this at least 1, so the divisions by Maximum in ComputeAreaFill and
    ''' DrawPercentText never divide by zero.
    ''' </summary>
    Private m_maximum As Int32 = 100
    ''' <summary>
    ''' Direction of the fill gradient; m_backfillstyle does the same for the background gradient.
    ''' </summary>
    Private m_fillstyle As LinearGradientMode = LinearGradientMode.Vertical
    Private m_fill1 As Color = Color.Red
    Private m_fill2 As Color = Color.Black
    Private m_border As Color = SystemColors.ControlDark
    Private m_borderwidth As Integer = 1
    Private m_showpercent As Boolean = True
    Private m_showborder As Boolean = True
    Private m_TextColor As Color = Color.White
    Private m_ShadowColor As Color = Color.Black
    ''' <summary>
    ''' With ShowPercent on, m_bText goes before the percent and m_aText after it, each joined by a
    ''' space; with it off, only these two are drawn.
    ''' </summary>
    Private m_aText As String = ""
    Private m_bText As String = ""
    Private m_backfillstyle As LinearGradientMode = LinearGradientMode.Horizontal
    Private m_backfill1 As Color = SystemColors.ControlLight
    Private m_backfill2 As Color = SystemColors.ControlDark

    ' properties
    Public Property Gradient_BackFill_2() As Color
        Get
            Return m_backfill2
        End Get
        Set(ByVal nv As Color)
            m_backfill2 = nv
            Invalidate()
        End Set
    End Property

    Public Property Gradient_BackFill_1() As Color
        Get
            Return m_backfill1
        End Get
        Set(ByVal nv As Color)
            m_backfill1 = nv
            Invalidate()
        End Set
    End Property

    Public Property BackFill() As LinearGradientMode
        Get
            Return m_backfillstyle
        End Get
        Set(ByVal nv As LinearGradientMode)
            m_backfillstyle = nv
            Invalidate()
        End Set
    End Property

    Public Property BeforeText() As String
        Get
            Return m_bText
        End Get
        Set(ByVal nv As String)
            m_bText = nv
            Invalidate()
        End Set
    End Property

    Public Property AfterText() As String
        Get
            Return m_aText
        End Get
        Set(ByVal nv As String)
            m_aText = nv
            Invalidate()
        End Set
    End Property

    Public Property ShadowColor() As Color
        Get
            Return m_ShadowColor
        End Get
        Set(ByVal nv As Color)
            m_ShadowColor = nv
            Invalidate()
        End Set
    End Property

    Public Property TextColor() As Color
        Get
            Return m_TextColor
        End Get
        Set(ByVal nv As Color)
            m_TextColor = nv
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Pen width for the border, which is drawn on the rectangle from ComputeTotalArea(1).
    ''' </summary>
    Public Property Borderwidth() As Integer
        Get
            Return m_borderwidth
        End Get
        Set(ByVal nv As Integer)
            m_borderwidth = nv
            Invalidate()
        End Set
    End Property

    Public Property Border() As Color
        Get
            Return m_border
        End Get
        Set(ByVal nv As Color)
            m_border = nv
            Invalidate()
        End Set
    End Property

    Public Property Showborder() As Boolean
        Get
            Return m_showborder
        End Get
        Set(ByVal nv As Boolean)
            m_showborder = nv
            Invalidate()
        End Set
    End Property

    Public Property ShowPercent() As Boolean
        Get
            Return m_showpercent
        End Get
        Set(ByVal nv As Boolean)
            m_showpercent = nv
            Invalidate()
        End Set
    End Property

    Public Property Gradient_Fill_2() As Color
        Get
            Return m_fill2
        End Get
        Set(ByVal nv As Color)
            m_fill2 = nv
            Invalidate()
        End Set
    End Property

    Public Property Gradient_Fill_1() As Color
        Get
            Return m_fill1
        End Get
        Set(ByVal nv As Color)
            m_fill1 = nv
            Invalidate()
        End Set
    End Property

    Public Property Fill() As LinearGradientMode
        Get
            Return m_fillstyle
        End Get
        Set(ByVal nv As LinearGradientMode)
            m_fillstyle = nv
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The new value is raised to the current Value first, so Value never ends up above Maximum,
    ''' then raised to 1. Example: with Value 40, setting 30 stores 40; with Value 0, setting 0
    ''' stores 1.
    ''' </summary>
    Public Overloads Property Maximum() As Int32
        Get
            Return m_maximum
        End Get
        Set(ByVal nv As Int32)
            If Value > nv Then nv = Value
            If nv < 1 Then nv = 1
            m_maximum = nv
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Values above Maximum are cut to Maximum; lower values, negatives included, are stored as
    ''' given.
    ''' </summary>
    Public Overloads Property Value() As Int32

        Get
            Return m_value
        End Get
        Set(ByVal nv As Int32)
            If nv > Maximum Then
                nv = Maximum
            End If
            m_value = nv
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Steps by one and stops at Maximum, so repeated calls never need the clamp in the Value
    ''' setter.
    ''' </summary>
    Public Sub Increment()
        If Value < Maximum Then
            Value += 1
        End If
    End Sub

    ''' <summary>
    ''' Width scales with Value/Maximum and is at least 1 pixel, because the LinearGradientBrush in
    ''' DrawFillComplete is built from this rectangle and can't take a zero width. Example: Width
    ''' 200, Value 30, Maximum 100 gives 200*30/100 = 60 pixels.
    ''' </summary>
    Private Function ComputeAreaFill() As Rectangle
        If Value > 0 Then
            Return (New Rectangle(0, 0, Math.Max(1, CInt(Me.Width * Value / Maximum)), Me.Height))
        Else
            Return (New Rectangle(0, 0, 1, Me.Height))
        End If
    End Function

    ''' <summary>
    ''' Shrinks width and height by iOffset; with 1, the border's right and bottom edges stay inside
    ''' the control, since DrawRectangle draws one pixel past the rectangle's width and height.
    ''' </summary>
    Private Function ComputeTotalArea(ByVal iOffset As Integer) As Rectangle
        Return (New Rectangle(0, 0, Me.Width - iOffset, Me.Height - iOffset))
    End Function

    ''' <summary>
    ''' Order matters: background over the whole area first, then the fill over it, then the border
    ''' last so it stays on top. The fill brush is built even at Value 0, which is why
    ''' ComputeAreaFill never returns zero width.
    ''' </summary>
    Private Sub DrawFillComplete(ByVal e As System.Drawing.Graphics)
        Dim fillrect As Rectangle = ComputeAreaFill()
        Dim myGradientBrush1 As SolidBrush = New System.Drawing.SolidBrush(Gradient_Fill_1)
        Dim filllinearGradientBrush As LinearGradientBrush = New Drawing2D.LinearGradientBrush(fillrect, m_fill1, m_fill2, Fill)
        Dim backfilllinearGradientBrush As LinearGradientBrush = New Drawing2D.LinearGradientBrush(ComputeTotalArea(0), m_backfill1, m_backfill2, BackFill)
        e.FillRectangle(backfilllinearGradientBrush, 0, 0, Width, Height)
        If Value > 0 Then
            e.FillRectangle(filllinearGradientBrush, fillrect)
        End If

        If m_showborder Then
            Using BorderPen As New Pen(m_border, m_borderwidth)
                e.DrawRectangle(BorderPen, ComputeTotalArea(1))
            End Using
        End If
        myGradientBrush1.Dispose()
        filllinearGradientBrush.Dispose()
        backfilllinearGradientBrush.Dispose()

    End Sub

    ''' <summary>
    ''' The bar is painted before the text so the text lands on top of it.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        DrawFillComplete(e.Graphics)
        If ShowPercent Then
            DrawPercentText(e.Graphics)
        Else
            DrawText(e.Graphics)
        End If
    End Sub

    ''' <summary>
    ''' The percent is rounded from Value/Maximum. Example: Value 2, Maximum 3 gives 66.67, shown as
    ''' "67%"; with BeforeText "Load" the result is "Load 67%".
    ''' </summary>
    Private Sub DrawPercentText(ByVal e As System.Drawing.Graphics)
        Dim s As String
        Dim iPercent As Integer
        If Value > 0 Then
            iPercent = CInt(System.Math.Round(Value / Maximum * 100))
            s = CStr(iPercent)
        Else
            iPercent = 0
            s = CStr(iPercent)
        End If
        s = s & "%"
        If m_bText <> "" Then s = m_bText & " " & s
        If m_aText <> "" Then s = s & " " & m_aText
        DrawText(e, s)
    End Sub

    ''' <summary>
    ''' Joins BeforeText and AfterText with a space, or uses whichever is non-empty; nothing is
    ''' drawn when both are empty.
    ''' </summary>
    Private Sub DrawText(ByVal e As System.Drawing.Graphics)
        Dim s As String = ""
        If m_bText <> "" Then s = m_bText
        If m_aText <> "" Then s = If(s = "", m_aText, s & " " & m_aText)
        If s <> "" Then DrawText(e, s)
    End Sub

    ''' <summary>
    ''' Centres the measured string and draws it twice: first in ShadowColor at the centre, then in
    ''' TextColor one pixel up and left, leaving the shadow visible to the lower right. With
    ''' BorderStyle Fixed3D, both are lifted 3 pixels.
    ''' </summary>
    Private Sub DrawText(ByVal e As System.Drawing.Graphics, ByVal sText As String)
        Dim fs As System.Drawing.SizeF
        fs = e.MeasureString(sText, Font)
        Dim iBorderOffset As Integer
        Select Case BorderStyle
            Case BorderStyle.Fixed3D
                iBorderOffset = 3
            Case Else
                iBorderOffset = 0
        End Select
        Using ShadowBrush As New SolidBrush(m_ShadowColor), TextBrush As New SolidBrush(m_TextColor)
            e.DrawString(sText, Font, _
              ShadowBrush, (Width - fs.Width) / 2, ((Height - fs.Height) / 2) - iBorderOffset)
            e.DrawString(sText, Font, _
                TextBrush, ((Width - fs.Width) / 2) - 1, ((Height - fs.Height) / 2) - iBorderOffset - 1)
        End Using
    End Sub


#Region "MouseMoveEvents"

    ''' <summary>
    ''' Fires on every mouse move while the left button is held, so one drag raises MouseLeftClick
    ''' many times.
    ''' </summary>
    Private Sub CoolProgressBar_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        'Raise the MouseLeftClick event when the mouse moves with the left button pressed
        If e.Button = Windows.Forms.MouseButtons.Left Then
            RaiseEvent MouseLeftClick()
        End If
    End Sub

    'Define the event signature for the MouseLeftClick event
    Public Event MouseLeftClick()

#End Region

End Class
