Option Strict On
Option Explicit On


Partial Public Class FAInterface_ParameterSettings

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''divLoadMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''txtCusto_nsch_code control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtCusto_nsch_code As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''txtSupp_nsch_code control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSupp_nsch_code As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''chk_postcompli control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_postcompli As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''chk_blkposteddata control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_blkposteddata As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''chk_storebill control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_storebill As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''chk_Consumptionpost control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_Consumptionpost As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''chk_Indcardcollectionpost control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_Indcardcollectionpost As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''Ddl_purOtherAdj control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_purOtherAdj As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_purOtherAdjcc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_purOtherAdjcc As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_Purcrnoteac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_Purcrnoteac As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_Purcashdisac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_Purcashdisac As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''txt_roundlimit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txt_roundlimit As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''Ddl_roundac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_roundac As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_creditdispute control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_creditdispute As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_creditdiscount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_creditdiscount As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_creditcollextra control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_creditcollextra As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_credittds control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_credittds As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''chk_Gst control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_Gst As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''chk_PurchaseTaxbased control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_PurchaseTaxbased As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''chk_ptaxseperation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chk_ptaxseperation As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

    '''<summary>
    '''Dbl_ipcashtempac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Dbl_ipcashtempac As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_extradis control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_extradis As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_tcsac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_tcsac As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_phnsac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_phnsac As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_servicetax control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_servicetax As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_edcess control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_edcess As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_shedcess control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_shedcess As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_Opadvance control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_Opadvance As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_opcashtempac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_opcashtempac As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_collservicetax control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_collservicetax As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_colledcess control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_colledcess As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_collshedcess control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_collshedcess As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_labipcrac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_labipcrac As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Ddl_labopcrac control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Ddl_labopcrac As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''PlaceHoldAccounts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PlaceHoldAccounts As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''PlaceBankAccount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PlaceBankAccount As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''PlaceCreditAccount control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents PlaceCreditAccount As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UpdatePanel1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''btnSettingSave control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnSettingSave As Global.System.Web.UI.HtmlControls.HtmlInputButton

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
