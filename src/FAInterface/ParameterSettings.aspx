<%@ Page Language="VB" AutoEventWireup="false" Inherits="FAInterface_ParameterSettings" CodeBehind="ParameterSettings.aspx.vb" %>

<!DOCTYPE html>

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Parameter Settings</title>
<meta http-equiv="Content-Type" content="text/html; charset=utf-8" />
  <meta name="viewport" content="width=device-width, initial-scale=1.0, maximum-scale=1.0, user-scalable=0"/>
<link rel="shortcut icon" href="../Img/favicon.ico" />

    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.min.css" rel="stylesheet"
        type="text/css" />
    <script src="../js/ParameterSettings.js" type="text/javascript"></script>


</head>
<body>
  <div id="divSaveMessage" style="">
        Data saved successfully
    </div>
    <div id="divLoadStatus1" class="divLoadStatus" style="display: none; top: 40px">
        Refreshing....
    </div>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server">
                </asp:ScriptManager>
        <div>
            <asp:UpdateProgress ID="divLoadMessage" runat="server">
                <ProgressTemplate>
                    <div class="divNormalMessage">
                        Processing.. Please Wait...
                    </div>
                </ProgressTemplate>
            </asp:UpdateProgress>
            <div id="divLoadStatus" class="divLoadStatus" style="display: none">
                
            </div>
           
            </div>
            
            <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            
