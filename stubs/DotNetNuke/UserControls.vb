' Stand-in for the host's (DotNetNuke's) label and text editor controls, which the host
' example's controls/LabelControl.ascx and controls/TextEditor.ascx inherit.
Imports DotNetNuke.Entities.Modules

Namespace UI.UserControls

    ''' <summary>Shows the text that its module's resource file holds under its ID + ".Text".</summary>
    Public Class LabelControl
        Inherits UserControl

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim owner As Control = Parent
            Do Until owner Is Nothing OrElse TypeOf owner Is PortalModuleBase
                owner = owner.Parent
            Loop
            If owner Is Nothing Then Return
            writer.Write("<label class='dnnLabel'>" & Services.Localization.Localization.GetString(ID & ".Text", CType(owner, PortalModuleBase).LocalResourceFile) & "</label>")
        End Sub

    End Class

    ''' <summary>Multi-line text; Text comes back HTML-encoded while HtmlEncode is True.</summary>
    Public Class TextEditor
        Inherits UserControl

        Private ReadOnly box As New TextBox With {.ID = "txtText", .TextMode = TextBoxMode.MultiLine, .Rows = 8, .Columns = 60}

        Public Property HtmlEncode As Boolean = True

        Public Property Text As String
            Get
                Return If(HtmlEncode, HttpUtility.HtmlEncode(box.Text), box.Text)
            End Get
            Set(ByVal value As String)
                box.Text = value
            End Set
        End Property

        Protected Overrides Sub OnInit(ByVal e As EventArgs)
            Controls.Add(box)
            MyBase.OnInit(e)
        End Sub

    End Class

End Namespace
