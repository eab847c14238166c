''' <summary>
''' A nurse's browser on the running site: signs in, opens the page for the sample in-patient
''' and posts its form back as the browser would, keeping the session cookie.
''' </summary>
Public Class PageClient
    Public Const SiteUrl As String = "http://127.0.0.1:8080"
    Public Const PageUrl As String = SiteUrl & "/NS/NSPatientTrackingEntry.aspx?IpNo=IP0001&Pt_No=PT0001"
    Public Shared ReadOnly DateFormat As String = "dd/MM/yyyy hh:mm:ss tt"

    ''' <summary>
    ''' The cookie container keeps the session cookie, so the sign-in done in Open holds for every
    ''' later Post.
    ''' </summary>
    Private ReadOnly _client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    ''' <summary>
    ''' The page address of the last Open, to which every Post is sent.
    ''' </summary>
    Private _pageUrl As String = PageUrl
    Public Property Html As String
    Public Property Status As HttpStatusCode

    Public Shared Function FormatDate(ByVal dDate As DateTime) As String
        Return dDate.ToString(DateFormat, New CultureInfo("en-US"))
    End Function

    Public Function Open(Optional ByVal userCode As String = "nurse1", Optional ByVal ipNo As String = "IP0001") As PageClient
        ' Swaps the sample IP number in the query string; for example, ipNo IP0002 gives
        ' IpNo=IP0002 with the same Pt_No.
        _pageUrl = PageUrl.Replace("IP0001", ipNo)
        Dim response = _client.GetAsync(_pageUrl).Result
        Html = response.Content.ReadAsStringAsync().Result
        ' Without a session, the first GET ends on the sign-in form after redirects. Posting the
        ' user code to that final address signs in and leads back to the page. With userCode
        ' Nothing this step is skipped, and Html holds the sign-in form.
        If userCode IsNot Nothing Then
            Dim form As New FormUrlEncodedContent({New KeyValuePair(Of String, String)("UserCode", userCode)})
            response = _client.PostAsync(response.RequestMessage.RequestUri, form).Result
            Html = response.Content.ReadAsStringAsync().Result
        End If
        ' Status is that of the last response, so a server error on the page itself shows up here.
        Status = response.StatusCode
        Return Me
    End Function

    ''' <summary>
    ''' Posts the form as it stands, with the changes given as name/value pairs (a check box by
    ''' its value: "1" ticks the first location, Nothing unticks), through the named button.
    ''' </summary>
    Public Function Post(ByVal button As String, ParamArray changes() As String) As PageClient
        Dim fields = Me.Fields()
        ' changes is read as pairs: item i is a field name and item i + 1 its value.
        For i = 0 To changes.Length - 1 Step 2
            Dim name = changes(i)
            ' A name equal to the value of a check box in the current HTML is replaced by that
            ' box's field name, so "1" stands for the box whose value is 1. Any other name is used
            ' as given.
            Dim box = Regex.Match(Html, "type=""checkbox"" name=""([^""]+)""[^>]*value=""" & Regex.Escape(name) & """")
            If box.Success Then name = box.Groups(1).Value
            ' A value of Nothing removes the field, as a browser sends nothing for an unticked
            ' box; any other value sets or adds the field.
            If changes(i + 1) Is Nothing Then fields.Remove(name) Else fields(name) = changes(i + 1)
        Next
        ' The pressed button's name and value are added, since Fields leaves every button out and
        ' a browser posts only the one pressed.
        fields(button) = Regex.Match(Html, "name=""" & button & """ value=""([^""]*)""").Groups(1).Value
        ' Html is replaced by the response, so later Fields, Checked and Post calls work on the
        ' page the server returned.
        Html = _client.PostAsync(_pageUrl, New FormUrlEncodedContent(fields)).Result.Content.ReadAsStringAsync().Result
        Return Me
    End Function

    ''' <summary>
    ''' Rebuilds the form data from Html: inputs other than submit and button, only ticked check
    ''' boxes, and text areas with their content decoded. A name seen twice keeps its last value.
    ''' </summary>
    Public Function Fields() As Dictionary(Of String, String)
        Dim result As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim name = Attribute(input.Value, "name")
            Dim type = Attribute(input.Value, "type")
            If type = "submit" OrElse type = "button" Then Continue For
            If type = "checkbox" AndAlso Not input.Value.Contains("checked=""checked""") Then Continue For
            result(name) = Attribute(input.Value, "value")
        Next
        For Each area As Match In Regex.Matches(Html, "<textarea name=""([^""]+)""[^>]*>([^<]*)</textarea>")
            result(area.Groups(1).Value) = Web.HttpUtility.HtmlDecode(area.Groups(2).Value)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns the values of the ticked boxes in page order; for example, {"1", "3"} when the boxes
    ''' with values 1 and 3 are ticked.
    ''' </summary>
    Public Function Checked() As IEnumerable(Of String)
        Return From box As Match In Regex.Matches(Html, "<input [^>]*type=""checkbox""[^>]*>")
               Where box.Value.Contains("checked=""checked""") Select Attribute(box.Value, "value")
    End Function

    ''' <summary>
    ''' Reads one quoted attribute from the tag and HTML-decodes it. A missing attribute gives an
    ''' empty string.
    ''' </summary>
    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Return Web.HttpUtility.HtmlDecode(Regex.Match(tag, "\b" & name & "=""([^""]*)""").Groups(1).Value)
    End Function
End Class

''' <summary>
''' The page's database, on the connection string of the site's web.config.
''' </summary>
Public Module Database
    ''' <summary>
    ''' Read once, from the add element named CAS in the site's web.config, found four folders up
    ''' from the test output folder.
    ''' </summary>
    Private ReadOnly ConnectionString As String = XDocument.Load(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../src/site/web.config")).
        Descendants("add").First(Function(e) e.@name = "CAS").@connectionString

    ''' <summary>
    ''' Runs the SQL text and returns its rows; statements that return no rows give an empty table.
    ''' </summary>
    Public Function Query(ByVal sql As String) As DataTable
        Dim table As New DataTable()
        Using adapter As New NpgsqlDataAdapter(sql, ConnectionString)
            adapter.Fill(table)
        End Using
        Return table
    End Function

    Public Sub ClearEntries()
        ' Removes only the sample in-patient's master rows, leaving other patients' entries in
        ' place.
        Query("DELETE FROM patient_shift_mast WHERE sm_ip_no = 'IP0001'")
    End Sub
End Module
