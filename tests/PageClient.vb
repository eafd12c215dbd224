Imports System.Data
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Cylaza.Sysatro.CAS.Core

''' <summary>
''' Drives the running page as a browser does: the session cookie, the page's hidden state and
''' UpdatePanel1's async postbacks.
''' </summary>
Public Class PageClient
    Public Shared ReadOnly SiteUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8081")
    Public Const PageUrl As String = "/EMR/DocTemplateMapping.aspx"
    Private ReadOnly _http As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = False})
    Private ReadOnly _state As New Dictionary(Of String, String)
    Public Property Html As String

    Public Function SignIn(ByVal userCode As String, ByVal doctorCode As String) As PageClient
        _http.PostAsync(SiteUrl & "/Login.aspx", New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"UserCode", userCode}, {"DoCode", doctorCode}})).Result.Dispose()
        Return Me
    End Function

    Public Function Open() As HttpResponseMessage
        Dim response As HttpResponseMessage = _http.GetAsync(SiteUrl & PageUrl).Result
        Html = response.Content.ReadAsStringAsync().Result
        KeepState()
        Return response
    End Function

    ''' <summary>
    ''' An async postback of UpdatePanel1: with buttonText, a click of the submit button target;
    ''' without, target as __EVENTTARGET.
    ''' </summary>
    Public Function Post(ByVal target As String, ByVal fields As Dictionary(Of String, String), Optional ByVal buttonText As String = Nothing) As String
        Dim form As New Dictionary(Of String, String)(_state)
        form("ScriptManager1") = "UpdatePanel1|" & target
        form("__EVENTTARGET") = If(buttonText Is Nothing, target, "")
        form("__EVENTARGUMENT") = ""
        form("__ASYNCPOST") = "true"
        If buttonText IsNot Nothing Then form(target) = buttonText
        For Each field As KeyValuePair(Of String, String) In fields
            form(field.Key) = field.Value
        Next
        Dim request As New HttpRequestMessage(HttpMethod.Post, SiteUrl & PageUrl) With {.Content = New FormUrlEncodedContent(form)}
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Html = _http.SendAsync(request).Result.Content.ReadAsStringAsync().Result
        KeepState()
        Return Html
    End Function

    Private Sub KeepState()
        For Each name As String In {"__VIEWSTATE", "__VIEWSTATEGENERATOR", "__EVENTVALIDATION"}
            Dim found As Match = Regex.Match(Html, "id=""" & name & """ value=""([^""]*)""|\|hiddenField\|" & name & "\|([^|]*)\|")
            If found.Success Then _state(name) = WebUtility.HtmlDecode(found.Groups(1).Value & found.Groups(2).Value)
        Next
    End Sub

    ''' <summary>
    ''' The grid's rows in the last answer: each template name and whether its box is ticked.
    ''' </summary>
    Public Function GridRows() As Dictionary(Of String, Boolean)
        Dim rows As New Dictionary(Of String, Boolean)
        For Each row As Match In Regex.Matches(Html, "lbltemplatedesc_\d+"">([^<]*)<.*?(<input name=""[^""]*chkMark""[^>]*>)", RegexOptions.Singleline)
            rows(row.Groups(1).Value) = row.Groups(2).Value.Contains("checked")
        Next
        Return rows
    End Function

End Class

''' <summary>
''' Rows of one test's own: doctors A and B, types T1 and T2, templates Alpha and Beta (T1) and
''' Gamma (T2), group Grp (T1); A's favourites are Beta, Gamma and Grp.
''' </summary>
Public Class Seeded
    Public ReadOnly Key As String = String.Concat(Guid.NewGuid().ToString("N").Substring(0, 8).Select(Function(c) ChrW(AscW("g"c) + Convert.ToInt32(c.ToString(), 16))))
    Public ReadOnly DoctorA As String = Key & "A", DoctorB As String = Key & "B", T1 As String = Key & "1", T2 As String = Key & "2"
    Public ReadOnly Alpha, Beta, Gamma, Grp As Integer

    Public Sub New()
        SqlHelper.GetDataTable("INSERT INTO doctors VALUES (@a, 'DOCTOR ' || @a), (@b, 'DOCTOR ' || @b); INSERT INTO template_types VALUES (@t1, 'Type ' || @t1), (@t2, 'Type ' || @t2)",
                               "a", DoctorA, "b", DoctorB, "t1", T1, "t2", T2)
        Alpha = Template("Alpha", T1) : Beta = Template("Beta", T1) : Gamma = Template("Gamma", T2)
        Grp = SqlHelper.GetDataTable("INSERT INTO template_groups (tgn_name, ttn_code) VALUES ('Grp', @t) RETURNING tgn_slno", "t", T1).Rows(0)(0)
        SqlHelper.GetDataTable("INSERT INTO doctor_favourites (docode, tmn_slno, ttn_code) VALUES (@a, @beta, @t1), (@a, @gamma, @t2); INSERT INTO doctor_favourites (docode, tgn_slno, ttn_code) VALUES (@a, @grp, @t1)",
                               "a", DoctorA, "beta", Beta, "gamma", Gamma, "grp", Grp, "t1", T1, "t2", T2)
    End Sub

    ''' <summary>
    ''' How the page shows the name of doctor A ("a") or B ("b"): in proper case.
    ''' </summary>
    Public Function ShownName(ByVal letter As String) As String
        Return "Doctor " & UCase(Key(0)) & Key.Substring(1) & letter
    End Function

    Private Function Template(ByVal name As String, ByVal type As String) As Integer
        Return SqlHelper.GetDataTable("INSERT INTO templates (tmn_name, ttn_code) VALUES (@n, @t) RETURNING tmn_slno", "n", name, "t", type).Rows(0)(0)
    End Function

    ''' <summary>
    ''' A doctor's favourites as "T:templateno:type" or "G:groupno:type", sorted.
    ''' </summary>
    Public Function Favourites(ByVal doctor As String) As String()
        Dim rows As DataTable = SqlHelper.GetDataTable("SELECT CASE WHEN tmn_slno IS NULL THEN 'G:' || tgn_slno ELSE 'T:' || tmn_slno END || ':' || ttn_code FROM doctor_favourites WHERE docode = @d ORDER BY 1", "d", doctor)
        Return rows.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
    End Function
End Class
