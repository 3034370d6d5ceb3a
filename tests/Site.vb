Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Web
Imports Npgsql
Imports Xunit

''' <summary>
''' The settings page as a browser uses it, through nginx on 127.0.0.1:8088 (the README's test
''' command starts the site), and the database behind it.
''' </summary>
Public Class Site
    ''' <summary>
    ''' All requests go to this address, so the site must already be running there.
    ''' </summary>
    Public Const BaseUrl As String = "http://127.0.0.1:8088"
    Public Const PagePath As String = "/FAInterface/ParameterSettings.aspx"

    ''' <summary>
    ''' Found once, when the type is first used, and shared by every path below.
    ''' </summary>
    Public Shared ReadOnly Root As String = FindRoot()
    Private ReadOnly client As HttpClient

    Public Sub New()
        ' Automatic redirects are off so that tests see the 302 Found themselves. The cookie
        ' container keeps the sign-in for every later request from this instance.
        client = New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})
        client.BaseAddress = New Uri(BaseUrl)
    End Sub

    Private Shared Function FindRoot() As String
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binaries' folder until it finds the folder that holds
        ' db/schema.sql.
        While Not File.Exists(Path.Combine(dir, "db", "schema.sql"))
            ' BaseDirectory ends with a separator, and GetDirectoryName("a/b/") returns "a/b", so
            ' the separator is trimmed first to move up one level.
            dir = Path.GetDirectoryName(dir.TrimEnd(Path.DirectorySeparatorChar))
        End While
        Return dir
    End Function

    Public Shared ReadOnly Property LogFile As String
        Get
            Return Path.Combine(Root, "src", "App_Data", "ErrorLog.txt")
        End Get
    End Property

    ''' <summary>The database of web.config's connection string, laid anew with the sample data.</summary>
    Public Shared Sub ResetDatabase()
        ' Dropping the public schema with CASCADE removes every table in it. Then the schema and
        ' sample data are run in the same single command.
        Execute("DROP SCHEMA public CASCADE; CREATE SCHEMA public;" &
                File.ReadAllText(Path.Combine(Root, "db", "schema.sql")) &
                File.ReadAllText(Path.Combine(Root, "stubs", "sample-data.sql")))
    End Sub

    Private Shared Function Connect() As NpgsqlConnection
        ' The connection string comes from the first add element under connectionStrings in the
        ' site's own web.config, so tests and site share one database.
        Dim config = XDocument.Load(Path.Combine(Root, "src", "web.config"))
        Dim con As New NpgsqlConnection(config...<connectionStrings>.<add>.First().@connectionString)
        con.Open()
        Return con
    End Function

    Public Shared Sub Execute(ByVal sql As String)
        Using con = Connect(), cmd As New NpgsqlCommand(sql, con)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Shared Function Scalar(ByVal sql As String) As Object
        Using con = Connect(), cmd As New NpgsqlCommand(sql, con)
            ' Returns the first column of the first row, DBNull for a SQL NULL and Nothing when
            ' there are no rows.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Function [Get](ByVal url As String) As HttpResponseMessage
        ' Blocks on .Result, so every request finishes before the test goes on.
        Return client.GetAsync(url).Result
    End Function

    Public Function Post(ByVal url As String, ByVal fields As Dictionary(Of String, String)) As HttpResponseMessage
        Return client.PostAsync(url, New FormUrlEncodedContent(fields)).Result
    End Function

    Public Shared Function Body(ByVal response As HttpResponseMessage) As String
        Return response.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>Opens the page, signs in where it is sent to sign-in and follows the way back; returns the page.</summary>
    Public Function OpenSignedIn() As String
        Dim response = [Get](PagePath)
        If response.StatusCode = HttpStatusCode.Found Then
            ' The Location header holds the sign-in page with a ReturnUrl back to this page.
            Dim login As String = response.Headers.Location.OriginalString
            ' The sign-in page's own fields are posted back, with the user name and the sign-in
            ' button added.
            Dim fields = FormFields(Body([Get](login)))
            fields("txtUserName") = "tester"
            fields("btnSignIn") = "Sign in"
            response = Post(login, fields)
            ' A successful sign-in redirects back to PagePath, and the session cookie is now in
            ' the container for the next GET.
            Assert.Equal(PagePath, response.Headers.Location.OriginalString)
            response = [Get](PagePath)
        End If
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return Body(response)
    End Function

    ''' <summary>Posts the page's form as the Save button does, with the given fields changed.</summary>
    Public Function Save(ByVal page As String, ByVal changes As Dictionary(Of String, String)) As HttpResponseMessage
        ' Starting from every field the page rendered keeps its hidden inputs in the post, so only
        ' the named changes differ from what a browser would send.
        Dim fields = FormFields(page)
        For Each change In changes
            If change.Value Is Nothing Then fields.Remove(change.Key) Else fields(change.Key) = change.Value
        Next
        ' __EVENTTARGET names the control that raises the postback, so the page handles the post
        ' as a click on btnSettingSave.
        fields("__EVENTTARGET") = "btnSettingSave"
        Return Post(PagePath, fields)
    End Function

    ''' <summary>The fields that a browser posts from the page's form.</summary>
    Public Shared Function FormFields(ByVal html As String) As Dictionary(Of String, String)
        Dim fields As New Dictionary(Of String, String)
        ' Attributes are found only when written with a leading space and double quotes, as
        ' Attribute requires.
        For Each input As Match In Regex.Matches(html, "<input [^>]*>")
            Dim name = Attribute(input.Value, "name")
            Dim type = Attribute(input.Value, "type")
            ' Buttons are skipped because a browser posts only the one it was clicked with, and
            ' Save sets that through __EVENTTARGET.
            If name Is Nothing OrElse type = "submit" OrElse type = "button" Then Continue For
            If type = "checkbox" Then
                ' A checkbox is posted only when checked, with a browser's default value "on".
                If input.Value.Contains("checked=""checked""") Then fields(name) = "on"
            Else
                ' An input without a value attribute posts an empty string.
                fields(name) = If(Attribute(input.Value, "value"), "")
            End If
        Next
        ' A list is matched only when name is the first attribute of its select tag; its value is
        ' then taken from SelectedValue.
        For Each sel As Match In Regex.Matches(html, "<select name=""([^""]*)"".*?</select>", RegexOptions.Singleline)
            fields(sel.Groups(1).Value) = SelectedValue(html, sel.Groups(1).Value)
        Next
        Return fields
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim m = Regex.Match(tag, " " & name & "=""([^""]*)""")
        ' HtmlDecode turns entities such as &amp; back into the characters a browser would post.
        Return If(m.Success, HttpUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The options of a list, as (value, text).</summary>
    Public Shared Function Options(ByVal html As String, ByVal name As String) As List(Of Tuple(Of String, String))
        ' The lazy .*? with Singleline stops at the first </select>, so only this list's options
        ' are read. A missing list fails the test.
        Dim sel = Regex.Match(html, "<select name=""" & name & """.*?</select>", RegexOptions.Singleline)
        Assert.True(sel.Success, "no list " & name)
        ' Options are read only when value is their last attribute; texts are HTML-decoded, values
        ' are not.
        Return (From m As Match In Regex.Matches(sel.Value, "<option[^>]* value=""([^""]*)"">([^<]*)</option>")
                Select Tuple.Create(m.Groups(1).Value, HttpUtility.HtmlDecode(m.Groups(2).Value))).ToList()
    End Function

    ''' <summary>The value that a list posts: its selected option, else its first.</summary>
    Public Shared Function SelectedValue(ByVal html As String, ByVal name As String) As String
        Dim sel = Regex.Match(html, "<select name=""" & name & """.*?</select>", RegexOptions.Singleline)
        ' A selected option is recognized only when selected comes before value. Otherwise the
        ' first option is used, as a browser posts a single list with nothing marked.
        Dim selected = Regex.Match(sel.Value, "<option selected=""selected"" value=""([^""]*)""")
        Return If(selected.Success, selected.Groups(1).Value, Options(html, name)(0).Item1)
    End Function

    Public Shared Function IsChecked(ByVal html As String, ByVal id As String) As Boolean
        ' Looks the box up by id, not name; when no tag matches, Value is empty and the result is
        ' False.
        Return Regex.Match(html, "<input [^>]*id=""" & id & """[^>]*>").Value.Contains("checked=""checked""")
    End Function

    ''' <summary>The label cell of the table row that holds the named field, or Nothing where the row has none.</summary>
    Public Shared Function RowLabel(ByVal html As String, ByVal fieldName As String) As String
        ' Takes the text from the last <tr> before the field's name up to that name, which is the
        ' start of the row holding the field. A label after the field in the same row is not seen.
        Dim row = Regex.Match(html, "<tr>((?:(?!<tr>).)*?name=""" & fieldName & """)", RegexOptions.Singleline)
        Assert.True(row.Success, "no row " & fieldName)
        Dim label = Regex.Match(row.Groups(1).Value, "<label[^>]*>([^<]*)</label>")
        ' Only the first label in that text is read, trimmed of the whitespace around it.
        Return If(label.Success, label.Groups(1).Value.Trim(), Nothing)
    End Function
End Class
