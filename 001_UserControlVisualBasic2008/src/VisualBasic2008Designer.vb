' A Windows Forms control designer that changes how the control behaves at design time. It adds an
' About verb to the designer's verb list and removes many inherited properties from the Properties
' grid, leaving the control's own properties easier to find.
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Collections

Public Class VisualBasic2008Designer
    Inherits ControlDesigner

    Private m_verbs As DesignerVerbCollection
    Private Const APPTITLE As String = "User Control Visual Basic 2008"

    Private Sub AboutBox(ByVal sender As Object, ByVal e As EventArgs)
        MessageBox.Show("Test", APPTITLE, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
        Get
            ' The collection is built on first request and cached, so the About verb is added only
            ' once and each later request returns the same instance.
            If m_verbs Is Nothing Then
                m_verbs = New DesignerVerbCollection
                m_verbs.Add(New DesignerVerb("About", New EventHandler(AddressOf AboutBox)))
            End If
            Return m_verbs
        End Get
    End Property

    ''' <summary>
    ''' IDictionary.Remove does nothing for a missing key, so a name not in this control's property
    ''' set causes no error. The removals run before the base call.
    ''' </summary>
    Protected Overrides Sub PostFilterProperties(ByVal properties As System.Collections.IDictionary)
        properties.Remove("AccessibleDescription")
        properties.Remove("AccessibleName")
        properties.Remove("AccessibleRole")
        properties.Remove("AllowDrop")
        properties.Remove("Anchor")
        properties.Remove("AutoScroll")
        properties.Remove("AutoScrollMargin")
        properties.Remove("AutoScrollMinSize")
        properties.Remove("AutoSize")
        properties.Remove("AutoSizeMode")
        properties.Remove("AutoValidate")
        properties.Remove("BackColor")
        properties.Remove("BackgroundImage")
        properties.Remove("BackgroundImageLayout")
        properties.Remove("CausesValidation")
        properties.Remove("ContextMenuStrip")
        properties.Remove("Enabled")
        properties.Remove("Font")
        properties.Remove("ForeColor")
        properties.Remove("GenerateMember")
        properties.Remove("ImeMode")
        properties.Remove("Padding")
        properties.Remove("RightToLeft")
        properties.Remove("TabIndex")
        properties.Remove("TabStop")
        MyBase.PostFilterProperties(properties)
    End Sub

End Class
