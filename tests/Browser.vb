Imports System.Configuration
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>A browser's part for the tests: opens a page of the host example and posts its form back.</summary>
Public Class Browser

    ''' <summary>
    ''' One client serves every Browser. Relative addresses resolve against the SiteUrl setting, and
    ''' redirects the client follows end on the page that Answer records.
    ''' </summary>
    Private Shared ReadOnly Client As New HttpClient With {.BaseAddress = New Uri(ConfigurationManager.AppSettings("SiteUrl"))}
    ''' <summary>
    ''' Masking TickCount to its low 20 bits keeps the start between 0 and 104857500. With low bits
    ''' of 42, for example, the start is 4200 and the first placement is 4201.
    ''' </summary>
    Private Shared lastPlacement As Integer = (Environment.TickCount And &HFFFFF) * 100

    Public Html As String
    Public Url As String

    ''' <summary>A placement that no earlier test or run has used, its tabs and styles cleared.</summary>
    Public Shared Function NewPlacement() As Integer
        ' Interlocked.Increment gives each caller, on any thread, a number that no other call in
        ' this process received.
        Dim placement As Integer = Threading.Interlocked.Increment(lastPlacement)
        Dim controller As New AccordionTabController
        controller.DeleteAllTabs(placement)
        controller.DeleteAllDisplayStyles(placement)
        Return placement
    End Function

    Public Sub New(ByVal placement As Integer, Optional ByVal controlKey As String = "")
        ' For placement 4201 and key Edit this opens
        ' Default.aspx?tabid=1&tabmoduleid=4201&ctl=Edit; an empty key leaves ctl off.
        Open("Default.aspx?tabid=1&tabmoduleid=" & placement & If(controlKey = "", "", "&ctl=" & controlKey))
    End Sub

    Public Sub Open(ByVal address As String)
        Answer(Client.GetAsync(address).Result)
    End Sub

    Private Sub Answer(ByVal response As HttpResponseMessage)
        ' After redirects, RequestMessage is the last request sent, so Url names the page actually
        ' shown, and PostBack posts there.
        Url = response.RequestMessage.RequestUri.PathAndQuery
        Html = response.Content.ReadAsStringAsync().Result
        ' The body is read first so that a failing status reports the page's HTML as the message.
        Assert.True(response.IsSuccessStatusCode, Html)
    End Sub

    ''' <summary>The form's fields as the browser would send them, keyed by name.</summary>
    Private Function Fields() As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input([^>]*)>")
            Dim name As String = Attribute(input.Value, "name")
            Dim type As String = Attribute(input.Value, "type")
            ' As a browser would, this leaves out nameless inputs, submit buttons and unchecked
            ' checkboxes; PostBack adds only the button it clicks.
            If name Is Nothing OrElse type = "submit" OrElse (type = "checkbox" AndAlso Not input.Value.Contains("checked")) Then Continue For
            ' A checked box sends on; any other input sends its decoded value, or an empty string
            ' when it has none.
            form(name) = If(type = "checkbox", "on", If(Attribute(input.Value, "value"), ""))
        Next
        For Each area As Match In Regex.Matches(Html, "<textarea[^>]*name=""([^""]+)""[^>]*>(?:\r?\n)?(.*?)</textarea>", RegexOptions.Singleline)
            form(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value)
        Next
        For Each list As Match In Regex.Matches(Html, "<select[^>]*name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim options As MatchCollection = Regex.Matches(list.Groups(2).Value, "<option[^>]*>")
            Dim chosen As Match = options.Cast(Of Match).FirstOrDefault(Function(o) o.Value.Contains("selected"))
            If chosen Is Nothing AndAlso options.Count > 0 Then chosen = options(0)
            If chosen IsNot Nothing Then form(list.Groups(1).Value) = Attribute(chosen.Value, "value")
        Next
        Return form
    End Function

    ''' <summary>Posts the form after a click on, or a change of, the control with this ID; changes are keyed by control ID (Nothing unchecks).</summary>
    Public Sub PostBack(ByVal controlId As String, ParamArray changes As String())
        Dim form As Dictionary(Of String, String) = Fields()
        For i As Integer = 0 To changes.Length - 1 Step 2
            ' A control that is not already in the form, such as an unchecked box being checked,
            ' gets Module$ plus its ID.
            Dim name As String = If(FieldName(form, changes(i)), "Module$" & changes(i))
            If changes(i + 1) Is Nothing Then form.Remove(name) Else form(name) = changes(i + 1)
        Next
        ' A submit button whose name ends in the ID is sent as the clicked button. Any other
        ' control is raised through __EVENTTARGET, as a script-driven postback would be.
        Dim button As Match = Regex.Match(Html, "type=""submit"" name=""([^""]*\b" & controlId & ")""")
        If button.Success Then
            form(button.Groups(1).Value) = "submit"
        Else
            form("__EVENTTARGET") = If(FieldName(form, controlId), "Module$" & controlId)
        End If
        Answer(Client.PostAsync(Url, New FormUrlEncodedContent(form)).Result)
    End Sub

    Private Shared Function FieldName(ByVal form As Dictionary(Of String, String), ByVal controlId As String) As String
        Return form.Keys.FirstOrDefault(Function(name) name.Split("$"c).Contains(controlId))
    End Function

    ''' <summary>The value of the field with this control ID, as the form would send it.</summary>
    Public Function Value(ByVal controlId As String) As String
        Dim form As Dictionary(Of String, String) = Fields()
        Dim name As String = FieldName(form, controlId)
        ' Gives Nothing when no field carries the ID, which is how the tests see an unchecked box.
        Return If(name Is Nothing, Nothing, form(name))
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        ' Only double-quoted attributes preceded by whitespace are found, so the name does not
        ' match inside a longer attribute name.
        Dim found As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

End Class
