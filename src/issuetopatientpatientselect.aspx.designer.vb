Partial Public Class IssueToPatientPatientSelect

    '''<summary>
    '''divPatientTitle control.
    '''</summary>
    Protected WithEvents divPatientTitle As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ScriptManager2 control.
    '''</summary>
    Protected WithEvents ScriptManager2 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''divLoadMessage control.
    '''</summary>
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''txtSearchPatientID control.
    '''</summary>
    Protected WithEvents txtSearchPatientID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtSearchMobile control.
    '''</summary>
    Protected WithEvents txtSearchMobile As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtSearchFullName control.
    '''</summary>
    Protected WithEvents txtSearchFullName As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtSearchGender control.
    '''</summary>
    Protected WithEvents txtSearchGender As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtSearchDOB control.
    '''</summary>
    Protected WithEvents txtSearchDOB As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtSearchEmail control.
    '''</summary>
    Protected WithEvents txtSearchEmail As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtSearchNationality control.
    '''</summary>
    Protected WithEvents txtSearchNationality As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''btnSearch control.
    '''</summary>
    Protected WithEvents btnSearch As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''btnClear control.
    '''</summary>
    Protected WithEvents btnClear As Global.System.Web.UI.HtmlControls.HtmlButton

    '''<summary>
    '''UpdatePanel1 control.
    '''</summary>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''AppSearch control.
    '''</summary>
    Protected WithEvents AppSearch As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''grdPatients control.
    '''</summary>
    Protected WithEvents grdPatients As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''SearchListDiv control.
    '''</summary>
    Protected WithEvents SearchListDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''UpdatePanel2 control.
    '''</summary>
    Protected WithEvents UpdatePanel2 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''SummaryDiv control.
    '''</summary>
    Protected WithEvents SummaryDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''UpdateProgress1 control.
    '''</summary>
    Protected WithEvents UpdateProgress1 As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''txtDate control.
    '''</summary>
    Protected WithEvents txtDate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtPatientNo control.
    '''</summary>
    Protected WithEvents txtPatientNo As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtPatientName control.
    '''</summary>
    Protected WithEvents txtPatientName As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtSearchSurgery control.
    '''</summary>
    Protected WithEvents txtSearchSurgery As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''btnCancelSurgeryList control.
    '''</summary>
    Protected WithEvents btnCancelSurgeryList As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnSurgerySearch control.
    '''</summary>
    Protected WithEvents btnSurgerySearch As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''hidHeight control.
    '''</summary>
    Protected WithEvents hidHeight As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''UpdatePanel4 control.
    '''</summary>
    Protected WithEvents UpdatePanel4 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''DivSurgeryList control.
    '''</summary>
    Protected WithEvents DivSurgeryList As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''PatientSelect control.
    '''</summary>
    Protected WithEvents PatientSelect As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
