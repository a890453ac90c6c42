' A user control that paints a filled rectangle with a filled ellipse set just inside it, in two
' configurable colours, outlined in black when BorderStyle is FixedSingle. Each property setter
' stores its field and calls Invalidate, so the next OnPaint redraws with the new value. Display
' reports the current settings in a message box, and the Designer attribute attaches
' VisualBasic2008Designer for design-time behaviour.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

<Description("Visual Basic 2008 Control"), Designer(GetType(VisualBasic2008Designer))> _
Partial Public Class VisualBasic2008
    Private m_borderstyle As BorderStyleConstants = BorderStyleConstants.None
    Private m_ellipsecolor As Color = Color.FromKnownColor(KnownColor.WindowText)
    Private m_rectanglecolor As Color = Color.FromKnownColor(KnownColor.Window)
    Private m_version As String = "1.0"

    Private Const APPTITLE As String = "User Control Visual Basic 2008"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Brush
        Dim pen As Pen
        Dim rectangle As Rectangle = DisplayRectangle
        ' A pen outline covers Width+1 by Height+1 pixels, so shrinking by one keeps the right and
        ' bottom edges inside the drawn area.
        rectangle.Width -= 1
        rectangle.Height -= 1

        brush = New SolidBrush(m_rectanglecolor)
        If m_borderstyle = BorderStyleConstants.FixedSingle Then
            pen = New Pen(Color.Black)
        Else
            ' With no border, the outline uses the fill colour and so does not show.
            pen = New Pen(m_rectanglecolor)
        End If

        e.Graphics.FillRectangle(brush, rectangle)
        e.Graphics.DrawRectangle(pen, rectangle)
        brush.Dispose()
        pen.Dispose()

        brush = New SolidBrush(m_ellipsecolor)
        If m_borderstyle = BorderStyleConstants.FixedSingle Then
            pen = New Pen(Color.Black)
        Else
            pen = New Pen(m_ellipsecolor)
        End If
        ' With DisplayRectangle at 0,0 and 100x50, rectangle is 99x49 and Right-2 and Bottom-2
        ' give 97x47, so the ellipse spans x 1..98 and y 1..48.
        e.Graphics.FillEllipse(brush, rectangle.Left + 1, rectangle.Top + 1, rectangle.Right - 2, rectangle.Bottom - 2)
        e.Graphics.DrawEllipse(pen, rectangle.Left + 1, rectangle.Top + 1, rectangle.Right - 2, rectangle.Bottom - 2)
        brush.Dispose()
        pen.Dispose()

    End Sub

    <Category("UserControlDemo"), Description("BorderStyle helpstring")> _
    Public Property BorderStyle() As BorderStyleConstants
        Get
            Return m_borderstyle
        End Get
        Set(ByVal value As BorderStyleConstants)
            ' An Integer outside 0..1 cast to the enum is ignored, which keeps the current style
            ' and skips the repaint.
            If value < BorderStyleConstants.None Or value > BorderStyleConstants.FixedSingle Then
                Exit Property
            End If
            m_borderstyle = value
            Invalidate()
        End Set
    End Property

    <Category("UserControlDemo"), Description("EllipseColor helpstring")> _
    Public Property EllipseColor() As Color
        Get
            Return m_ellipsecolor
        End Get
        Set(ByVal value As Color)
            m_ellipsecolor = value
            Invalidate()
        End Set
    End Property

    <Category("UserControlDemo"), Description("RectangleColor helpstring")> _
    Public Property RectangleColor() As Color
        Get
            Return m_rectanglecolor
        End Get
        Set(ByVal value As Color)
            m_rectanglecolor = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the Properties grid, with no setter, so it always returns the value set at
    ''' construction.
    ''' </summary>
    <Browsable(False), Description("Version helpstring")> _
    Public ReadOnly Property Version() As String
        Get
            Return m_version
        End Get
    End Property

    <Description("Display helpstring")> _
    Public Sub Display()
        ' ToArgb formatted with x8 gives eight hex digits AARRGGBB, even for negative values, and
        ' Substring(2) drops the alpha. For example, opaque red prints as #FF0000. Any style other
        ' than FixedSingle prints as None.
        Dim msg As String = "BorderStyle: " & _
        If(m_borderstyle = BorderStyleConstants.FixedSingle, "FixedSingle", "None") & _
        Environment.NewLine & "EllipseColor: #" & _
        String.Format("{0:x8}", m_ellipsecolor.ToArgb()).ToUpper.Substring(2) & _
        Environment.NewLine & "RectangleColor: #" & _
        String.Format("{0:x8}", m_rectanglecolor.ToArgb()).ToUpper.Substring(2)

        MessageBox.Show(msg, APPTITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

End Class
