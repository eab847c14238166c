Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core

Partial Class NS_NSPatientTrackingEntry
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Shared helper used throughout the page for date formatting and parsing, running client
    ''' script, logging and the session check.
    ''' </summary>
    Private _genFun As New GenFunction

#Region "Fill functions"

    ''' <summary>
    ''' Binds the location checkbox list, showing SlnDesc and keeping SlnSlno as each item's value.
    ''' CheckIfPatientIsOut later ticks items by that value, and SavePage sends the ticked values
    ''' back, so the list must be bound before either runs.
    ''' </summary>
    Public Sub FillShiftLocation()
        Dim _NSPatientTrackingEntryBLL As New NSPatientTrackingEntryBLL()
        ChkBxLstLocation.DataTextField = "SlnDesc"
        ChkBxLstLocation.DataValueField = "SlnSlno"
        ChkBxLstLocation.DataSource = _NSPatientTrackingEntryBLL.GetIPShiftLocation()
        ChkBxLstLocation.DataBind()
    End Sub

    ''' <summary>
    ''' Lists the shift records for the admission held in hdnInpatNo, so LoadInPatientInfo must
    ''' already have filled that field.
    ''' </summary>
    Public Sub FillRepeaterShiftList()
        Dim _NSPatientTrackingEntryBLL As New NSPatientTrackingEntryBLL()
        Dim _NSPatientTrackingEntryDto As New NSPatientTrackingEntryDto()
        _NSPatientTrackingEntryDto.IpNo = hdnInpatNo.Value
        Dim dtPatientTrackingList As DataTable = _NSPatientTrackingEntryBLL.GetDtPatientShiftMast(_NSPatientTrackingEntryDto)
        rptrPatTrackingList.DataSource = dtPatientTrackingList
        rptrPatTrackingList.DataBind()
    End Sub

    ''' <summary>
    ''' An empty message hides and clears divMessage. Any other text is written into a jQuery html()
    ''' call as raw markup, so a single quote in the message would end the script string early. With
    ''' bAutoHide, the message fades out after six seconds.
    ''' </summary>
    Private Sub ShowMessage(ByVal sMessage As String, Optional ByVal bAutoHide As Boolean = True)
        Dim sScript As String
        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            sScript = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"
            If bAutoHide Then
                sScript = sScript & "$('#divMessage').delay(6000).fadeOut('slow');"
            End If
        End If
        ' The script key joins the current time to the second with a random number. Two messages
        ' in one request then get different keys, because a block registered under an existing
        ' type and key is skipped.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(500)), sScript, True)
    End Sub

#End Region

