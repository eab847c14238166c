// Client script of the Patient Tracking Entry page. The server registers calls to these
// functions after every load and partial postback; the buttons call them on click.

// Date and time pickers on both date fields, in the server's format "dd/MM/yyyy hh:mm:ss tt".
function SetDateTimePicker() {
    $('#txtDateTimePatientOut, #txtDateTimePatientIn').datetimepicker({ format: 'd/m/Y h:i:s A', step: 15 });
}

// Shows which locations are ticked.
function SelSelectedShiftLoc() {
    $('#ChkBxLstLocation label').css('font-weight', 'normal');
    $('#ChkBxLstLocation input:checked').next('label').css('font-weight', 'bold');
}

function DisplayPreviousEntryView() {
    $('#div_TrackingList, #btnBack').show();
    $('#div_trackingEntry, #ViewButton, #btSave').hide();
}

// Back to the form, which the server refreshes (Clear).
function DisplayBack() {
    $('#div_TrackingList, #btnBack').hide();
    $('#div_trackingEntry, #ViewButton, #btSave').show();
    $('#btnClearBack').click();
}

// Shows the mode that Save works in: "O" marks the patient out, "I" marks the patient in.
function ShowPatInOut() {
    var mode = $('#hdnPatInOut').val();
    $('#hrefOut').css('font-weight', mode === 'O' ? 'bold' : 'normal');
    $('#hrefIn').css('font-weight', mode === 'I' ? 'bold' : 'normal');
}

// The mode links stand inside the UpdatePanel: bound on the document, their handler outlives
// partial postbacks, and ASP.NET AJAX calls pageLoad after each of them.
$(document).on('click', '#hrefOut, #hrefIn', function (e) {
    e.preventDefault();
    $('#hdnPatInOut').val(this.id === 'hrefIn' ? 'I' : 'O');
    ShowPatInOut();
});

function pageLoad() {
    ShowPatInOut();
}
