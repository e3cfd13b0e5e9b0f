' Drives the served page as a browser does: keeps the session cookie and the form's fields, and posts them back
Public Class Browser
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    Private Const Url As String = "http://127.0.0.1:8080/Report_Checker.aspx"
    Public Html As String
    Public Fields As New Dictionary(Of String, String)

    Shared Sub New()
        Execute(IO.File.ReadAllText("Data.sql"))
    End Sub

    ' Runs the statements on the test database
    Public Shared Sub Execute(ByVal sqlStatement As String)
        Using cnn As New MySql.Data.MySqlClient.MySqlConnection("Server=127.0.0.1;Database=posdb;User Id=pos;Password=pos")
            cnn.Open()
            Call New MySql.Data.MySqlClient.MySqlCommand(sqlStatement, cnn).ExecuteNonQuery()
        End Using
    End Sub

    Public Sub New()
        Load(Client.GetStringAsync(Url).Result)
    End Sub

    ' Posts the form with the changes given as name, value pairs (Nothing unticks a box); target names the control whose event is raised
    Public Sub Post(ByVal target As String, ByVal ParamArray changes() As String)
        Fields("__EVENTTARGET") = target
        For i As Integer = 0 To changes.Length - 1 Step 2
            Fields(changes(i)) = changes(i + 1)
        Next
        Dim posted = Fields.Where(Function(f) f.Value IsNot Nothing)
        Load(Client.PostAsync(Url, New FormUrlEncodedContent(posted)).Result.Content.ReadAsStringAsync().Result)
    End Sub

    Private Sub Load(ByVal page As String)
        Html = page
        Fields.Clear()
        For Each tag As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim name = Attribute(tag.Value, "name"), type = Attribute(tag.Value, "type")
            If tag.Value.Contains("disabled=") OrElse type = "submit" Then Continue For
            If (type = "checkbox" OrElse type = "radio") AndAlso Not tag.Value.Contains("checked=") Then Continue For
            Fields(name) = If(type = "checkbox", "on", Attribute(tag.Value, "value"))
        Next
        For Each list As Match In Regex.Matches(Html, "<select name=""(\w+)""(.*?)</select>", RegexOptions.Singleline)
            Dim selected = Regex.Match(list.Value, "<option selected=""selected"" value=""([^""]*)""")
            If Not selected.Success Then selected = Regex.Match(list.Value, "<option value=""([^""]*)""")
            If selected.Success Then Fields(list.Groups(1).Value) = WebUtility.HtmlDecode(selected.Groups(1).Value)
        Next
    End Sub

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return WebUtility.HtmlDecode(Regex.Match(tag, " " & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    ' The texts of the list's options
    Public Function Options(ByVal name As String) As String()
        Dim list = Regex.Match(Html, "<select name=""" & name & """.*?</select>", RegexOptions.Singleline).Value
        Return Regex.Matches(list, "<option[^>]*>([^<]*)<").Cast(Of Match).Select(Function(m) m.Groups(1).Value.Trim()).ToArray()
    End Function

    ' The grid's rows below its header, less the pager's, each as the texts of its cells
    Public Function Rows() As String()()
        Dim grid = Regex.Match(Html, "<table[^>]*id=""GrShowReport"".*?</table>", RegexOptions.Singleline).Value
        Return Regex.Matches(grid, "<tr[^>]*>(.*?)</tr>", RegexOptions.Singleline).Cast(Of Match).Skip(1).Where(Function(r) Not r.Value.Contains("<table")).
            Select(Function(r) Regex.Matches(r.Value, "<td[^>]*>(.*?)</td>", RegexOptions.Singleline).Cast(Of Match).Select(Function(c) WebUtility.HtmlDecode(c.Groups(1).Value)).ToArray()).
            Where(Function(cells) cells.Length > 0).ToArray()
    End Function
End Class