#Region "Reset"

    ''' <summary>
    ''' Sets the form back to a new Out entry: the in and out times become now, both reasons are
    ''' cleared, the mode becomes "O", and hdnSMSlNo is emptied so nothing is tied to an existing
    ''' shift record.
    ''' </summary>
    Public Sub ResetPage()
        LoadInPatientInfo()
        FillShiftLocation()
        FillRepeaterShiftList()
        txtDateTimePatientIn.Value = _genFun.GetDateString(DateTime.Now, "dd/MM/yyyy hh:mm:ss tt")
        txtDateTimePatientOut.Value = _genFun.GetDateString(DateTime.Now, "dd/MM/yyyy hh:mm:ss tt")
        txtReasonIn.Value = ""
        txtReasonOut.Value = ""
        ' validatePage and SavePage both branch on this value: "O" records an out entry and "I"
        ' records an in entry.
        hdnPatInOut.Value = "O"
        hdnSMSlNo.Value = ""
    End Sub

#End Region

#Region "LoadInPatientInfo"

    ''' <summary>
    ''' Fills the patient header from the first row that GetInPatientInfo returns for the IpNo query
    ''' value. It also stores the admission number, bed code and doctor code in hidden fields that
    ''' later queries and saves read. Any exception is logged with the method name and raw URL, then
    ''' rethrown.
    ''' </summary>
    Private Sub LoadInPatientInfo()
        Try
            Dim _InPatientBLL As New InPatientBLL()
            ' If the IpNo query value is absent, calling ToString on Nothing throws. An empty
            ' result table makes Rows(0) throw. Both cases reach the Catch below.
            Dim dtInPatientInfo As DataTable = _InPatientBLL.GetInPatientInfo(Request.QueryString("IpNo").ToString())
            divLbl_pId.InnerText = Request.QueryString("Pt_No").ToString()
            divLbl_IpNo.InnerText = Request.QueryString("IpNo").ToString()
            hdnInpatNo.Value = Request.QueryString("IpNo").ToString()
            divLbl_AdmitDate.InnerText = _genFun.GetDateString(CDate(dtInPatientInfo.Rows(0)("AdmitDate")), "dd/MM/yyyy hh:mm:ss tt")
            Dim sPatientAge As String = "<span>"
            sPatientAge = sPatientAge & HttpUtility.HtmlEncode(Convert.ToString(dtInPatientInfo.Rows(0)("Gender"))) + "/ "
            ' Each age part is added only when it is not null and is above zero. For example, with
            ' Gender "M", YearAge 0, MonthAge 3 and DayAge 12, the result is "<span>M/ 3M
            ' 12D</span>".
            If Not IsDBNull(dtInPatientInfo.Rows(0)("YearAge")) AndAlso dtInPatientInfo.Rows(0)("YearAge") > 0 Then
                sPatientAge = sPatientAge & dtInPatientInfo.Rows(0)("YearAge").ToString() & "Y "
            End If
            If Not IsDBNull(dtInPatientInfo.Rows(0)("MonthAge")) AndAlso dtInPatientInfo.Rows(0)("MonthAge") > 0 Then
                sPatientAge = sPatientAge & dtInPatientInfo.Rows(0)("MonthAge").ToString() & "M "
            End If
            If Not IsDBNull(dtInPatientInfo.Rows(0)("DayAge")) AndAlso dtInPatientInfo.Rows(0)("DayAge") > 0 Then
                sPatientAge = sPatientAge & dtInPatientInfo.Rows(0)("DayAge").ToString() & "D"
            End If
            sPatientAge = sPatientAge & "</span>"
            If Not IsDBNull(dtInPatientInfo.Rows(0)("PatientName")) Then
                divLbl_PatientName.InnerHtml = HttpUtility.HtmlEncode(Convert.ToString(dtInPatientInfo.Rows(0)("PatientName"))) & ",    " & sPatientAge
            Else
                divLbl_PatientName.InnerHtml = ""
            End If
            ' The name is HTML-encoded, but the age span is kept as markup so that it renders as
            ' an element.
            divLbl_PatientName.InnerHtml = HttpUtility.HtmlEncode(Convert.ToString(dtInPatientInfo.Rows(0)("PatientName"))) & ",    " & sPatientAge
            divLbl_NursingStation.InnerText = dtInPatientInfo.Rows(0)("NursingStation")
            divLbl_RoomType.InnerText = dtInPatientInfo.Rows(0)("RoomType")
            If Not IsDBNull(dtInPatientInfo.Rows(0)("RMC_DESC")) Then
                Div_Room.InnerText = dtInPatientInfo.Rows(0)("RMC_DESC")
            Else
                Div_Room.InnerText = ""
            End If
            divLbl_BedNo.InnerText = dtInPatientInfo.Rows(0)("BedNo")
            ' The bed code and doctor code are not shown on the page. They are kept for
            ' CheckIfPatientIsOut and SavePage.
            hdnBedCode.Value = dtInPatientInfo.Rows(0)("BedCode")
            hdnDocNo.Value = dtInPatientInfo.Rows(0)("DoCode")
            div_DoctorName.InnerText = "Dr. " + dtInPatientInfo.Rows(0)("DoctorName")
        Catch ex As Exception
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Throw
        End Try
    End Sub

#End Region

#Region "check if patient is out"
    ''' <summary>
    ''' Asks the business layer whether the admission and bed have a record with status "P", which
    ''' is the status SavePage writes for an out entry. If so, the form is loaded with that record
    ''' so it can be edited, or closed by marking the patient in.
    ''' </summary>
    Public Sub CheckIfPatientIsOut()
        Dim _NSPatientTrackingEntryBLL As New NSPatientTrackingEntryBLL()
        Dim _NSPatientTrackingEntryDto As New NSPatientTrackingEntryDto()
        _NSPatientTrackingEntryDto.IpNo = hdnInpatNo.Value
        _NSPatientTrackingEntryDto.BedCode = hdnBedCode.Value
        _NSPatientTrackingEntryDto = _NSPatientTrackingEntryBLL.CheckPatientIsOut(_NSPatientTrackingEntryDto)
        If _NSPatientTrackingEntryDto.ShiftMastInOutStatus = "P" Then
            ' A non-empty hdnSMSlNo later makes SavePage update this record instead of inserting
            ' one, and lets validatePage accept an In entry.
            hdnSMSlNo.Value = _NSPatientTrackingEntryDto.ShiftMastSlNo
            txtDateTimePatientOut.Value = _genFun.GetDateString(_NSPatientTrackingEntryDto.ShiftMastOutDate, "dd/MM/yyyy hh:mm:ss tt")
            ' The stored out time is also kept in a hidden field in the same pattern, so
            ' validatePage can check that the In time is not earlier than it.
            hdnDateTimePatientOut.Value = _NSPatientTrackingEntryDto.ShiftMastOutDate.ToString("dd/MM/yyyy hh:mm:ss tt")
            txtReasonOut.Value = _NSPatientTrackingEntryDto.ShiftMastOutReason
            ' Ticks each saved location by its value. FindByValue returns Nothing for a value that
            ' is not in the bound list.
            For Each Locationdetl As NSPatShiftPostDetl In _NSPatientTrackingEntryDto.ShiftDetlList
                ChkBxLstLocation.Items.FindByValue(Locationdetl.LocSlNo).Selected = True
            Next
            ' The client-side SelSelectedShiftLoc call is queued in both branches, after any
            ' server-side ticks are set.
            _genFun.RunScript(Me, "SelSelectedShiftLoc();", False)
            div_patOut.InnerText = "The patient is out, Mark  ""PATIENT IN"" to set new entry"
            _genFun.RunScript(Me, "ShowError('Info','The patient is out, Mark ""PATIENT IN"" to set new entry');", False)
        Else
            _genFun.RunScript(Me, "SelSelectedShiftLoc();", False)
            div_patOut.InnerText = ""
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as CheckIfPatientIsOut, but it shows no info popup. When no open out record
    ''' exists, it also clears the form and rebinds the locations, which drops any ticks left from
    ''' the postback.
    ''' </summary>
    Public Sub CheckIfPatientIsOutonBacktoView()
        Dim _NSPatientTrackingEntryBLL As New NSPatientTrackingEntryBLL()
        Dim _NSPatientTrackingEntryDto As New NSPatientTrackingEntryDto()
        _NSPatientTrackingEntryDto.IpNo = hdnInpatNo.Value
        _NSPatientTrackingEntryDto.BedCode = hdnBedCode.Value
        _NSPatientTrackingEntryDto = _NSPatientTrackingEntryBLL.CheckPatientIsOut(_NSPatientTrackingEntryDto)
        If _NSPatientTrackingEntryDto.ShiftMastInOutStatus = "P" Then
            hdnSMSlNo.Value = _NSPatientTrackingEntryDto.ShiftMastSlNo
            txtDateTimePatientOut.Value = _genFun.GetDateString(_NSPatientTrackingEntryDto.ShiftMastOutDate, "dd/MM/yyyy hh:mm:ss tt")
            hdnDateTimePatientOut.Value = _NSPatientTrackingEntryDto.ShiftMastOutDate.ToString("dd/MM/yyyy hh:mm:ss tt")
            txtReasonOut.Value = _NSPatientTrackingEntryDto.ShiftMastOutReason
            For Each Locationdetl As NSPatShiftPostDetl In _NSPatientTrackingEntryDto.ShiftDetlList
                ChkBxLstLocation.Items.FindByValue(Locationdetl.LocSlNo).Selected = True
            Next
            _genFun.RunScript(Me, "SelSelectedShiftLoc();", False)
            div_patOut.InnerText = "The patient is out, Mark  ""PATIENT IN"" to set new entry"
        Else
            _genFun.RunScript(Me, "SelSelectedShiftLoc();", False)
            div_patOut.InnerText = ""
            txtDateTimePatientIn.Value = _genFun.GetDateString(DateTime.Now, "dd/MM/yyyy hh:mm:ss tt")
            txtDateTimePatientOut.Value = _genFun.GetDateString(DateTime.Now, "dd/MM/yyyy hh:mm:ss tt")
            txtReasonIn.Value = ""
            txtReasonOut.Value = ""
            hdnPatInOut.Value = "O"
            hdnSMSlNo.Value = ""
            FillShiftLocation()
        End If
    End Sub
#End Region

#Region "Save & Validate"


    ''' <summary>
    ''' Checks only the fields that the current mode needs. It shows the first problem as a client
    ''' warning and returns False. In mode "I", each failure also clicks hrefIn on the client.
    ''' </summary>
    Public Function validatePage() As Boolean
        If hdnPatInOut.Value = "O" Then
            If String.IsNullOrEmpty(txtDateTimePatientOut.Value) Then
                _genFun.RunScript(Me, "ShowError('Warning','Please Add Patient Out Date Time');", False)
                txtDateTimePatientOut.Focus()
                Return False
            End If
            If String.IsNullOrEmpty(txtReasonOut.Value) Then
                _genFun.RunScript(Me, "ShowError('Warning','Please Add Reason');", False)
                txtReasonOut.Focus()
                Return False
            End If
            ' An out entry needs at least one ticked location.
            Dim bIsSelected As Boolean = False
            For Each Locations As ListItem In ChkBxLstLocation.Items
                If Locations.Selected = True Then
                    bIsSelected = True
                    Exit For
                End If
            Next
            If bIsSelected = False Then
                _genFun.RunScript(Me, "ShowError('Warning','Please Select a location');", False)
                Return False
            End If
            Dim dPatientOut As DateTime
            ' The text must parse in the exact "dd/MM/yyyy hh:mm:ss tt" pattern, the same one
            ' ResetPage writes.
            If Not _genFun.ConvertToDate(txtDateTimePatientOut.Value, dPatientOut, "dd/MM/yyyy hh:mm:ss tt") Then
                _genFun.RunScript(Me, "ShowError('Warning','Invalid Date Format')", False)
                Return False
            End If
        ElseIf hdnPatInOut.Value = "I" Then
            ' An In entry needs the open out record that CheckIfPatientIsOut loaded. Without it
            ' there is nothing to close.
            If String.IsNullOrEmpty(hdnSMSlNo.Value) Then
                _genFun.RunScript(Me, "ShowError('Warning','Patient is already In')", False)
                _genFun.RunScript(Me, "$('#hrefIn').click();", False)
                Return False
            End If
            If String.IsNullOrEmpty(txtDateTimePatientIn.Value) Then
                _genFun.RunScript(Me, "ShowError('Warning','Please Add Patient In Date Time')", False)
                _genFun.RunScript(Me, "$('#hrefIn').click();", False)
                Return False
            End If
            If String.IsNullOrEmpty(txtReasonIn.Value) Then
                _genFun.RunScript(Me, "ShowError('Warning','Please Add Reason')", False)
                _genFun.RunScript(Me, "$('#hrefIn').click();", False)
                Return False
            End If
            Dim dPatientIn As DateTime
            If Not _genFun.ConvertToDate(txtDateTimePatientIn.Value, dPatientIn, "dd/MM/yyyy hh:mm:ss tt") Then
                _genFun.RunScript(Me, "ShowError('Warning','Invalid Date Format')", False)
                _genFun.RunScript(Me, "$('#hrefIn').click();", False)
                Return False
            End If
            Dim dPatientOut As DateTime
            ' The return value is not checked here, because the hidden value was written by
            ' CheckIfPatientIsOut in the same pattern.
            _genFun.ConvertToDate(hdnDateTimePatientOut.Value, dPatientOut, "dd/MM/yyyy hh:mm:ss tt")
            ' Only an In time strictly before the Out time is rejected, so equal times pass.
            If DateTime.Compare(dPatientIn, dPatientOut) < 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Patient In Date/Time Cannot be less then Patient Out Date/Time')", False)
                _genFun.RunScript(Me, "$('#hrefIn').click();", False)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds one DTO from the hidden fields and the session user. It then calls one of three
    ''' business methods: insert Out, update Out, or save In. It returns False if the date will not
    ''' parse or the call fails.
    ''' </summary>
    Public Function SavePage() As Boolean
        Dim _NSPatientTrackingEntryBLL As New NSPatientTrackingEntryBLL()
        Dim _NSPatientTrackingEntryDto As New NSPatientTrackingEntryDto()
        If Not String.IsNullOrEmpty(hdnSMSlNo.Value) Then
            ' Convert.ToInt64 throws if the hidden value is not numeric. Only values set by
            ' CheckIfPatientIsOut are expected here.
            _NSPatientTrackingEntryDto.ShiftMastSlNo = Convert.ToInt64(hdnSMSlNo.Value)
        End If
        _NSPatientTrackingEntryDto.IpNo = hdnInpatNo.Value
        _NSPatientTrackingEntryDto.DocCode = hdnDocNo.Value
        _NSPatientTrackingEntryDto.BedCode = hdnBedCode.Value
        _NSPatientTrackingEntryDto.UserCode = Session("UserCode")

        If hdnPatInOut.Value = "O" Then
            ' Ticked locations get a running count from 1 in list order. For example, if the
            ' second and fifth items are ticked, they are sent with counts 1 and 2.
            Dim iCounter As Integer = 1
            For Each Location As ListItem In ChkBxLstLocation.Items
                If Location.Selected = True Then
                    Dim _NSPatShiftPostDetl = New NSPatShiftPostDetl()
                    _NSPatShiftPostDetl.LocSlNo = Location.Value
                    _NSPatShiftPostDetl.ShiftDetlCnt = iCounter
                    _NSPatientTrackingEntryDto.ShiftDetlList.Add(_NSPatShiftPostDetl)
                    iCounter = iCounter + 1
                End If
            Next
        End If

        If hdnPatInOut.Value = "O" Then
            ' The parsed out time is written straight into the DTO, so a parse failure stops the
            ' save before any data call.
            If Not _genFun.ConvertToDate(txtDateTimePatientOut.Value, _NSPatientTrackingEntryDto.ShiftMastOutDate, "dd/MM/yyyy hh:mm:ss tt") Then
                Return False
            End If
            _NSPatientTrackingEntryDto.ShiftMastOutReason = txtReasonOut.Value
            _NSPatientTrackingEntryDto.ShiftMastOut = "O"c
            _NSPatientTrackingEntryDto.ShiftMastInOutStatus = "P"c
            ' No record number means no open out record, so a new one is inserted. Otherwise the
            ' loaded record is updated with the new time, reason and locations.
            If String.IsNullOrEmpty(hdnSMSlNo.Value) Then
                If _NSPatientTrackingEntryBLL.SavePatientShiftOut(_NSPatientTrackingEntryDto) = True Then
                    ShowMessage("Data Saved Patient Out")
                    Return True
                Else
                    Return False
                End If
            Else
                If _NSPatientTrackingEntryBLL.UpdatePatientShiftOut(_NSPatientTrackingEntryDto) = True Then
                    ShowMessage("Data Updated Patient Out")
                    Return True
                Else
                    Return False
                End If
            End If

        Else
            ' Any mode other than "O" is treated as an In entry here.
            If Not _genFun.ConvertToDate(txtDateTimePatientIn.Value, _NSPatientTrackingEntryDto.ShiftMastInDate, "dd/MM/yyyy hh:mm:ss tt") Then
                Return False
            End If
            ' Status "A" is written for the In entry. The In reason goes in the same
            ' ShiftMastOutReason property that the Out branch uses.
            _NSPatientTrackingEntryDto.ShiftMastInOutStatus = "A"c
            _NSPatientTrackingEntryDto.ShiftMastOutReason = txtReasonIn.Value
            If _NSPatientTrackingEntryBLL.SavePatientShiftIn(_NSPatientTrackingEntryDto) = True Then
                ShowMessage("Data Saved Patient IN")
                _genFun.RunScript(Me, "ShowError('Info','Data saved successfully');", False)
                Return True
            Else
                Return False
            End If
        End If
    End Function

