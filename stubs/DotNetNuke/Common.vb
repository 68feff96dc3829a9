' Stand-in for the host's (DotNetNuke's) common helpers: page addresses, configuration and nulls.
Imports System.Configuration

Namespace Common

    Public Module Globals

        ''' <summary>The host page's address of the page in view mode, keeping the placement in view.</summary>
        Public Function NavigateURL(ByVal TabID As Integer) As String
            Return HostUrl(TabID, HttpContext.Current.Request.QueryString("tabmoduleid"), "")
        End Function

        Friend Function HostUrl(ByVal tabId As Integer, ByVal tabModuleId As String, ByVal controlKey As String) As String
            Dim url As String = VirtualPathUtility.ToAbsolute("~/Default.aspx") & "?tabid=" & tabId & "&tabmoduleid=" & tabModuleId
            If controlKey <> "" Then url &= "&ctl=" & controlKey
            Return url
        End Function

    End Module

End Namespace

Namespace Common.Utilities

    Public Class Config

        ''' <summary>The site's connection string, as the host reads it from its config file.</summary>
        Public Shared Function GetConnectionString() As String
            Dim setting As ConnectionStringSettings = ConfigurationManager.ConnectionStrings("SiteSqlServer")
            Return If(setting Is Nothing, "", setting.ConnectionString)
        End Function

    End Class

    Public Class Null

        Public Shared Function GetNull(ByVal objField As Object, ByVal objDBNull As Object) As Object
            Return If(objField Is Nothing OrElse IsDBNull(objField), objDBNull, objField)
        End Function

    End Class

End Namespace
