' Stand-in for the host's (DotNetNuke's) services: error reporting and resource strings.
Imports System.Xml

Namespace Services.Exceptions

    Public Module Exceptions

        ''' <summary>Shows the error in the module and writes it to standard error.</summary>
        Public Sub ProcessModuleLoadException(ByVal ctrl As Control, ByVal exc As Exception)
            Console.Error.WriteLine(exc.ToString())
            Try
                ctrl.Controls.AddAt(0, New LiteralControl("<div class='dnnFormMessage dnnFormValidationSummary'>Error: " & HttpUtility.HtmlEncode(exc.Message) & "</div>"))
            Catch shown As Exception
                Console.Error.WriteLine(shown.ToString())
            End Try
        End Sub

    End Module

End Namespace

Namespace Services.Localization

    Public Class Localization

        ''' <summary>The value of the key (key + ".Text" where it has no dot) in resourceFile + ".resx"; Nothing when absent.</summary>
        Public Shared Function GetString(ByVal key As String, ByVal resourceFile As String) As String
            If Not key.Contains(".") Then key &= ".Text"
            Dim path As String = HttpContext.Current.Server.MapPath(resourceFile & ".resx")
            If Not IO.File.Exists(path) Then Return Nothing
            Dim document As New XmlDocument
            document.Load(path)
            For Each data As XmlElement In document.SelectNodes("/root/data")
                If data.GetAttribute("name") = key Then Return data.SelectSingleNode("value").InnerText
            Next
            Return Nothing
        End Function

    End Class

End Namespace
