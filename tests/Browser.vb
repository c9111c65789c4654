Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>The served page as a signed-in doctor's browser reaches it.</summary>
Public Class Browser
    Public Const Site As String = "http://127.0.0.1:8089/"
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Public ReadOnly Html As String

    ''' <summary>Signs in through the stand-in, which opens the page.</summary>
    Public Sub New(ByVal doCode As String)
        Html = _client.GetStringAsync(Site & "SignIn.ashx?doCode=" & doCode).Result
    End Sub

    ''' <summary>Clicks a button as the UpdatePanel posts it, with the fields given as name, value; returns the delta.</summary>
    Public Function Click(ByVal button As String, ByVal ParamArray fields() As String) As String
        Dim form As New List(Of KeyValuePair(Of String, String))
        For Each name As String In {"__VIEWSTATE", "__EVENTVALIDATION"}
            Dim found As Match = Regex.Match(Html, "id=""" & name & """ value=""([^""]*)""")
            If found.Success Then form.Add(New KeyValuePair(Of String, String)(name, found.Groups(1).Value))
        Next
        fields = fields.Concat({"ScriptManager1", "UpdatePanel1|" & button, "__EVENTTARGET", button, "__ASYNCPOST", "true"}).ToArray()
        For index As Integer = 0 To fields.Length - 1 Step 2
            form.Add(New KeyValuePair(Of String, String)(fields(index), fields(index + 1)))
        Next
        Dim request As New HttpRequestMessage(HttpMethod.Post, Site & "EMR/OpVissitSumTemplate.aspx") With {.Content = New FormUrlEncodedContent(form)}
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Return _client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>Calls the page method DeleteVisitSummTemp as the row's Clear button does; returns its answer.</summary>
    Public Function Delete(ByVal slno As String, ByVal dpCode As String) As String
        Dim body As New StringContent("{""paramData"":{""Slno"":""" & slno & """,""Dpcode"":""" & dpCode & """}}", Text.Encoding.UTF8, "application/json")
        Dim answer As String = _client.PostAsync(Site & "EMR/OpVissitSumTemplate.aspx/DeleteVisitSummTemp", body).Result.Content.ReadAsStringAsync().Result
        Return Regex.Match(answer, "{""d"":""(.*)""}").Groups(1).Value
    End Function

    ''' <summary>The list's rows in the markup, each as its cells' text joined by "|".</summary>
    Public Shared Function Rows(ByVal markup As String) As String()
        Return Regex.Matches(markup, "<tr class=""RwData"">(.*?)</tr>", RegexOptions.Singleline).Cast(Of Match).Select(
            Function(row) String.Join("|", Regex.Matches(row.Groups(1).Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline).Cast(Of Match).Select(
                Function(cell) Regex.Replace(cell.Groups(1).Value, "<[^>]*>", "").Trim()))).ToArray()
    End Function

    ''' <summary>The option values of a list on the page, the selected one marked with *.</summary>
    Public Function Options(ByVal id As String) As String
        Dim list As String = Regex.Match(Html, "<select name=""" & id & """.*?</select>", RegexOptions.Singleline).Value
        Return String.Join(",", Regex.Matches(list, "<option( selected=""selected"")? value=""([^""]*)""").Cast(Of Match).Select(
            Function(item) If(item.Groups(1).Success, "*", "") & item.Groups(2).Value))
    End Function
End Class
