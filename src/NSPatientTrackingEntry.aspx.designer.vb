Partial Public Class NS_NSPatientTrackingEntry

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''divLoadMessage control.
    '''</summary>
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''divLbl_pId control.
    '''</summary>
    Protected WithEvents divLbl_pId As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divLbl_PatientName control.
    '''</summary>
    Protected WithEvents divLbl_PatientName As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_DoctorName control.
    '''</summary>
    Protected WithEvents div_DoctorName As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divLbl_IpNo control.
    '''</summary>
    Protected WithEvents divLbl_IpNo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divLbl_AdmitDate control.
    '''</summary>
    Protected WithEvents divLbl_AdmitDate As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divLbl_NursingStation control.
    '''</summary>
    Protected WithEvents divLbl_NursingStation As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divLbl_RoomType control.
    '''</summary>
    Protected WithEvents divLbl_RoomType As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Div_Room control.
    '''</summary>
    Protected WithEvents Div_Room As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''divLbl_BedNo control.
    '''</summary>
    Protected WithEvents divLbl_BedNo As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''hdnInpatNo control.
    '''</summary>
    Protected WithEvents hdnInpatNo As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnBedCode control.
    '''</summary>
    Protected WithEvents hdnBedCode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnDocNo control.
    '''</summary>
    Protected WithEvents hdnDocNo As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnPatInOut control.
    '''</summary>
    Protected WithEvents hdnPatInOut As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnSMSlNo control.
    '''</summary>
    Protected WithEvents hdnSMSlNo As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''txtDateTimePatientOut control.
    '''</summary>
    Protected WithEvents txtDateTimePatientOut As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''hdnDateTimePatientOut control.
    '''</summary>
    Protected WithEvents hdnDateTimePatientOut As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''txtReasonOut control.
    '''</summary>
    Protected WithEvents txtReasonOut As Global.System.Web.UI.HtmlControls.HtmlTextArea

    '''<summary>
    '''Div2 control.
    '''</summary>
    Protected WithEvents Div2 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ChkBxLstLocation control.
    '''</summary>
    Protected WithEvents ChkBxLstLocation As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''Div3 control.
    '''</summary>
    Protected WithEvents Div3 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txtDateTimePatientIn control.
    '''</summary>
    Protected WithEvents txtDateTimePatientIn As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''Div1 control.
    '''</summary>
    Protected WithEvents Div1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txtReasonIn control.
    '''</summary>
    Protected WithEvents txtReasonIn As Global.System.Web.UI.HtmlControls.HtmlTextArea

    '''<summary>
    '''Div4 control.
    '''</summary>
    Protected WithEvents Div4 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_patOut control.
    '''</summary>
    Protected WithEvents div_patOut As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_trackingEntry control.
    '''</summary>
    Protected WithEvents div_trackingEntry As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''rptrPatTrackingList control.
    '''</summary>
    Protected WithEvents rptrPatTrackingList As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''div_TrackingList control.
    '''</summary>
    Protected WithEvents div_TrackingList As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ViewButton control.
    '''</summary>
    Protected WithEvents ViewButton As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnBack control.
    '''</summary>
    Protected WithEvents btnBack As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnClearBack control.
    '''</summary>
    Protected WithEvents btnClearBack As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btSave control.
    '''</summary>
    Protected WithEvents btSave As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''UpdatePanel1 control.
    '''</summary>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
