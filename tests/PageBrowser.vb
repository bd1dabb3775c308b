Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions

' Drives the started page as a browser does: one session cookie, and the hidden __VIEWSTATE and
' __EVENTVALIDATION of each response carried into the next post. PORT is the start script's setting.
Public Class PageBrowser
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Private ReadOnly url As String
    Public Html As String

    Public Sub New(ByVal query As String)
        url = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080") & "/ImportStockCountFromFile.aspx?" & query
        Html = client.GetStringAsync(url).Result
    End Sub

    ' Posts the form with the given name=value fields and, where fileName is given, a file.
    Public Function Post(ByVal fileName As String, ByVal fileText As String, ByVal ParamArray fields() As String) As String
        Dim form As New MultipartFormDataContent()
        For Each name As String In {"__VIEWSTATE", "__EVENTVALIDATION"}
            form.Add(New StringContent(Regex.Match(Html, "id=""" & name & """ value=""([^""]*)""").Groups(1).Value), name)
        Next
        For Each field As String In fields
            form.Add(New StringContent(field.Substring(field.IndexOf("="c) + 1)), field.Substring(0, field.IndexOf("="c)))
        Next
        If (fileName IsNot Nothing) Then form.Add(New ByteArrayContent(Encoding.UTF8.GetBytes(fileText)), "FileUpload1", fileName)
        Html = client.PostAsync(url, form).Result.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Public Function Upload(ByVal fileName As String, ByVal fileText As String) As String
        Return Post(fileName, fileText, "btnUpload=Upload")
    End Function

    ' The report's rows, each as its cells' texts.
    Public Function Rows() As List(Of String())
        Return (From row As Match In Regex.Matches(Html, "<tr class=""row[01]"" >(.*?)</tr>")
                Select (From cell As Match In Regex.Matches(row.Groups(1).Value, "<td[^>]*>(.*?)</td>") Select cell.Groups(1).Value).ToArray()).ToList()
    End Function

    Public Function RedRowCount() As Integer
        Return Regex.Matches(Html, "<tr class=""row[01]"" ><td style=""text-align:center;color: Red;"">").Count
    End Function

    Public Function ImportEnabled() As Boolean
        Return Not Regex.Match(Html, "<input[^>]*name=""btnImport""[^>]*>").Value.Contains("disabled")
    End Function

    Public Function CheckboxShown() As Boolean
        Return Html.Contains("id=""chkDisplayOnlyCanNotImport""")
    End Function
End Class
