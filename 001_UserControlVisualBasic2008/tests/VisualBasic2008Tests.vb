''' <summary>
''' Each job of VisualBasic2008 and its designer, run as a form and a form designer run them.
''' </summary>
Public Class VisualBasic2008Tests
    ''' <summary>
    ''' Expected caption of every message box checked here; MessageOf puts the caption before the
    ''' text, so each expected string starts with it.
    ''' </summary>
    Private Const APPTITLE As String = "User Control Visual Basic 2008"

    <Fact>
    Public Sub PaintFillsTheRectangleAndTheEllipseWithTheirColours()
        ' (3, 3) lies near a corner of the 100 by 100 bitmap and (50, 50) at its centre, so the
        ' test expects the rectangle colour at the first and the ellipse colour at the second.
        Dim bitmap = Painted(New VisualBasic2008 With {.RectangleColor = Color.Red, .EllipseColor = Color.Blue})
        Assert.Equal(Color.Red.ToArgb(), bitmap.GetPixel(3, 3).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), bitmap.GetPixel(50, 50).ToArgb())
    End Sub

    <Fact>
    Public Sub PaintDrawsBlackOutlinesOnlyWithAFixedSingleBorder()
        Dim control As New VisualBasic2008 With {.RectangleColor = Color.Red, .EllipseColor = Color.Blue}
        ' With the default border, the outline pixels are expected to keep the fill colours: red
        ' on the frame and blue on the ellipse's top edge.
        Assert.Equal({Color.Red.ToArgb(), Color.Red.ToArgb(), Color.Blue.ToArgb()}, Outlines(Painted(control)))
        control.BorderStyle = BorderStyleConstants.FixedSingle
        Assert.Equal({Color.Black.ToArgb(), Color.Black.ToArgb(), Color.Black.ToArgb()}, Outlines(Painted(control)))
    End Sub

    <Fact>
    Public Sub SettersRepaintAndBorderStyleIgnoresValuesOutsideTheEnum()
        Dim control As New VisualBasic2008
        Dim repaints As Integer
        ' Without a handle, Invalidate does nothing.
        control.CreateControl()
        ' Subscribing only after CreateControl means just the setter calls below are counted.
        AddHandler control.Invalidated, Sub() repaints += 1
        control.EllipseColor = Color.Blue
        control.RectangleColor = Color.Red
        control.BorderStyle = BorderStyleConstants.FixedSingle
        control.BorderStyle = CType(2, BorderStyleConstants)
        control.BorderStyle = CType(-1, BorderStyleConstants)
        ' Five assignments but three repaints: the two colours and FixedSingle repaint, while the
        ' casts of 2 and -1 must change nothing.
        Assert.Equal(3, repaints)
        ' A black corner shows that the border stayed FixedSingle after the two rejected values.
        Assert.Equal(Color.Black.ToArgb(), Painted(control).GetPixel(0, 0).ToArgb())
    End Sub

    <Fact>
    Public Sub VersionIsAReadOnlyOnePointZeroHiddenFromThePropertyGrid()
        Dim control As New VisualBasic2008
        ' TypeDescriptor reads the property as the property grid does, so its ReadOnly and
        ' Browsable settings can be checked.
        Dim version = TypeDescriptor.GetProperties(control)("Version")
        Assert.Equal("1.0", version.GetValue(control))
        Assert.True(version.IsReadOnly)
        Assert.False(version.IsBrowsable)
    End Sub

    <Fact>
    Public Sub DisplayShowsTheBorderStyleAndBothColoursAsHex()
        ' The rectangle colour's alpha of 8 must not appear in the text, which expects only red,
        ' green and blue as #FF0010.
        Dim control As New VisualBasic2008 With {.EllipseColor = Color.FromArgb(1, 2, 3), .RectangleColor = Color.FromArgb(8, 255, 0, 16)}
        ' Only the start is checked here; the full text is compared once the border changes.
        Assert.StartsWith(APPTITLE & ": BorderStyle: None" & Environment.NewLine, MessageOf(AddressOf control.Display))
        control.BorderStyle = BorderStyleConstants.FixedSingle
        Assert.Equal(APPTITLE & ": BorderStyle: FixedSingle" & Environment.NewLine & "EllipseColor: #010203" &
                     Environment.NewLine & "RectangleColor: #FF0010", MessageOf(AddressOf control.Display))
    End Sub

    <Fact>
    Public Sub AboutVerbShowsTest()
        Dim host = DesignerHost()
        ' Creating the control through the host gives it a designer, whose first verb is expected
        ' to be About.
        Dim about = host.GetDesigner(host.CreateComponent(GetType(VisualBasic2008))).Verbs(0)
        Assert.Equal("About", about.Text)
        Assert.Equal(APPTITLE & ": Test", MessageOf(AddressOf about.Invoke))
    End Sub

    <Fact>
    Public Sub DesignerHidesTheBasePropertiesAndKeepsItsOwn()
        ' The properties are read from a component made by the designer host, where the designer
        ' can filter them.
        Dim properties = TypeDescriptor.GetProperties(DesignerHost().CreateComponent(GetType(VisualBasic2008)))
        For Each name In {"BackColor", "Font", "Anchor", "TabIndex"}
            Assert.Null(properties(name))
        Next
        For Each name In {"BorderStyle", "EllipseColor", "RectangleColor"}
            Assert.NotNull(properties(name))
        Next
    End Sub

    Private Shared Function Painted(ByVal control As VisualBasic2008) As Bitmap
        Dim bitmap As New Bitmap(100, 100)
        ' Sizing the control to the bitmap makes the drawing cover it, so the fixed pixel
        ' coordinates the tests use have a known place.
        control.Size = bitmap.Size
        control.DrawToBitmap(bitmap, New Rectangle(Point.Empty, bitmap.Size))
        Return bitmap
    End Function

    ''' <summary>
    ''' The colours at (99, 50) and (50, 99), which lie on the frame, and at (50, 1), on the ellipse's outline.
    ''' </summary>
    Private Shared Function Outlines(ByVal bitmap As Bitmap) As Integer()
        ' Column and row 99 are the last ones of the 100-pixel bitmap.
        Return {bitmap.GetPixel(99, 50).ToArgb(), bitmap.GetPixel(50, 99).ToArgb(), bitmap.GetPixel(50, 1).ToArgb()}
    End Function

    ''' <summary>
    ''' Runs the action and closes the message box that it opens. Gives back "title: text", or Nothing
    ''' when no message box opened.
    ''' </summary>
    Private Shared Function MessageOf(ByVal action As Action) As String
        Dim shown As String = Nothing
        Dim closer As EventHandler =
            Sub()
                For Each form As Form In Application.OpenForms
                    ' Only a form with a private instance field of this name is taken as the
                    ' message box, and any other open form is skipped.
                    Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If text IsNot Nothing Then
                        shown = form.Text & ": " & CStr(text.GetValue(form))
                        form.Close()
                        Exit For
                    End If
                Next
            End Sub
        ' The message box blocks inside its own message loop, where Idle fires, so the handler can
        ' read and close it and let action return.
        AddHandler Application.Idle, closer
        Try
            action()
        Finally
            ' The handler is removed even when the action throws, so it cannot close boxes opened
            ' later.
            RemoveHandler Application.Idle, closer
        End Try
        Return shown
    End Function

    ''' <summary>
    ''' A form designer's host, in which CreateComponent makes each control's designer from its Designer attribute.
    ''' </summary>
    Private Shared Function DesignerHost() As IDesignerHost
        Dim surface As New DesignSurface()
        ' Loading with Form as the root gives the components created later a surface to be
        ' designed on.
        surface.BeginLoad(GetType(Form))
        Return CType(surface.GetService(GetType(IDesignerHost)), IDesignerHost)
    End Function
End Class
