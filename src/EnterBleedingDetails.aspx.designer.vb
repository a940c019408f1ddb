Option Strict On
Option Explicit On


Partial Public Class BloodBank_EnterBleedingDetails

    '''<summary>
    '''divPatientTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divPatientTitle As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''txtDonorID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDonorID As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtDonorType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDonorType As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtDonorName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtDonorName As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtRegDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtRegDate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtScreeningDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtScreeningDate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtScreeningCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtScreeningCode As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtAge control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAge As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtGender control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtGender As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtBloodGroup control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBloodGroup As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtWeight control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtWeight As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtBloodDoctor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBloodDoctor As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtMaxDrown control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtMaxDrown As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtBagNo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBagNo As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''LBLbagno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LBLbagno As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtBleedingDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBleedingDate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtBleedingBy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBleedingBy As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''hidBleededBy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidBleededBy As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''txtRack control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtRack As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''hidRack control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidRack As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''txtBleedingType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBleedingType As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''hidBleedingType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidBleedingType As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidBleedingGap control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidBleedingGap As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''txtBagType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtBagType As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''hdnBagType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hdnBagType As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''ddlMin control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlMin As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''ddlSec control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlSec As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''txtExpairyDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtExpairyDate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtCpda control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtCpda As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtSegno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSegno As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtLotno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtLotno As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtRejectReason control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtRejectReason As Global.System.Web.UI.HtmlControls.HtmlTextArea

    '''<summary>
    '''DivDialog control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DivDialog As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''btnRegistration control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnRegistration As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnReject control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnReject As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnRegClear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnRegClear As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btnRegClose control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnRegClose As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''btGetConsumption control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btGetConsumption As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''hidEditval control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidEditval As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidbagno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidbagno As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidblddate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidblddate As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidbldby control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidbldby As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidbldbycode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidbldbycode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidrack1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidrack1 As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidbldtype control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidbldtype As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidbgtype control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidbgtype As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidbldduration control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidbldduration As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidlblbgno control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidlblbgno As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''hidOucode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents hidOucode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

    '''<summary>
    '''UPDpanel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents UPDpanel As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''btnCloseImgUpload control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnCloseImgUpload As Global.System.Web.UI.HtmlControls.HtmlInputSubmit

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
