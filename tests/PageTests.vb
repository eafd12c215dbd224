Imports Cylaza.Sysatro.CAS.Core
Imports System.IO
Imports System.Net
Imports Xunit

''' <summary>
''' The page's jobs, through the running site, checked in its answers and in PostgreSQL.
''' </summary>
Public Class PageTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test seeds its own keyed doctors, types,
    ''' templates and favourites and sees no other test's rows.
    ''' </summary>
    Private ReadOnly _seed As New Seeded()

    Private Function SignedIn() As PageClient
        ' Signs in as user U1 with doctor A. Open then loads the page and keeps its hidden state
        ' for the async posts that follow.
        Dim client As PageClient = New PageClient().SignIn("U1", _seed.DoctorA)
        client.Open()
        Return client
    End Function

    Private Function ShowFields(ByVal mode As String, ByVal type As String) As Dictionary(Of String, String)
        ' Doctor A is chosen through hidDoctor. The mode goes in rbnmapingtype: "S" lists single
        ' templates, "G" lists groups. The type code goes in both hidtemplatetype and hdnttncode.
        Return New Dictionary(Of String, String) From {{"txtDoctor", "Doctor"}, {"hidDoctor", _seed.DoctorA}, {"rbnmapingtype", mode},
            {"txttemplateType", "Type"}, {"hidtemplatetype", type}, {"hdnttncode", type}}
    End Function

    ''' <summary>
    ''' Shows type T1's single templates, then saves with one posted field set as given.
    ''' </summary>
    Private Function ShowThenSave(ByVal client As PageClient, ByVal field As String, ByVal value As String) As String
        ' The grid is shown first so that the save posts back over its rows. The changed field
        ' then targets one control, e.g. ctl02, the grid's first data row.
        client.Post("btnViewFavourites", ShowFields("S", _seed.T1))
        Dim fields As Dictionary(Of String, String) = ShowFields("S", _seed.T1)
        fields(field) = value
        Return client.Post("btSave", fields, "Save Favourites [Alt+S]")
    End Function

    <Fact>
    Public Sub OpenSignedInShowsDoctorAndEmptyGrid_OtherwiseSendsToSignIn()
        Dim client As PageClient = SignedIn()
        Assert.Contains(">Doctor wise Template</label>", client.Html)
        Assert.Contains("value=""" & _seed.ShownName("a") & """", client.Html)
        Assert.Contains("id=""hidDoctor"" type=""hidden"" value=""" & _seed.DoctorA & """", client.Html)
        Assert.Contains(">Template Name</th>", client.Html)
        Assert.Empty(client.GridRows())

        ' A client with no sign-in gets a 302 to /Login.aspx instead of the page.
        Dim response As Net.Http.HttpResponseMessage = New PageClient().Open()
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/Login.aspx", response.Headers.Location.ToString())
    End Sub

    <Fact>
    Public Sub ShowListsTemplatesOrGroupsTickedWhereFavourite()
        Dim client As PageClient = SignedIn()
        client.Post("btnViewFavourites", ShowFields("S", _seed.T1))
        ' Only T1's single templates are listed, by name. Gamma (T2) and Grp (a group) are absent,
        ' and only Beta is ticked as A's favourite.
        Assert.Equal(New Dictionary(Of String, Boolean) From {{"Alpha", False}, {"Beta", True}}, client.GridRows())
        client.Post("btnViewFavourites", ShowFields("G", _seed.T1))
        Assert.Equal(New Dictionary(Of String, Boolean) From {{"Grp", True}}, client.GridRows())

        Dim noType As Dictionary(Of String, String) = ShowFields("S", "")
        Assert.Contains("ShowError('Warning','Select template type');", client.Post("btnViewFavourites", noType))
        noType("hidDoctor") = ""
        ' With both codes empty the doctor warning comes back, not the type warning, so the doctor
        ' is checked before the type.
        Assert.Contains("ShowError('Warning','Select a valid doctor');", client.Post("btnViewFavourites", noType))
    End Sub

    <Fact>
    Public Sub SaveStoresTicksAndShowsThemAgain()
        Dim client As PageClient = SignedIn()
        ' Only Alpha's box (first row) is posted as ticked. Beta's box is left out of the post, so
        ' it counts as unticked.
        Dim answer As String = ShowThenSave(client, "grdtemplate$ctl02$chkMark", "on")

        Assert.Contains("ShowSuccess();", answer)
        Assert.Equal(New Dictionary(Of String, Boolean) From {{"Alpha", True}, {"Beta", False}}, client.GridRows())
        ' Alpha is added and Beta removed. Gamma (T2) and Grp (a group) lie outside what was
        ' shown, so they are kept.
        Assert.Equal({"G:" & _seed.Grp & ":" & _seed.T1, "T:" & _seed.Alpha & ":" & _seed.T1, "T:" & _seed.Gamma & ":" & _seed.T2}, _seed.Favourites(_seed.DoctorA))
        ' The new favourite records the signed-in user, U1, as us_code.
        Assert.Equal(1, SqlHelper.GetDataTable("SELECT 1 FROM doctor_favourites WHERE tmn_slno = @t AND us_code = 'U1'", "t", _seed.Alpha).Rows.Count)
    End Sub

    <Fact>
    Public Sub CopyOpensCopyPanelAndClearsGridDoctorAndType()
        Dim client As PageClient = SignedIn()
        client.Post("btnViewFavourites", ShowFields("S", _seed.T1))
        Dim answer As String = client.Post("btCopy", ShowFields("S", _seed.T1), "Copy Doctor Favourite")
        Assert.Contains("id=""txtCopyDocFrom""", answer)
        ' The copy answer clears both type fields in the browser and empties the grid.
        Assert.Contains("$('#txttemplateType,#hidtemplatetype').val('');", answer)
        Assert.Empty(client.GridRows())
    End Sub

    <Fact>
    Public Sub TransferCopiesEveryFavouriteUnderItsOwnType()
        Dim client As PageClient = SignedIn()
        client.Post("btCopy", ShowFields("S", ""), "Copy Doctor Favourite")
        Dim fields As New Dictionary(Of String, String) From {{"txtCopyDocFrom", "A"}, {"hidCopyDocFrom", _seed.DoctorA}, {"txtCopyDocTo", "B"}, {"hidCopyDocTo", ""}}
        ' The text box says "B", but the empty hidden code is what counts, so the doctor warning
        ' comes back.
        Assert.Contains("ShowError('Warning','Select a valid doctor');", client.Post("btTrnsfer", fields, "Transfer Favourites"))

        fields("hidCopyDocTo") = _seed.DoctorB
        Assert.Contains("ShowSuccess();", client.Post("btTrnsfer", fields, "Transfer Favourites"))
        ' COPY drops the page's type, so each copy keeps its own: Gamma under T2, Beta and Grp
        ' under T1. B's list then equals A's exactly.
        Assert.Equal(_seed.Favourites(_seed.DoctorA), _seed.Favourites(_seed.DoctorB))
    End Sub

    <Fact>
    Public Sub ClearEmptiesGridAndClosesCopyPanel()
        Dim client As PageClient = SignedIn()
        client.Post("btnViewFavourites", ShowFields("S", _seed.T1))
        client.Post("btCopy", ShowFields("S", _seed.T1), "Copy Doctor Favourite")
        ' Clear is posted as the event target, not as a button click.
        Dim answer As String = client.Post("btnCancel", ShowFields("S", _seed.T1))
        Assert.DoesNotContain("txtCopyDocFrom", answer)
        Assert.Contains("$('#divCopy').hide();", answer)
        Assert.Empty(client.GridRows())
    End Sub

    <Fact>
    Public Sub FailureInHandlerIsLoggedAndReported()
        ' A non-numeric hidden template code makes the save fail. The seed key makes the logged
        ' text unique to this run.
        Dim answer As String = ShowThenSave(SignedIn(), "grdtemplate$ctl02$hidtempcode", "not-a-number" & _seed.Key)
        Assert.Contains("ShowError('Error','Failed to Save Doctor Mapping.');", answer)
        ' Reads every file in the folder that LOG_FOLDER names, which must be the folder the site
        ' writes its error log to.
        Dim log As String = String.Join("", Directory.GetFiles(Environment.GetEnvironmentVariable("LOG_FOLDER")).Select(AddressOf File.ReadAllText))
        Assert.Matches("\d{4}-\d\d-\d\d \d\d:\d\d:\d\d Method : SaveMapping , Exception: .*not-a-number" & _seed.Key, log)
    End Sub

    <Fact>
    Public Sub LookupOffersDoctorsAndTypesMatchingWhatIsTyped()
        Dim http As New Net.Http.HttpClient()
        Dim lookup As String = PageClient.SiteUrl & "/EMR/DocTemplateLookup.ashx?what="
        ' ILIKE matches only B's name, "DOCTOR <key>B", shown in proper case. With key "ghijklmn"
        ' that reads "Doctor Ghijklmnb".
        Assert.Equal("[{""label"":""" & _seed.ShownName("b") & """,""value"":""" & _seed.DoctorB & """}]", http.GetStringAsync(lookup & "doctor&term=" & _seed.Key & "b").Result)
        ' The key holds only letters g to v, so "<key>2" matches only type T2's name, "Type
        ' <key>2".
        Assert.Equal("[{""label"":""Type " & _seed.T2 & """,""value"":""" & _seed.T2 & """}]", http.GetStringAsync(lookup & "type&term=" & _seed.Key & "2").Result)
    End Sub
End Class
