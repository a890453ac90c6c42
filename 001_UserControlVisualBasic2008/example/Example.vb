''' <summary>
''' A form that hosts one VisualBasic2008 and shows its settings when the control is clicked.
''' </summary>
Module Example
    Sub Main()
        Dim control As New VisualBasic2008 With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyleConstants.FixedSingle,
                                                 .EllipseColor = Color.Gold, .RectangleColor = Color.SteelBlue}
        AddHandler control.Click, Sub() control.Display()
        Dim form As New Form With {.Text = "VisualBasic2008 " & control.Version}
        form.Controls.Add(control)
        Application.Run(form)
    End Sub
End Module
