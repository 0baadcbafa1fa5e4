Partial Public Class EMR_ConsultDiagnosis

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''updateProgress1 control.
    '''</summary>
    Protected WithEvents updateProgress1 As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''chkDispAll control.
    '''</summary>
    Protected WithEvents chkDispAll As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''hdnChanged control.
    '''</summary>
    Protected WithEvents hdnChanged As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''rptItemSelection control.
    '''</summary>
    Protected WithEvents rptItemSelection As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''hdnDOB control.
    '''</summary>
    Protected WithEvents hdnDOB As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnInsertstatus control.
    '''</summary>
    Protected WithEvents hdnInsertstatus As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnRownum control.
    '''</summary>
    Protected WithEvents hdnRownum As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidDiagCount control.
    '''</summary>
    Protected WithEvents hidDiagCount As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''btnAddExcludedMeds control.
    '''</summary>
    Protected WithEvents btnAddExcludedMeds As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''hdnExclueICDVerified control.
    '''</summary>
    Protected WithEvents hdnExclueICDVerified As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''updPanel1 control.
    '''</summary>
    Protected WithEvents updPanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''hdnverify control.
    '''</summary>
    Protected WithEvents hdnverify As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnChangedRptr control.
    '''</summary>
    Protected WithEvents hdnChangedRptr As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnOthRownum control.
    '''</summary>
    Protected WithEvents hdnOthRownum As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnOthInsertstatus control.
    '''</summary>
    Protected WithEvents hdnOthInsertstatus As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnPreviousSelect control.
    '''</summary>
    Protected WithEvents hdnPreviousSelect As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnOthPreviousSelect control.
    '''</summary>
    Protected WithEvents hdnOthPreviousSelect As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnPreviousSelectItem control.
    '''</summary>
    Protected WithEvents hdnPreviousSelectItem As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hdnOthPreviousSelectItem control.
    '''</summary>
    Protected WithEvents hdnOthPreviousSelectItem As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''btnResolveclose control.
    '''</summary>
    Protected WithEvents btnResolveclose As Global.System.Web.UI.WebControls.ImageButton

    '''<summary>
    '''txtResolvedAtage control.
    '''</summary>
    Protected WithEvents txtResolvedAtage As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''cmbResolvedAtagetype control.
    '''</summary>
    Protected WithEvents cmbResolvedAtagetype As Global.System.Web.UI.HtmlControls.HtmlSelect

    '''<summary>
    '''txtResolvedate control.
    '''</summary>
    Protected WithEvents txtResolvedate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''divResolve control.
    '''</summary>
    Protected WithEvents divResolve As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''UpdatePanelResolve control.
    '''</summary>
    Protected WithEvents UpdatePanelResolve As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''DivTemp control.
    '''</summary>
    Protected WithEvents DivTemp As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btAddTemp control.
    '''</summary>
    Protected WithEvents btAddTemp As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''txtOtherDiagnosis control.
    '''</summary>
    Protected WithEvents txtOtherDiagnosis As Global.System.Web.UI.HtmlControls.HtmlTextArea

    '''<summary>
    '''hdnRptSrc control.
    '''</summary>
    Protected WithEvents hdnRptSrc As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''rptOtherAdv control.
    '''</summary>
    Protected WithEvents rptOtherAdv As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''dvRptOthr control.
    '''</summary>
    Protected WithEvents dvRptOthr As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''UpdatePanel5 control.
    '''</summary>
    Protected WithEvents UpdatePanel5 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''btSave control.
    '''</summary>
    Protected WithEvents btSave As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnDSUser control.
    '''</summary>
    Protected WithEvents btnDSUser As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''ConsultDiagnosis control.
    '''</summary>
    Protected WithEvents ConsultDiagnosis As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