#End Region

#Region "Events"

    ''' <summary>
    ''' The session check and the date-time picker setup run on every request. The data loading runs
    ''' only on the first request, and later postbacks rely on view state.
    ''' </summary>
    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        _genFun.CheckSession()
        _genFun.RunScript(Me, "SetDateTimePicker();", False)
        If Not IsPostBack Then
            ResetPage()
            LoadInPatientInfo()
            FillShiftLocation()
            FillRepeaterShiftList()
            ' Must come after the location list is bound, because it ticks items in it. It also
            ' needs the admission number and bed code hidden fields, which LoadInPatientInfo
            ' fills.
            CheckIfPatientIsOut()
        End If
    End Sub

    ''' <summary>
    ''' Validation must pass before saving. After a successful save, the form is reset and the open
    ''' out record is reloaded, so the page shows the stored state.
    ''' </summary>
    Protected Sub btSave_Click(sender As Object, e As EventArgs) Handles btSave.Click
        If validatePage() Then
            If Not SavePage() Then
                _genFun.RunScript(Me, "ShowError('Warning','Error While Save');", False)
            Else
                ResetPage()
                CheckIfPatientIsOut()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to the stored state without saving anything.
    ''' </summary>
    Protected Sub btnClearBack_Click(sender As Object, e As EventArgs) Handles btnClearBack.Click
        CheckIfPatientIsOutonBacktoView()
    End Sub

#End Region

End Class