<br />
     
            
            <div style="width: 100%;">
              <div style="width: 70%;float: left;border: 1px solid rgb(255, 236, 236);height:400Px;overflow-y: auto;" class="LGShadow">
             <div style="width:100%;background-color:rgb(255, 236, 236);padding: 5px 0px 5px 5px;">
              <span style="font-weight:bold ;">General</span></div>
            <div style="width:60%;float:left ;">Purchase:-</div>
            <div style="margin-bottom:7%;width:40%;float:left ;">
                <input type="text" id="txtCusto_nsch_code" runat="server" style="width: 35%;" maxlength="6" onkeypress="return numDotOnly(event)" /></div>
                   <div style="width:60%;float:left">Sales:-</div>
            <div style="margin-bottom:7% ;width:40%;float:left">
                <input type="text" id="txtSupp_nsch_code" runat="server"  style="width: 35%;" maxlength="6" onkeypress="return numDotOnly(event)" /></div>
                <div style="width:60%;float: left">Post Compliance</div><div style="width:40%;float:left;margin-bottom:3%"><input type="checkbox" id="chk_postcompli" runat="server" /> </div>
                <div style="width:60%;float: left">Block Posted Data</div><div style="width:40%;float:left  ;margin-bottom:6%"><input type="checkbox" id="chk_blkposteddata"  runat="server" /> </div>
                 <div style="width:60%;float: left">Store Bill Mangement</div><div style="width:40%;float:left  ;margin-bottom:5%"><input type="checkbox" id="chk_storebill" runat="server"  /> </div>
                  <div style="width:60%;float: left">Consumption Posting</div><div style="width:40%;float:left  ;margin-bottom:6%"><input type="checkbox" id="chk_Consumptionpost" runat="server"  /> </div>
                  <div style="width:60%;float: left">Indent Card Collection Posting</div><div style="width:40%;float:left ;margin-bottom:8%"><input type="checkbox" id="chk_Indcardcollectionpost" runat="server"  /> </div>
                  
                   <div style="width:100%;background-color:rgb(255, 236, 236);padding: 5px 0px 5px 5px;">
              <span style="font-weight:bold ;">Purchase Accounts Hooking</span></div>
                  <div style="width:60%;float:left;">Purchase Cr/Dr - CGST</div>
            <div style="margin-bottom:8%;width:40%;float:left">
               <asp:DropDownList ID="Ddl_purOtherAdj" runat="server"  style="width: 35%;">
              </asp:DropDownList></div>
                   <div style="width:60%;float:left;">Purchase Cr/Dr - SGST</div>
            <div style="margin-bottom:8%;width:40%;float:left">
                <asp:DropDownList ID="Ddl_purOtherAdjcc" runat="server" style="width: 35%;">
              </asp:DropDownList> </div>       
                    <div style="width:60%;float:left;">Purcase Credit Note A/c</div>
            <div style="width:40%;float:left;margin-bottom:8%">
                <asp:DropDownList ID="Ddl_Purcrnoteac" runat="server"  style="width: 35%;">
              </asp:DropDownList> </div>   
                  <div style="width:60%;float:left;">Purcase Cash Discount A/c</div>
            <div style="width:40%;float:left;margin-bottom:8%">
                <asp:DropDownList ID="Ddl_Purcashdisac" runat="server"  style="width: 35%;">
              </asp:DropDownList></div>       
                 
              <div style="width:60%;float:left;">Round off upper limit</div>
            <div style="width:40%;float:left;margin-bottom:6%">
                <input type="text" id="txt_roundlimit" runat="server" style="width: 42%;" maxlength="6" onkeypress="return numDotOnly(event)" /></div>
            <div style="width:60%;float:left;">Round off lower limit</div>
            <div style="width:40%;float:left;margin-bottom:6%">
                <asp:DropDownList ID="Ddl_roundac" runat="server" style="width: 45%;">
              </asp:DropDownList></div>
            <div style="width:60%;float:left;">Credit Note Dispute A/c</div>
            <div style="width:40%;float:left;margin-bottom:6%">
                <asp:DropDownList ID="Ddl_creditdispute" runat="server"  style="width: 45%;">
              </asp:DropDownList></div>
            <div style="width:60%;float:left;">Credit Note Discount A/c</div>
            <div style="width:40%;float:left ;margin-bottom:6%">
                <asp:DropDownList ID="Ddl_creditdiscount" runat="server" style="width: 45%;">
              </asp:DropDownList></div>
            <div style="width:60%;float:left;">Credit Note Collection Extra A/c</div>
            <div style="width:40%;float:left;margin-bottom:6%">
                <asp:DropDownList ID="Ddl_creditcollextra" runat="server" style="width: 45%;">
              </asp:DropDownList>
            </div>
             <div style="width:60%;float:left;">Credit Note TDS A/c</div>
            <div style="width:40%;float:left;margin-bottom:6%">
                <asp:DropDownList ID="Ddl_credittds" runat="server"  style="width: 45%;">
              </asp:DropDownList></div>
                <div style="width:60%;float:left;">Purcahse Excise Credit</div>
            <div style="width:40%;float:left;margin-bottom:5%">
                <input type="checkbox" id="chk_Gst" runat="server" /></div>
                <div style="width:60%;float:left;">Purchase tax based on</div>
            <div style="width:40%;float:left;margin-bottom:6%">
                 <input type="checkbox" id="chk_PurchaseTaxbased" runat="server"  /></div>
                   <div style="width:60%;float:left;">Create purchase tax seperation</div>
            <div style="width:40%;float:left;margin-bottom:5%">
                 <input type="checkbox" id="chk_ptaxseperation" runat="server"  /></div>
                  <div style="width:60%;float:left;background-color:rgb(255, 236, 236);padding: 5px 0px 5px 5px;font-weight:bold ;">IP Account Posting</div>
            <div style="width:60%;float:left;">Advance A/c</div>
            <div style="width:30%;float:left;">
                    <asp:DropDownList ID="Dbl_ipcashtempac" runat="server"  style="width: 95%;">
                    </asp:DropDownList></div>
              <div style="width:60%;float:left;">Extra Discount A/c</div>
            <div style="width:30%;float:left;">
                 <asp:DropDownList ID="Ddl_extradis" runat="server" style="width: 95%;">
                 </asp:DropDownList>
              </div>
                   <div style="width:60%;float:left;">TCS A/c</div>
            <div style="width:30%;float:left;">
               <asp:DropDownList ID="Ddl_tcsac" runat="server"  style="width: 95%;">
                    </asp:DropDownList></div>
                   <div style="width:60%;float:left;">Phone Call Charges A/c</div>
            <div style="width:30%;float:left;">
                 <asp:DropDownList ID="Ddl_phnsac" runat="server"  style="width: 95%;">
                    </asp:DropDownList>
                </div>
                  <div style="width:60%;float:left;">Service Taxt A/c </div>
            <div style="width:30%;float:left;">
                <asp:DropDownList ID="Ddl_servicetax" runat="server" style="width: 95%;">
                    </asp:DropDownList>
            </div>
             <div style="width:60%;float:left;">EDCESS A/c </div>
            <div style="width:30%;float:left;">
                <asp:DropDownList ID="Ddl_edcess" runat="server"  style="width: 95%;">
                    </asp:DropDownList>
            </div>
                  <div style="width:60%;float:left;">SHE EDCESS A/c </div>
            <div style="width:30%;float:left;">
                <asp:DropDownList ID="Ddl_shedcess" runat="server"  style="width: 95%;">
                    </asp:DropDownList>
            </div>
             <div style="width:60%;float:left;margin-top:12px;background-color:rgb(255, 236, 236);padding: 5px 0px 5px 5px;font-weight:bold ;">OP Account Posting</div>
            <div style="width:60%;float:left;margin-top:12;">Advance A/c</div>
            <div style="width:30%;float:left;margin-top:12;">
                 <asp:DropDownList ID="Ddl_Opadvance" runat="server"  style="width: 95%;">
                    </asp:DropDownList>
            </div>
             <div style="width:60%;float:left;">Cash/ Temp A/c</div>
            <div style="width:30%;float:left;">
                 <asp:DropDownList ID="Ddl_opcashtempac" runat="server" style="width: 95%;">
                    </asp:DropDownList>
            </div>
                  <div style="width:60%;float:left;">Collection Service Taxt A/c </div>
            <div style="width:30%;float:left;">
                    <asp:DropDownList ID="Ddl_collservicetax" runat="server"  style="width: 95%;">
                    </asp:DropDownList>
            </div>
             <div style="width:60%;float:left;">Collection EDCESS A/c </div>
            <div style="width:30%;float:left;">
                     <asp:DropDownList ID="Ddl_colledcess" runat="server"  style="width: 95%;">
                    </asp:DropDownList>

            </div>
                  <div style="width:60%;float:left;">Collection SHE EDCESS A/c </div>
            <div style="width:30%;float:left;">
                    <asp:DropDownList ID="Ddl_collshedcess" runat="server"  style="width: 95%;">
                    </asp:DropDownList></div>
              <div style="width:60%;float:left;background-color:rgb(255, 236, 236);padding: 5px 0px 5px 5px;font-weight:bold ;">Lab Account Posting</div>
            <div style="width:60%;float:left;">IP Cr A/c</div>
            <div style="width:40%;float:left;margin-bottom:6%">
                 <asp:DropDownList ID="Ddl_labipcrac" runat="server"  style="width: 40%;">
                    </asp:DropDownList></div>
                   <div style="width:60%;float:left;">OP Cr A/c</div>
            <div style="width:40%;float:left;margin-bottom:2%">
                <asp:DropDownList ID="Ddl_labopcrac" runat="server"  style="width: 40%;">
                    </asp:DropDownList></div>
              <asp:PlaceHolder ID="PlaceHoldAccounts" runat="server"></asp:PlaceHolder>          
            </div>
             <div style="width: 33%;float: left;border: 1px solid rgb(255, 236, 236);height:250Px;overflow-y: auto;" class="LGShadow">
             <asp:PlaceHolder ID="PlaceBankAccount" runat="server"></asp:PlaceHolder>
           
            </div>
             <div style="width: 33.5%;float: left;border: 1px solid rgb(255, 236, 236);height:250Px;overflow-y: auto;" class="LGShadow">
             <asp:PlaceHolder ID="PlaceCreditAccount" runat="server"></asp:PlaceHolder>
           
            </div>
            </div>
            <div id="divErrorMessage" style="">
                                </div>
            </ContentTemplate>
        </asp:UpdatePanel>
            
            <div id="divBottomSave">
        <input id="btnSettingSave" type="button" class="NewButton" accesskey="s" style="height: 30px;
            width: 100px;" value="Save[Alt+S]" runat="server" />
        <button id="btnSettingClose" class="NewButton" accesskey="O" style="height: 30px;
            width: 100px;">
            Close[Alt+O]</button>
    </div>
    

    </form>    
</body>
</html>
