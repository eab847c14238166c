''' <summary>
''' The page's jobs through the running site (./site.sh start): open it for an in-patient, mark
''' the patient out, change the pending entry, mark the patient in, look at the earlier entries
''' and clear the form.
''' </summary>
<TestFixture>
Public Class PatientTrackingEntryTests
    ''' <summary>
    ''' Today at 09:30, a time with no fractional seconds, so it survives the round trip through the
    ''' page's second-precision date format unchanged.
    ''' </summary>
    Private ReadOnly OutDate As DateTime = DateTime.Today.AddHours(9).AddMinutes(30)

    <SetUp>
    Public Sub ClearEntries()
        Database.ClearEntries()
    End Sub

    Private Function MarkOut(ByVal page As PageClient, ByVal reason As String, ParamArray locations() As String) As PageClient
        ' Builds the name/value pairs for Post. Each location is its box value given twice, so
        ' Post maps it to the box's field name and ticks it.
        Dim changes As New List(Of String) From {"txtDateTimePatientOut", PageClient.FormatDate(OutDate), "txtReasonOut", reason}
        For Each location In locations
            changes.AddRange({location, location})
        Next
        Return page.Post("btSave", changes.ToArray())
    End Function

    Private Function Entries() As DataTable
        ' Lists the IP's entries with their location serial numbers joined in sd_cnt order, e.g.
        ' "1,3", so a test can compare both the stored locations and their order as one string.
        Return Database.Query("SELECT m.*, (SELECT string_agg(sln_slno::text, ',' ORDER BY sd_cnt) FROM patient_shift_detl d WHERE d.sm_slno = m.sm_slno) AS locations " &
                              "FROM patient_shift_mast m WHERE sm_ip_no = 'IP0001' ORDER BY sm_slno")
    End Function

    <Test>
    Public Sub OpenPage_AfterSignIn_ShowsPatientLocationsAndNow()
        Dim page = New PageClient().Open()
        ' Checks the header labels the page fills from the in-patient row and the query string.
        StringAssert.Contains(">PT0001</div>", page.Html)
        StringAssert.Contains(">Asha Menon,    <span>F/ 34Y 2M </span></div>", page.Html)
        StringAssert.Contains(">Dr. Ravi Kumar</div>", page.Html)
        StringAssert.Contains(">IP0001</div>", page.Html)
        StringAssert.Contains(">10/12/2026 09:15:00 AM</div>", page.Html)
        For Each label In {"NS 2 - General Ward", "General", "Room 204", "B-12"}
            StringAssert.Contains(">" & label & "</div>", page.Html)
        Next
        ' Every location appears as a check box followed by its label.
        For Each location In {"Radiology", "Laboratory", "Operation Theatre", "Physiotherapy"}
            StringAssert.IsMatch("type=""checkbox""[^>]*/><label [^>]*>" & location & "</label>", page.Html)
        Next
        Dim fields = page.Fields()
        ' The out field opens at the current time, to within a minute, and the in field starts
        ' with the same text.
        Dim now = DateTime.ParseExact(fields("txtDateTimePatientOut"), PageClient.DateFormat, New CultureInfo("en-US"))
        Assert.That(now, [Is].EqualTo(DateTime.Now).Within(TimeSpan.FromMinutes(1)))
        Assert.That(fields("txtDateTimePatientIn"), [Is].EqualTo(fields("txtDateTimePatientOut")))
    End Sub

    <Test>
    Public Sub OpenPage_WithoutSession_SendsToSignIn()
        ' Without signing in, the response must be the sign-in form, with none of the page's own
        ' labels.
        Dim page = New PageClient().Open(userCode:=Nothing)
        StringAssert.Contains("name=""UserCode""", page.Html)
        StringAssert.DoesNotContain("divLbl_pId", page.Html)
    End Sub

    <Test>
    Public Sub OpenPage_NameWithMarkupAndAgePartlyUnknown_ShowsNameAsTextAndTheRest()
        ' This patient's name holds markup and the year and day ages are null. The page must
        ' encode the name and leave the null parts out of the age, giving "M/ 3M".
        Database.Query("DELETE FROM in_patient WHERE ip_no = 'IP0002'; INSERT INTO in_patient VALUES ('IP0002', 'Baby <Twin 1>', 'M', NULL, 3, NULL, " &
                       "'2026-12-12 10:00', 'NS 1 - Nursery', 'Neonatal', NULL, 'C-3', 'BED003', 'DOC02', 'Mary Joseph')")
        Try
            Dim page = New PageClient().Open(ipNo:="IP0002")
            StringAssert.Contains(">Baby &lt;Twin 1&gt;,    <span>M/ 3M </span></div>", page.Html)
            StringAssert.Contains(">Dr. Mary Joseph</div>", page.Html)
            Assert.That(page.Fields()("hdnBedCode"), [Is].EqualTo("BED003"))
        Finally
            Database.Query("DELETE FROM in_patient WHERE ip_no = 'IP0002'")
        End Try
    End Sub

    <Test>
    Public Sub OpenPage_ForUnknownPatient_FailsInsteadOfOfferingAnEmptyForm()
        ' An IP number with no in-patient row must end in a server error, and the response must
        ' have no save button.
        Dim page = New PageClient().Open(ipNo:="IP9999")
        Assert.That(page.Status, [Is].EqualTo(HttpStatusCode.InternalServerError))
        StringAssert.DoesNotContain("btSave", page.Html)
    End Sub

    <Test>
    Public Sub MarkOut_StoresPendingEntryWithLocations()
        ' Marks the patient out with locations 1 and 3. The stored row must be pending, with the
        ' signed-in user and the patient's bed and doctor, and the page must come back filled from
        ' that entry.
        Dim page = MarkOut(New PageClient().Open(), "X-ray", "1", "3")
        StringAssert.Contains("Data Saved Patient Out", page.Html)
        StringAssert.Contains("The patient is out, Mark  &quot;PATIENT IN&quot; to set new entry", page.Html)
        Dim entries = Me.Entries()
        Assert.That(entries.Rows.Count, [Is].EqualTo(1))
        Dim entry = entries.Rows(0)
        Assert.That(entry("sm_in_out_status"), [Is].EqualTo("P"))
        Assert.That(entry("sm_user_code"), [Is].EqualTo("nurse1"))
        Assert.That(entry("sm_bed_code"), [Is].EqualTo("BED012"))
        Assert.That(entry("sm_doc_code"), [Is].EqualTo("DOC07"))
        Assert.That(entry("sm_out_date"), [Is].EqualTo(OutDate))
        Assert.That(entry("sm_out_reason"), [Is].EqualTo("X-ray"))
        Assert.That(entry("locations"), [Is].EqualTo("1,3"))
        Dim fields = page.Fields()
        Assert.That(fields("txtReasonOut"), [Is].EqualTo("X-ray"))
        Assert.That(fields("txtDateTimePatientOut"), [Is].EqualTo(PageClient.FormatDate(OutDate)))
        ' The hidden serial number must hold the new entry's key, which later saves use to update
        ' or close the entry.
        Assert.That(fields("hdnSMSlNo"), [Is].EqualTo(entry("sm_slno").ToString()))
        Assert.That(page.Checked(), [Is].EqualTo({"1", "3"}))
    End Sub

    ''' <summary>
    ''' Each case starts from a valid form and overrides one field: a blank date, a blank reason,
    ''' location 1 unticked, or a date outside the page format.
    ''' </summary>
    <TestCase("txtDateTimePatientOut", "", "Please Add Patient Out Date Time")>
    <TestCase("txtReasonOut", "", "Please Add Reason")>
    <TestCase("1", Nothing, "Please Select a location")>
    <TestCase("txtDateTimePatientOut", "2026-12-14 09:30", "Invalid Date Format")>
    Public Sub MarkOut_WithFieldMissingOrMalformed_WarnsAndStoresNothing(ByVal field As String, ByVal value As String, ByVal warning As String)
        Dim page = New PageClient().Open()
        ' The pairs are applied in order, so the case's field and value, coming last, override the
        ' valid value set before them.
        page.Post("btSave", "txtDateTimePatientOut", PageClient.FormatDate(OutDate), "txtReasonOut", "X-ray", "1", "1", field, value)
        StringAssert.Contains("ShowError('Warning','" & warning & "')", page.Html)
        Assert.That(Entries().Rows.Count, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub MarkOut_WhenDatabaseRefuses_WarnsErrorWhileSave()
        ' The reason is long enough that the database refuses the insert. The transaction rolls
        ' back, the page warns, and the method name goes into the log file.
        Dim page = MarkOut(New PageClient().Open(), New String("r"c, 451), "1")
        StringAssert.Contains("ShowError('Warning','Error While Save')", page.Html)
        Assert.That(Entries().Rows.Count, [Is].EqualTo(0))
        StringAssert.Contains("SavePatientShiftOut", IO.File.ReadAllText(IO.Path.Combine(TestContext.CurrentContext.TestDirectory, "../../../../build/log/App.log")))
    End Sub

    <Test>
    Public Sub SaveAgainWhileOut_UpdatesThePendingEntry()
        Dim page = MarkOut(New PageClient().Open(), "X-ray", "1", "3")
        ' Saving while out updates the pending entry. Unticking 1 and 3 and ticking 2 must leave
        ' only location 2 stored, with the new date and reason and no second row.
        page.Post("btSave", "txtDateTimePatientOut", PageClient.FormatDate(OutDate.AddMinutes(5)), "txtReasonOut", "Scan", "1", Nothing, "3", Nothing, "2", "2")
        StringAssert.Contains("Data Updated Patient Out", page.Html)
        Dim entries = Me.Entries()
        Assert.That(entries.Rows.Count, [Is].EqualTo(1))
        Assert.That(entries.Rows(0)("sm_out_date"), [Is].EqualTo(OutDate.AddMinutes(5)))
        Assert.That(entries.Rows(0)("sm_out_reason"), [Is].EqualTo("Scan"))
        Assert.That(entries.Rows(0)("locations"), [Is].EqualTo("2"))
        Assert.That(page.Checked(), [Is].EqualTo({"2"}))
    End Sub

    <Test>
    Public Sub MarkIn_ClosesThePendingEntry()
        Dim page = MarkOut(New PageClient().Open(), "X-ray", "1")
        page.Post("btSave", "hdnPatInOut", "I", "txtDateTimePatientIn", PageClient.FormatDate(OutDate.AddHours(1)), "txtReasonIn", "Back from X-ray, patient's fine")
        StringAssert.Contains("Data Saved Patient IN", page.Html)
        Dim entry = Entries().Rows(0)
        Assert.That(entry("sm_in_out_status"), [Is].EqualTo("A"))
        Assert.That(entry("sm_in_date"), [Is].EqualTo(OutDate.AddHours(1)))
        Assert.That(entry("sm_in_reason"), [Is].EqualTo("Back from X-ray, patient's fine"))
        ' After the entry is closed, the serial number is cleared and the mode returns to O, ready
        ' for a new out entry.
        Assert.That(page.Fields()("hdnSMSlNo"), [Is].Empty)
        Assert.That(page.Fields()("hdnPatInOut"), [Is].EqualTo("O"))
    End Sub

    <Test>
    Public Sub MarkIn_BeforeOutDate_WarnsAndStoresNothing()
        Dim page = MarkOut(New PageClient().Open(), "X-ray", "1")
        ' An in time one minute before the out time is refused. The page reopens the in panel by
        ' script, and the entry stays pending.
        page.Post("btSave", "hdnPatInOut", "I", "txtDateTimePatientIn", PageClient.FormatDate(OutDate.AddMinutes(-1)), "txtReasonIn", "Back")
        StringAssert.Contains("ShowError('Warning','Patient In Date/Time Cannot be less then Patient Out Date/Time')", page.Html)
        StringAssert.Contains("$('#hrefIn').click();", page.Html)
        Assert.That(Entries().Rows(0)("sm_in_out_status"), [Is].EqualTo("P"))
    End Sub

    <Test>
    Public Sub MarkIn_WithNoPendingEntry_WarnsAlreadyIn()
        Dim page = New PageClient().Open()
        ' With no pending entry the in path has nothing to close, so it warns and writes no row.
        page.Post("btSave", "hdnPatInOut", "I", "txtReasonIn", "Back")
        StringAssert.Contains("ShowError('Warning','Patient is already In')", page.Html)
        Assert.That(Entries().Rows.Count, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub PreviousEntries_ListEveryEntryWithItsStatus()
        ' Makes two entries: a closed one whose reason holds an ampersand and quotes, then one
        ' left pending.
        Dim page = MarkOut(New PageClient().Open(), "X-ray & ""scan""", "1")
        page.Post("btSave", "hdnPatInOut", "I", "txtDateTimePatientIn", PageClient.FormatDate(OutDate.AddHours(1)), "txtReasonIn", "Back")
        MarkOut(page, "Physiotherapy", "4")
        ' The groups capture one list row's cells in order: number, out date, out reason, status
        ' icon and in date.
        Dim rows = Regex.Matches(page.Html, "<tr>\s*<td style=""width:3%;"">\s*(\d+)\s*</td>\s*<td[^>]*>\s*([^<]*?)\s*</td>\s*<td[^>]*>\s*([^<]*?)\s*</td>\s*<td[^>]*>\s*(<img[^>]*>)\s*</td>\s*<td[^>]*>\s*([^<]*?)\s*</td>")
        Assert.That(rows.Count, [Is].EqualTo(2))
        Assert.That(rows(0).Groups(1).Value, [Is].EqualTo("1"))
        Assert.That(rows(0).Groups(2).Value, [Is].Not.Empty)
        ' The reason must come back HTML-encoded.
        Assert.That(rows(0).Groups(3).Value, [Is].EqualTo("X-ray &amp; &quot;scan&quot;"))
        StringAssert.Contains("title='Approved'", rows(0).Groups(4).Value)
        Assert.That(rows(0).Groups(5).Value, [Is].Not.Empty)
        Assert.That(rows(1).Groups(1).Value, [Is].EqualTo("2"))
        Assert.That(rows(1).Groups(3).Value, [Is].EqualTo("Physiotherapy"))
        StringAssert.Contains("title='Pending'", rows(1).Groups(4).Value)
        ' The pending entry has no in date yet, so its last cell is empty.
        Assert.That(rows(1).Groups(5).Value, [Is].Empty)
    End Sub

    <Test>
    Public Sub Clear_WhileOut_RefillsTheFormFromThePendingEntry()
        Dim page = MarkOut(New PageClient().Open(), "X-ray", "1")
        ' Clearing while out drops the unsaved changes and refills the form from the pending
        ' entry.
        page.Post("btnClearBack", "txtReasonOut", "typed but not saved", "1", Nothing, "2", "2")
        Assert.That(page.Fields()("txtReasonOut"), [Is].EqualTo("X-ray"))
        Assert.That(page.Checked(), Has.Member("1"))
    End Sub

    <Test>
    Public Sub Clear_WhileIn_ResetsTheForm()
        Dim page = New PageClient().Open()
        ' Clearing while in resets the reason, the mode and the ticks, whatever was posted, and
        ' sets the out time back to now.
        page.Post("btnClearBack", "txtReasonOut", "typed", "txtDateTimePatientOut", PageClient.FormatDate(OutDate), "hdnPatInOut", "I", "2", "2")
        Dim fields = page.Fields()
        Assert.That(fields("txtReasonOut"), [Is].Empty)
        Assert.That(fields("hdnPatInOut"), [Is].EqualTo("O"))
        Assert.That(DateTime.ParseExact(fields("txtDateTimePatientOut"), PageClient.DateFormat, New CultureInfo("en-US")), [Is].EqualTo(DateTime.Now).Within(TimeSpan.FromMinutes(1)))
        Assert.That(page.Checked(), [Is].Empty)
        ' While the patient is in, the status message under the form is empty.
        StringAssert.Contains("<div id=""div_patOut"" style=""width: 100%; color: Red;margin-top:5px; text-align: center""></div>", page.Html)
    End Sub
End Class
