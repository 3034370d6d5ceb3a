Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class FAInterface_ParameterSettings
    Inherits System.Web.UI.Page


#Region "Variables"
    ''' <summary>
    ''' The page object is created anew for each request, so this field is too. Each call on it
    ''' opens and closes its own connection, so no connection stays open between the queries made
    ''' while the page is built.
    ''' </summary>
    Dim _FABLL As New FAInterfaceBLL()
    ''' <summary>
    ''' Supplies the session check that Page_Load runs first and the log that every catch in this
    ''' page writes to.
    ''' </summary>
    Dim _genfa As New GenFunction
#End Region
    ''' <summary>
    ''' Runs on every request in this order: the session check, then the fixed lists and stored
    ''' values on the first load only, then the three account tables. The save button's ServerClick
    ''' handler runs later in the same request and depends on all of this having happened.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' When CheckSession redirects, Response.End raises a ThreadAbortException inside this Try.
        ' The catch below logs it, and the runtime raises it again when the catch ends, so none of
        ' the drawing code runs for a request with no signed-in user.
        Try
            ' The session check runs before anything else, on every request.
            _genfa.CheckSession()

            ' Only the first load binds the fixed lists and loads the stored values. On a postback
            ' those lists keep their items and selection through ViewState, and rebinding here
            ' would overwrite the user's choice before the save reads it.
            If IsPostBack = False Then
                ' Fill catches and logs its own errors, so LoadParameter and the three table
                ' builders still run when the account list cannot be read.
                Fill()
                _FABLL.GetPostingType()
                ' A successful save does not call this again. The fixed controls keep showing the
                ' posted values, which are the ones just saved.
                LoadParameter()

            End If
            ' These three tables are rebuilt on every request, postbacks included, because
            ' controls created in code are not kept between requests. The save click handler runs
            ' after Page_Load and finds the selects and hidden fields by ID, so moving these calls
            ' inside the IsPostBack test would leave the save with nothing to read.
            DrawAccounts()
            ' Each Draw method keeps its own loopCount starting at 0, so all three tables hand out
            ' suffixes from 100 upward. Only the ID prefixes keep the three sets of controls
            ' apart.
            DrawBankAccount()
            ' Each Draw method has its own catch. A failure while drawing one table leaves the
            ' other two on the page, and only that table's save later returns False.
            DrawCreditAccount()

        Catch ex As System.Exception
            ' Errors are logged and not rethrown, so the page still renders with whatever was
            ' added before the failure.
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
#Region "Sub"

    ''' <summary>
    ''' Gives every fixed account list the same items in the same order, sorted by account
    ''' description, with "--Select--" (value 0) on top.
    ''' </summary>
    Private Sub Fill()
        ' One Try covers every block, so an exception in one block skips all the lists bound after
        ' it, and they stay empty.
        Try
            Dim dt_itemmaster As New DataTable
            ' One account table feeds every fixed list. If it is Nothing or has no rows, all of
            ' these lists stay empty.
            dt_itemmaster = _FABLL.FillData()

            ' FillData either returns the table it filled or throws. A database error thrown there
            ' reaches the catch below before any list is bound.
            If dt_itemmaster IsNot Nothing Then
                If dt_itemmaster.Rows.Count > 0 Then
                    ' Binding only reads the table, so one DataTable can be the source for every
                    ' list below.
                    Ddl_purOtherAdj.DataSource = dt_itemmaster
                    ' The text and value field names must match the quoted column aliases in
                    ' FillData's SELECT. Each item's text is the account description.
                    Ddl_purOtherAdj.DataTextField = "CACC_DESC"
                    ' Each item's value is the account code as text. For example, code 42 gives
                    ' the value "42". LoadParameter selects items by this text, and SaveSettings
                    ' converts it back to an Integer.
                    Ddl_purOtherAdj.DataValueField = "NACC_CODE"
                    Ddl_purOtherAdj.DataBind()
                    ' DataBind replaces the items, so the "--Select--" placeholder must be
                    ' inserted afterwards. Its value 0 is what SaveSettings stores for an unset
                    ' account.
                    Ddl_purOtherAdj.Items.Insert(0, New ListItem("--Select--", 0))


                    ' Each block from here on repeats the first one for another list. A new
                    ' account setting needs the same steps here, matching lines in LoadParameter
                    ' and SaveSettings, and a property of FAInterfaceDto with a matching column.
                    Ddl_purOtherAdjcc.DataSource = dt_itemmaster
                    Ddl_purOtherAdjcc.DataTextField = "CACC_DESC"
                    Ddl_purOtherAdjcc.DataValueField = "NACC_CODE"
                    Ddl_purOtherAdjcc.DataBind()
                    Ddl_purOtherAdjcc.Items.Insert(0, New ListItem("--Select--", 0))


                    Ddl_Purcrnoteac.DataSource = dt_itemmaster
                    Ddl_Purcrnoteac.DataTextField = "CACC_DESC"
                    Ddl_Purcrnoteac.DataValueField = "NACC_CODE"
                    Ddl_Purcrnoteac.DataBind()
                    Ddl_Purcrnoteac.Items.Insert(0, New ListItem("--Select--", 0))


                    Ddl_Purcashdisac.DataSource = dt_itemmaster
                    Ddl_Purcashdisac.DataTextField = "CACC_DESC"
                    Ddl_Purcashdisac.DataValueField = "NACC_CODE"
                    Ddl_Purcashdisac.DataBind()
                    Ddl_Purcashdisac.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_roundac.DataSource = dt_itemmaster
                    Ddl_roundac.DataTextField = "CACC_DESC"
                    Ddl_roundac.DataValueField = "NACC_CODE"
                    Ddl_roundac.DataBind()
                    Ddl_roundac.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_creditdispute.DataSource = dt_itemmaster
                    Ddl_creditdispute.DataTextField = "CACC_DESC"
                    Ddl_creditdispute.DataValueField = "NACC_CODE"
                    Ddl_creditdispute.DataBind()
                    Ddl_creditdispute.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_creditdiscount.DataSource = dt_itemmaster
                    Ddl_creditdiscount.DataTextField = "CACC_DESC"
                    Ddl_creditdiscount.DataValueField = "NACC_CODE"
                    Ddl_creditdiscount.DataBind()
                    Ddl_creditdiscount.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_creditcollextra.DataSource = dt_itemmaster
                    Ddl_creditcollextra.DataTextField = "CACC_DESC"
                    Ddl_creditcollextra.DataValueField = "NACC_CODE"
                    Ddl_creditcollextra.DataBind()
                    Ddl_creditcollextra.Items.Insert(0, New ListItem("--Select--", 0))


                    Ddl_credittds.DataSource = dt_itemmaster
                    Ddl_credittds.DataTextField = "CACC_DESC"
                    Ddl_credittds.DataValueField = "NACC_CODE"
                    Ddl_credittds.DataBind()
                    Ddl_credittds.Items.Insert(0, New ListItem("--Select--", 0))


                    ' This list's ID is spelled Dbl_ rather than Ddl_. LoadParameter, SaveSettings
                    ' and the markup use the same spelling, so a rename must change all of them.
                    Dbl_ipcashtempac.DataSource = dt_itemmaster
                    Dbl_ipcashtempac.DataTextField = "CACC_DESC"
                    Dbl_ipcashtempac.DataValueField = "NACC_CODE"
                    Dbl_ipcashtempac.DataBind()
                    Dbl_ipcashtempac.Items.Insert(0, New ListItem("--Select--", 0))


                    Ddl_extradis.DataSource = dt_itemmaster
                    Ddl_extradis.DataTextField = "CACC_DESC"
                    Ddl_extradis.DataValueField = "NACC_CODE"
                    Ddl_extradis.DataBind()
                    Ddl_extradis.Items.Insert(0, New ListItem("--Select--", 0))


                    Ddl_tcsac.DataSource = dt_itemmaster
                    Ddl_tcsac.DataTextField = "CACC_DESC"
                    Ddl_tcsac.DataValueField = "NACC_CODE"
                    Ddl_tcsac.DataBind()
                    Ddl_tcsac.Items.Insert(0, New ListItem("--Select--", 0))


                    Ddl_phnsac.DataSource = dt_itemmaster
                    Ddl_phnsac.DataTextField = "CACC_DESC"
                    Ddl_phnsac.DataValueField = "NACC_CODE"
                    Ddl_phnsac.DataBind()
                    Ddl_phnsac.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_servicetax.DataSource = dt_itemmaster
                    Ddl_servicetax.DataTextField = "CACC_DESC"
                    Ddl_servicetax.DataValueField = "NACC_CODE"
                    Ddl_servicetax.DataBind()
                    Ddl_servicetax.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_edcess.DataSource = dt_itemmaster
                    Ddl_edcess.DataTextField = "CACC_DESC"
                    Ddl_edcess.DataValueField = "NACC_CODE"
                    Ddl_edcess.DataBind()
                    Ddl_edcess.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_shedcess.DataSource = dt_itemmaster
                    Ddl_shedcess.DataTextField = "CACC_DESC"
                    Ddl_shedcess.DataValueField = "NACC_CODE"
                    Ddl_shedcess.DataBind()
                    Ddl_shedcess.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_Opadvance.DataSource = dt_itemmaster
                    Ddl_Opadvance.DataTextField = "CACC_DESC"
                    Ddl_Opadvance.DataValueField = "NACC_CODE"
                    Ddl_Opadvance.DataBind()
                    Ddl_Opadvance.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_opcashtempac.DataSource = dt_itemmaster
                    Ddl_opcashtempac.DataTextField = "CACC_DESC"
                    Ddl_opcashtempac.DataValueField = "NACC_CODE"
                    Ddl_opcashtempac.DataBind()
                    Ddl_opcashtempac.Items.Insert(0, New ListItem("--Select--", 0))


                    Ddl_collservicetax.DataSource = dt_itemmaster
                    Ddl_collservicetax.DataTextField = "CACC_DESC"
                    Ddl_collservicetax.DataValueField = "NACC_CODE"
                    Ddl_collservicetax.DataBind()
                    Ddl_collservicetax.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_colledcess.DataSource = dt_itemmaster
                    Ddl_colledcess.DataTextField = "CACC_DESC"
                    Ddl_colledcess.DataValueField = "NACC_CODE"
                    Ddl_colledcess.DataBind()
                    Ddl_colledcess.Items.Insert(0, New ListItem("--Select--", 0))


                    Ddl_collshedcess.DataSource = dt_itemmaster
                    Ddl_collshedcess.DataTextField = "CACC_DESC"
                    Ddl_collshedcess.DataValueField = "NACC_CODE"
                    Ddl_collshedcess.DataBind()
                    Ddl_collshedcess.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_labipcrac.DataSource = dt_itemmaster
                    Ddl_labipcrac.DataTextField = "CACC_DESC"
                    Ddl_labipcrac.DataValueField = "NACC_CODE"
                    Ddl_labipcrac.DataBind()
                    Ddl_labipcrac.Items.Insert(0, New ListItem("--Select--", 0))

                    Ddl_labopcrac.DataSource = dt_itemmaster
                    Ddl_labopcrac.DataTextField = "CACC_DESC"
                    Ddl_labopcrac.DataValueField = "NACC_CODE"
                    Ddl_labopcrac.DataBind()
                    Ddl_labopcrac.Items.Insert(0, New ListItem("--Select--", 0))

                End If
            End If


        Catch ex As Exception
            ' GetCurrentMethod().Name yields "Fill" here, so the log entry names the failing
            ' method. Every catch in this page writes the same message format.
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds "TabAccount" with a header cell followed by one row per cash account row. Each row
    ''' has a module label cell and a cell holding the module hidden field, the posting type hidden
    ''' field and the account select. The table is placed only when at least one row exists.
    ''' </summary>
    Private Sub DrawAccounts()
        ' Holds the cash rows returned by GetCashAccounts; the table built below gets one data row
        ' for each of them.
        Dim dt_Accounts As New DataTable
        ' strRep collects the HTML for one cell at a time and is emptied before each data row.
        Dim strRep As String
        ' loopCount supplies each data row's ID suffix (loopCount + 100), and RowCount is the
        ' index of the row being read. In this table the two always advance together.
        Dim loopCount As Integer
        Dim RowCount As Integer
        ' The table is built fresh on every request, postbacks included, and reaches the page only
        ' when there are cash rows to show.
        Dim Table As HtmlTable = New HtmlTable()
        ' Both counters start at 0, so the first data row gets the suffix 100.
        RowCount = 0
        loopCount = 0
        Dim TotalCount As Integer = 0
        strRep = ""
        Try
            ' GetCashAccounts orders by module code, then posting type, so suffixes follow module
            ' code order. For example, stored rows for OPP, IPP and LBP are read as IPP, LBP, OPP
            ' and get suffixes 100, 101 and 102.
            dt_Accounts = _FABLL.GetCashAccounts()

            ' With no cash rows, nothing at all is added to PlaceHoldAccounts, not even the
            ' heading.
            If (dt_Accounts.Rows.Count > 0) Then
                Dim tc2 As New HtmlTableCell
                Dim tr2 As New HtmlTableRow
                Table.Attributes.Add("cellpadding", "5")
                Table.Attributes.Add("cellspacing", "5")
                Table.Attributes.Add("style", "float:left;")
                ' SaveCashAC finds this table by the ID "TabAccount", so the two must match.
                Table.ID = "TabAccount"
                ' colspan 2 makes the heading cell span both the label column and the select
                ' column of the data rows.
                tc2.Attributes.Add("colspan", "2")
                strRep &= "<h1 class='TDisplay' style='padding: 5px;'>Cash Accounts</h1>"
                strRep &= "<h1 class='TDisplay' style='padding: 5px;'>Cash</h1>"
                ' InnerHtml sets the cell's contents as markup, and the headings and module labels
                ' below are written the same way.
                tc2.InnerHtml = strRep
                tr2.Controls.Add(tc2)
                ' This heading row is the first entry of Table.Controls. It adds one to the count
                ' that SaveCashAC uses as its loop bound.
                Table.Controls.Add(tr2)

                ' The counters are set to 0 again here as well as at the top, and only this loop
                ' uses them.
                RowCount = 0
                loopCount = 0
                ' TotalCount fixes the number of passes before the loop starts. The test at the
                ' end of each pass compares RowCount with it.
                TotalCount = dt_Accounts.Rows.Count
                While dt_Accounts.Rows.Count <> 0
                    strRep = ""
                    ' Each pass creates its own label cell and row, so nothing carries over from
                    ' the previous data row.
                    Dim tc1 As New HtmlTableCell

                    Dim tr1 As New HtmlTableRow
                    ' The module code of the current row picks both the label and the branch that
                    ' fills the row's fields below.
                    Dim POSTINGMOD As String = dt_Accounts.Rows(RowCount)("MODULES_CODE")

                    If Not IsDBNull(dt_Accounts.Rows(RowCount)("MODULES_CODE")) Then
                        ' The same code-to-label mapping appears in all three tables. A code
                        ' outside these nine gets an empty label cell.
                        Select Case POSTINGMOD
                            Case "OPP"
                                ' The label is display text only. No save method reads it back,
                                ' since the saves read only the hidden fields and the select.
                                strRep &= "<label style='padding-left: 0px;color:black;'> OP</label>"
                                tc1.InnerHtml = strRep
                            Case "IPP"
                                strRep &= "<label style='padding-left: 0px;color:black;'>IP</label>"
                                tc1.InnerHtml = strRep
                            Case "LBP"
                                strRep &= "<label style='padding-left: 0px;color:black;'>Billing</label>"
                                tc1.InnerHtml = strRep
                            Case "PBP"
                                strRep &= "<label style='padding-left: 0px;color:black;'>Pharmacy</label>"
                                tc1.InnerHtml = strRep
                            Case "PUP"
                                strRep &= "<label style='padding-left: 0px;color:black;'>Store</label>"
                                tc1.InnerHtml = strRep
                            Case "CBP"
                                strRep &= "<label style='padding-left: 0px;color:black;'>Credit Collection</label>"
                                tc1.InnerHtml = strRep
                            Case "DBP"
                                strRep &= "<label style='padding-left: 0px;color:black;'>Doctor's Billing</label>"
                                tc1.InnerHtml = strRep
                            Case "UCP"
                                strRep &= "<label style='padding-left: 0px;color:black;'>UCP</label>"
                                tc1.InnerHtml = strRep
                            Case "NSP"
                                strRep &= "<label style='padding-left: 0px;color:black;'>Nursing Station</label>"
                                tc1.InnerHtml = strRep
                        End Select
                        tr1.Controls.Add(tc1)
                        ' Each data row gets one select. The branch below fills its items and
                        ' selection, and its ID is set right after its style.
                        Dim lblacinst As New HtmlSelect
                        ' Reassigning tc1 does not touch the label cell, which is already in tr1.
                        ' From here on tc1 is the second cell, which holds the hidden fields and
                        ' the select.
                        tc1 = New HtmlTableCell
                        lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                        ' The suffix is loopCount + 100, and SaveCashAC rebuilds the same names as
                        ' i + 100. These prefixes and the offset must stay in step with it. For
                        ' example, the third module row gets "lblcashac_102", "hdnmod_102" and
                        ' "hdnPType_102".
                        lblacinst.ID = "lblcashac_" & (loopCount + 100).ToString

                        ' HdnModule sends the module code back on postback. SaveCashAC treats a
                        ' found module field as a row to save and uses its value as the module
                        ' code in the UPDATE.
                        Dim HdnModule As New HtmlInputHidden
                        HdnModule.ID = "hdnmod_" & (loopCount + 100).ToString


                        ' hdndPType sends the posting type back. Together with the module code, it
                        ' forms the key of the UPDATE that SaveAccounts runs for the row.
                        Dim hdndPType As New HtmlInputHidden
                        hdndPType.ID = "hdnPType_" & (loopCount + 100).ToString

                        ' For a module code outside these nine, the hidden fields and the select
                        ' are still added to the row, but they stay empty.
                        Select Case POSTINGMOD
                            ' The nine branches differ only in the module code in the filter. Each
                            ' one sets the module field, the posting type field, and the select's
                            ' items and selection. The ID lines above and the adds after End
                            ' Select are shared by all of them.
                            Case "OPP"
                                HdnModule.Value = POSTINGMOD
                                Dim TempTbl As New DataTable
                                Dim DtAC As New DataTable
                                ' The filter always matches at least the current row, so
                                ' CopyToDataTable has something to copy. It picks the first OPP
                                ' row of the whole cash result, so each module is expected only
                                ' once there.
                                DtAC = dt_Accounts.Select("MODULES_CODE='OPP'").CopyToDataTable()
                                ' Every branch calls FillData, so a new account query runs for
                                ' each drawn row, and each returns the same list.
                                TempTbl = _FABLL.FillData()
                                ' The posting type travels in a hidden field so that SaveCashAC
                                ' can send it back paired with the module code and the chosen
                                ' account.
                                hdndPType.Value = DtAC.Rows(0)("POSTINGTYPE").ToString
                                ' When the account master has no rows, the select gets no items at
                                ' all, not even "--Select--", while both hidden fields are still
                                ' set.
                                If TempTbl.Rows.Count > 0 Then

                                    ' The select is refilled from the account list on every
                                    ' request, so its items never depend on ViewState.
                                    lblacinst.DataSource = TempTbl
                                    lblacinst.DataTextField = "CACC_DESC"
                                    lblacinst.DataValueField = "NACC_CODE"
                                    ' After DataBind the item values are account codes as text,
                                    ' which is why the stored code below is matched by its text
                                    ' form.
                                    lblacinst.DataBind()
                                    ' DataBind replaces the list's items, so the "--Select--"
                                    ' entry with value 0 must be inserted after it. A select left
                                    ' on that entry posts 0 as the account code.
                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                    ' When the stored account code is DBNull, the select stays on
                                    ' a "--Select--" entry rather than on an account.
                                    If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                        ' Setting Value selects the item whose value equals the
                                        ' stored code as text. For example, a stored 42 selects
                                        ' the item with the value "42". On a postback the user's
                                        ' posted choice replaces this selection later in the same
                                        ' request.
                                        lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                    Else
                                        ' Index 0 is the "--Select--" entry inserted just above.
                                        lblacinst.SelectedIndex = 0
                                    End If


                                End If

                            ' Same steps as the OPP branch, filtered on IPP. Here the posting type
                            ' is read before the account list, which does not change the result.
                            Case "IPP"
                                HdnModule.Value = POSTINGMOD
                                Dim TempTbl As New DataTable
                                Dim DtAC As New DataTable
                                ' If the cash result held two IPP rows, both would draw a select,
                                ' and both would take their posting type and account from the
                                ' first IPP row.
                                DtAC = dt_Accounts.Select("MODULES_CODE='IPP'").CopyToDataTable()
                                hdndPType.Value = DtAC.Rows(0)("POSTINGTYPE").ToString
                                TempTbl = _FABLL.FillData()
                                If TempTbl.Rows.Count > 0 Then
                                    lblacinst.DataSource = TempTbl
                                    lblacinst.DataTextField = "CACC_DESC"
                                    lblacinst.DataValueField = "NACC_CODE"
                                    lblacinst.DataBind()
                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                    If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                        lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                    Else
                                        lblacinst.SelectedIndex = 0
                                    End If
                                End If

                            Case "LBP"
                                HdnModule.Value = POSTINGMOD
                                Dim TempTbl As New DataTable
                                Dim DtAC As New DataTable
                                DtAC = dt_Accounts.Select("MODULES_CODE='LBP'").CopyToDataTable()
                                hdndPType.Value = DtAC.Rows(0)("POSTINGTYPE").ToString
                                TempTbl = _FABLL.FillData()
                                If TempTbl.Rows.Count > 0 Then
                                    lblacinst.DataSource = TempTbl
                                    lblacinst.DataTextField = "CACC_DESC"
                                    lblacinst.DataValueField = "NACC_CODE"
                                    lblacinst.DataBind()
                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                    If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                        lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                    Else
                                        lblacinst.SelectedIndex = 0
                                    End If
                                End If

                            Case "PBP"
                                HdnModule.Value = POSTINGMOD
                                Dim TempTbl As New DataTable
                                Dim DtAC As New DataTable
                                DtAC = dt_Accounts.Select("MODULES_CODE='PBP'").CopyToDataTable()
                                hdndPType.Value = DtAC.Rows(0)("POSTINGTYPE").ToString
                                TempTbl = _FABLL.FillData()
                                If TempTbl.Rows.Count > 0 Then
                                    lblacinst.DataSource = TempTbl
                                    lblacinst.DataTextField = "CACC_DESC"
                                    lblacinst.DataValueField = "NACC_CODE"
                                    lblacinst.DataBind()
                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                    If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                        lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                    Else
                                        lblacinst.SelectedIndex = 0
                                    End If
                                End If

                            Case "PUP"
                                HdnModule.Value = POSTINGMOD
                                Dim TempTbl As New DataTable
                                Dim DtAC As New DataTable
                                DtAC = dt_Accounts.Select("MODULES_CODE='PUP'").CopyToDataTable()
                                hdndPType.Value = DtAC.Rows(0)("POSTINGTYPE").ToString
                                TempTbl = _FABLL.FillData()
                                If TempTbl.Rows.Count > 0 Then
                                    lblacinst.DataSource = TempTbl
                                    lblacinst.DataTextField = "CACC_DESC"
                                    lblacinst.DataValueField = "NACC_CODE"
                                    lblacinst.DataBind()
                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                    If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                        lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                    Else
                                        lblacinst.SelectedIndex = 0
                                    End If

                                End If
                            Case "CBP"
                                HdnModule.Value = POSTINGMOD
                                Dim TempTbl As New DataTable
                                Dim DtAC As New DataTable
                                DtAC = dt_Accounts.Select("MODULES_CODE='CBP'").CopyToDataTable()
                                hdndPType.Value = DtAC.Rows(0)("POSTINGTYPE").ToString
                                TempTbl = _FABLL.FillData()
                                If TempTbl.Rows.Count > 0 Then
                                    lblacinst.DataSource = TempTbl
                                    lblacinst.DataTextField = "CACC_DESC"
                                    lblacinst.DataValueField = "NACC_CODE"
                                    lblacinst.DataBind()
                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                    If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                        lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                    Else
                                        lblacinst.SelectedIndex = 0
                                    End If
                                End If
                            Case "DBP"
                                HdnModule.Value = POSTINGMOD
                                Dim TempTbl As New DataTable
                                Dim DtAC As New DataTable
                                DtAC = dt_Accounts.Select("MODULES_CODE='DBP'").CopyToDataTable()
                                hdndPType.Value = DtAC.Rows(0)("POSTINGTYPE").ToString
                                TempTbl = _FABLL.FillData()
                                If TempTbl.Rows.Count > 0 Then
                                    lblacinst.DataSource = TempTbl
                                    lblacinst.DataTextField = "CACC_DESC"
                                    lblacinst.DataValueField = "NACC_CODE"
                                    lblacinst.DataBind()
                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                    If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                        lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                    Else
                                        lblacinst.SelectedIndex = 0
                                    End If
                                End If
                            Case "UCP"
                                HdnModule.Value = POSTINGMOD
                                Dim TempTbl As New DataTable
                                Dim DtAC As New DataTable
                                DtAC = dt_Accounts.Select("MODULES_CODE='UCP'").CopyToDataTable()
                                hdndPType.Value = DtAC.Rows(0)("POSTINGTYPE").ToString
                                TempTbl = _FABLL.FillData()
                                If TempTbl.Rows.Count > 0 Then
                                    lblacinst.DataSource = TempTbl
                                    lblacinst.DataTextField = "CACC_DESC"
                                    lblacinst.DataValueField = "NACC_CODE"
                                    lblacinst.DataBind()
                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                    If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                        lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                    Else
                                        lblacinst.SelectedIndex = 0
                                    End If
                                End If
                            Case "NSP"
                                Dim TempTbl As New DataTable
                                Dim DtAC As New DataTable
                                HdnModule.Value = POSTINGMOD
                                ' Rows are drawn in the order of the query result, not in the
                                ' order of these Case branches.
                                DtAC = dt_Accounts.Select("MODULES_CODE='NSP'").CopyToDataTable()
                                hdndPType.Value = DtAC.Rows(0)("POSTINGTYPE").ToString
                                TempTbl = _FABLL.FillData()
                                If TempTbl.Rows.Count > 0 Then
                                    lblacinst.DataSource = TempTbl
                                    lblacinst.DataTextField = "CACC_DESC"
                                    lblacinst.DataValueField = "NACC_CODE"
                                    lblacinst.DataBind()
                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                    If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                        lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                    Else
                                        lblacinst.SelectedIndex = 0
                                    End If
                                End If
                        End Select
                        ' The two hidden fields go in before the select, and all three share the
                        ' second cell. SaveCashAC finds them by ID, so their order here affects
                        ' only the markup.
                        tc1.Controls.Add(HdnModule)
                        tc1.Controls.Add(hdndPType)
                        tc1.Controls.Add(lblacinst)
                        ' The second cell is added to the row whether or not a branch matched.
                        tr1.Controls.Add(tc1)
                    End If
                    ' loopCount advances once per data row, which gives each row the next suffix:
                    ' 100, 101, 102 and so on.
                    loopCount = loopCount + 1
                    RowCount = RowCount + 1
                    ' The row joins the table only after both cells are in it. Each data row adds
                    ' one to Table.Controls.Count.
                    Table.Controls.Add(tr1)
                    ' The While condition only guards against an empty table. The loop really ends
                    ' here, after one pass per row in order. With four rows, RowCount reaches 4
                    ' and the exit fires after the fourth row.
                    If RowCount = TotalCount Then
                        Exit While
                    End If
                End While
                ' Because this runs during Load, the table and every select and hidden field in it
                ' catch up on the page lifecycle once attached. ASP.NET then applies their posted
                ' values in its second post-data pass after Load, before the click handler runs.
                PlaceHoldAccounts.Controls.Add(Table)
            End If
        Catch ex As Exception
            ' If anything here throws, TabAccount is not added to PlaceHoldAccounts, because that
            ' step comes last. SaveCashAC then finds no table.
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub


    ''' <summary>
    ''' Builds "TabBank" with one heading row per bank payment type. Under each heading comes one
    ''' row per module that has a bank account for that type. Each row has a label, the module and
    ''' posting type hidden fields, and an account select.
    ''' </summary>
    Private Sub DrawBankAccount()
        ' Holds the bank rows, which are split into groups by payment type below.
        Dim dt_BankAccounts As New DataTable
        Dim dt_BankPaymentType As DataTable
        Dim strRep As String
        Dim loopCount As Integer
        Dim RowCount As Integer
        Dim Table As HtmlTable = New HtmlTable()

        RowCount = 0
        loopCount = 0
        Dim TotalCount As Integer = 0
        strRep = ""
        Try
            ' GetBankAccounts sorts by payment type, then module code, so the rows within each
            ' payment type come in module code order and get their suffixes in that order.
            dt_BankAccounts = _FABLL.GetBankAccounts()
            ' The payment types come from their own table in sorted order, which sets the order of
            ' the headings and the suffixes. For example, a first type with IPP and OPP rows and a
            ' second type with an OPP row give 100 and 101 under the first heading and 102 under
            ' the second.
            dt_BankPaymentType = _FABLL.GetBankPaymentType()
            ' The bank table is drawn only when at least one bank account row exists. Payment
            ' types alone draw nothing.
            If (dt_BankAccounts.Rows.Count > 0) Then
                Dim tc2 As New HtmlTableCell
                Dim tr2 As New HtmlTableRow
                Table.Attributes.Add("cellpadding", "5")
                Table.Attributes.Add("cellspacing", "5")
                Table.Attributes.Add("style", "float:left;")
                ' SaveBankAC finds this table by the ID "TabBank", so the two must match.
                Table.ID = "TabBank"
                tc2.Attributes.Add("colspan", "2")
                strRep &= "<h1 class='TDisplay' style='padding: 5px;'>Bank Accounts</h1>"
                tc2.InnerHtml = strRep
                tr2.Controls.Add(tc2)
                Table.Controls.Add(tr2)
                ' With bank rows but no payment types, only the "Bank Accounts" heading is drawn.
                ' SaveBankAC then finds no fields and sends an empty list, and SaveAccounts runs
                ' no UPDATE and returns True.
                If (dt_BankPaymentType.Rows.Count > 0) Then
                    Dim m As Integer
                    ' Bank rows whose payment type is absent from GetBankPaymentType's result are
                    ' never drawn, so this page cannot change their accounts.
                    For m = 0 To dt_BankPaymentType.Rows.Count - 1
                        Dim dt_BankPayType As New DataTable
                        ' Each payment type returned by GetBankPaymentType must have at least one
                        ' matching bank account row. CopyToDataTable throws on an empty selection,
                        ' the catch below logs it, and TabBank is never added to the page.
                        dt_BankPayType = dt_BankAccounts.Select("Bpc_Paytypes='" & dt_BankPaymentType.Rows(m)("Bpc_Paytypes") & "'").CopyToDataTable()
                        ' Once CopyToDataTable has succeeded, this test is always true, because
                        ' CopyToDataTable throws on an empty selection.
                        If (dt_BankPayType.Rows.Count > 0) Then
                            ' strRep is emptied so that the heading holds only this payment type's
                            ' text.
                            strRep = ""
                            Dim tc3 As New HtmlTableCell
                            Dim tr3 As New HtmlTableRow
                            tc3.Attributes.Add("colspan", "2")
                            ' The payment type's own text becomes the heading of its group.
                            strRep &= "<h1 class='TDisplay' style='padding: 5px;'>" & dt_BankPaymentType.Rows(m)("Bpc_Paytypes") & "</h1>"
                            tc3.InnerHtml = strRep
                            tr3.Controls.Add(tc3)
                            Table.Controls.Add(tr3)

                            ' These locals start as Nothing for each payment type, so each
                            ' payment type's rows start with no module seen.
                            Dim OPPCode As String = Nothing, IPPCode As String = Nothing, LBPCode As String = Nothing, PUPCode As String = Nothing, PBPCode As String = Nothing, CBPCode As String = Nothing, UCPCode As String = Nothing, NSPCode As String = Nothing, DBPCode As String = Nothing

                            ' RowCount restarts for each payment type because it indexes
                            ' dt_BankPayType, but loopCount does not restart. That keeps the
                            ' control IDs unique across payment types, and SaveBankAC depends on
                            ' this.
                            RowCount = 0
                            TotalCount = dt_BankPayType.Rows.Count

                            While dt_BankPayType.Rows.Count <> 0
                                ' strRep is emptied so that it holds only this row's label.
                                strRep = ""
                                Dim tc1 As New HtmlTableCell

                                Dim tr1 As New HtmlTableRow
                                ' RowCount indexes the rows of the current payment type only, not
                                ' the whole bank result.
                                Dim POSTINGMOD As String = dt_BankPayType.Rows(RowCount)("MODULES_CODE")

                                If Not IsDBNull(dt_BankPayType.Rows(RowCount)("MODULES_CODE")) Then
                                    ' This is the same code-to-label mapping as in the cash table.
                                    ' Keep the three copies in step when adding a module.
                                    Select Case POSTINGMOD
                                        Case "OPP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'> OP</label>"
                                            tc1.InnerHtml = strRep
                                            OPPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "IPP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>IP</label>"
                                            tc1.InnerHtml = strRep
                                            IPPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "LBP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Billing</label>"
                                            tc1.InnerHtml = strRep
                                            LBPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "PBP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Pharmacy</label>"
                                            tc1.InnerHtml = strRep
                                            PBPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "PUP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Store</label>"
                                            tc1.InnerHtml = strRep
                                            PUPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "CBP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Credit Collection</label>"
                                            tc1.InnerHtml = strRep
                                            CBPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "DBP"
                                            ' Only the DBP branch tests its variable. On the first
                                            ' DBP row of a payment type DBPCode is Nothing, which
                                            ' VB compares as an empty string, so the label is
                                            ' added. A second DBP row in the same payment type
                                            ' finds "DBP", gets no label cell, and its select ends
                                            ' up in the row's first cell.
                                            If POSTINGMOD <> DBPCode Then
                                                strRep &= "<label style='padding-left: 0px;color:black;'>Doctor's Billing</label>"
                                                tc1.InnerHtml = strRep
                                                DBPCode = POSTINGMOD
                                                tr1.Controls.Add(tc1)
                                            End If
                                        Case "UCP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>UCP</label>"
                                            tc1.InnerHtml = strRep
                                            UCPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "NSP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Nursing Station</label>"
                                            tc1.InnerHtml = strRep
                                            NSPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                    End Select

                                    ' Here the select and the second cell are created for every
                                    ' row, but only the branches below give them IDs and add them
                                    ' to the row.
                                    Dim lblacinst As New HtmlSelect
                                    tc1 = New HtmlTableCell
                                    ' For a module code outside these nine, no select or hidden
                                    ' fields are added, so that row has nothing to save.
                                    Select Case POSTINGMOD
                                        Case "OPP"
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            ' SaveBankAC looks these up as "ddlBanac_",
                                            ' "hdnmodBa_" and "hdnPTypeBa_" plus i + 100. All
                                            ' three tables sit on one page, so each table keeps
                                            ' its own prefixes to keep the IDs unique.
                                            lblacinst.ID = "ddlBanac_" & (loopCount + 100).ToString
                                            Dim HdnModBank As New HtmlInputHidden
                                            HdnModBank.ID = "hdnmodBa_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeBa_" & (loopCount + 100).ToString
                                            ' The module field takes the code read from the row,
                                            ' which equals the Case value.
                                            HdnModBank.Value = POSTINGMOD
                                            ' The selection covers only the current payment type,
                                            ' so each module is expected once per payment type.
                                            ' The first match supplies both the posting type and
                                            ' the stored account.
                                            DtAC = dt_BankPayType.Select("MODULES_CODE='OPP'").CopyToDataTable()
                                            ' The column lookup ignores case, so "Postingtype"
                                            ' reads the same column that DrawAccounts reads as
                                            ' "POSTINGTYPE".
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype").ToString

                                            ' As in the cash table, a new account query runs for
                                            ' each drawn bank row.
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                ' Every bank select gets "--Select--" at index 0, as
                                                ' in the cash table. Only the credit selects handle
                                                ' the placeholder differently.
                                                lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                                If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                                    ' A stored 42 selects the item with the value "42".
                                                    ' On a postback the user's posted choice replaces
                                                    ' this selection later in the request.
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.SelectedIndex = 0
                                                End If
                                            End If
                                            ' The hidden fields go in before the select, all in
                                            ' the second cell, which is then added to the row.
                                            tc1.Controls.Add(HdnModBank)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        ' The eight branches from here on repeat the OPP steps
                                        ' with their own module code in the filter. They assign
                                        ' the posting type Object straight to Value and let VB
                                        ' convert it, instead of calling ToString.
                                        Case "IPP"
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlBanac_" & (loopCount + 100).ToString
                                            Dim HdnModBank As New HtmlInputHidden
                                            HdnModBank.ID = "hdnmodBa_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeBa_" & (loopCount + 100).ToString
                                            HdnModBank.Value = POSTINGMOD
                                            DtAC = dt_BankPayType.Select("MODULES_CODE='IPP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                                If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.SelectedIndex = 0
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModBank)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "LBP"
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlBanac_" & (loopCount + 100).ToString
                                            Dim HdnModBank As New HtmlInputHidden
                                            HdnModBank.ID = "hdnmodBa_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeBa_" & (loopCount + 100).ToString
                                            HdnModBank.Value = POSTINGMOD
                                            DtAC = dt_BankPayType.Select("MODULES_CODE='LBP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                                If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.SelectedIndex = 0
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModBank)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "PBP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlBanac_" & (loopCount + 100).ToString
                                            Dim HdnModBank As New HtmlInputHidden
                                            HdnModBank.ID = "hdnmodBa_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeBa_" & (loopCount + 100).ToString
                                            HdnModBank.Value = POSTINGMOD

                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_BankPayType.Select("MODULES_CODE='PBP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                                If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.SelectedIndex = 0
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModBank)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "PUP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlBanac_" & (loopCount + 100).ToString
                                            Dim HdnModBank As New HtmlInputHidden
                                            HdnModBank.ID = "hdnmodBa_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeBa_" & (loopCount + 100).ToString
                                            HdnModBank.Value = POSTINGMOD

                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_BankPayType.Select("MODULES_CODE='PUP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                                If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.SelectedIndex = 0
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModBank)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "CBP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlBanac_" & (loopCount + 100).ToString
                                            Dim HdnModBank As New HtmlInputHidden
                                            HdnModBank.ID = "hdnmodBa_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeBa_" & (loopCount + 100).ToString
                                            HdnModBank.Value = POSTINGMOD
                                            Dim DtAC As New DataTable
                                            Dim TempTable As New DataTable
                                            DtAC = dt_BankPayType.Select("MODULES_CODE='CBP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                                If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.SelectedIndex = 0
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModBank)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        ' A DBP row that got no label above still gets its select
                                        ' and hidden fields here, with a suffix of its own.
                                        Case "DBP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlBanac_" & (loopCount + 100).ToString
                                            Dim HdnModBank As New HtmlInputHidden
                                            HdnModBank.ID = "hdnmodBa_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeBa_" & (loopCount + 100).ToString
                                            HdnModBank.Value = POSTINGMOD
                                            Dim DtAC As New DataTable
                                            Dim TempTable As New DataTable
                                            DtAC = dt_BankPayType.Select("MODULES_CODE='DBP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                                If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.SelectedIndex = 0
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModBank)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "UCP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlBanac_" & (loopCount + 100).ToString
                                            Dim HdnModBank As New HtmlInputHidden
                                            HdnModBank.ID = "hdnmodBa_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeBa_" & (loopCount + 100).ToString
                                            HdnModBank.Value = POSTINGMOD
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_BankPayType.Select("MODULES_CODE='UCP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                                If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.SelectedIndex = 0
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModBank)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "NSP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlBanac_" & (loopCount + 100).ToString
                                            Dim HdnModBank As New HtmlInputHidden
                                            HdnModBank.ID = "hdnmodBa_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeBa_" & (loopCount + 100).ToString
                                            HdnModBank.Value = POSTINGMOD
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_BankPayType.Select("MODULES_CODE='NSP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                lblacinst.Items.Insert(0, New ListItem("--Select--", 0))

                                                If DtAC.Rows.Count > 0 And Not IsDBNull(DtAC.Rows(0)("NACC_CODE")) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.SelectedIndex = 0
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModBank)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                    End Select


                                End If
                                ' loopCount advances even for a row that built no select. That
                                ' suffix is then simply absent, and SaveBankAC skips it.
                                loopCount = loopCount + 1
                                RowCount = RowCount + 1
                                ' Every bank data row is added to the table. A row whose code
                                ' matched no branch is added with no cells.
                                Table.Controls.Add(tr1)
                                ' This ends the pass once every row of the current payment type
                                ' has been visited. The While test only stops an empty selection
                                ' from starting.
                                If RowCount = TotalCount Then
                                    Exit While
                                End If
                            End While
                        End If
                    Next
                End If
                ' The table reaches the page only if every payment type was processed without an
                ' exception.
                PlaceBankAccount.Controls.Add(Table)
            End If
        Catch ex As Exception
            ' The error is only logged, and the user is shown no message about it.
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds "TabCredit" the same way as the bank table. The difference is that credit rows are
    ''' grouped by POSTINGTYPE1, and the "--Select--" entry is added only for a stored code of 0.
    ''' </summary>
    Private Sub DrawCreditAccount()
        ' Holds the credit rows, sorted by POSTINGTYPE1 and then by module code.
        Dim dt_creditAccounts As New DataTable
        Dim dt_creditPaymentType As New DataTable
        Dim strRep As String
        Dim loopCount As Integer
        Dim RowCount As Integer
        Dim Table As HtmlTable = New HtmlTable()

        RowCount = 0
        loopCount = 0
        Dim TotalCount As Integer = 0
        strRep = ""
        Try
            ' POSTINGTYPE1 is the credit payment type that the rows are grouped by. POSTINGTYPE is
            ' the posting type sent back for the UPDATE.
            dt_creditAccounts = _FABLL.GetCreditAccounts()
            ' The credit payment types come from fa_credit_paytype under the same Bpc_Paytypes
            ' alias as the bank types. Their sorted order sets the order of the headings and the
            ' suffixes.
            dt_creditPaymentType = _FABLL.GetCreditPaymentType()
            If (dt_creditAccounts.Rows.Count > 0) Then
                Dim tc2 As New HtmlTableCell
                Dim tr2 As New HtmlTableRow
                Table.Attributes.Add("cellpadding", "5")
                Table.Attributes.Add("cellspacing", "5")
                Table.Attributes.Add("style", "float:left;")
                ' SaveCreditAC finds this table by the ID "TabCredit", so the two must match.
                Table.ID = "TabCredit"
                tc2.Attributes.Add("colspan", "2")
                strRep &= "<h1 class='TDisplay' style='padding: 5px;'>Credit Accounts</h1>"
                tc2.InnerHtml = strRep
                tr2.Controls.Add(tc2)
                Table.Controls.Add(tr2)
                ' With credit rows but no payment types, only the heading is drawn, and
                ' SaveCreditAC saves an empty list.
                If (dt_creditPaymentType.Rows.Count > 0) Then
                    Dim m As Integer
                    ' Credit rows whose POSTINGTYPE1 matches no credit payment type are never
                    ' drawn, so this page cannot change them.
                    For m = 0 To dt_creditPaymentType.Rows.Count - 1
                        Dim dt_creditPayType As New DataTable
                        ' Credit rows are matched on POSTINGTYPE1 against the Bpc_Paytypes value
                        ' of each credit payment type. Each type needs at least one match, because
                        ' CopyToDataTable throws on an empty selection and the credit table is
                        ' then never added.
                        dt_creditPayType = dt_creditAccounts.Select("POSTINGTYPE1='" & dt_creditPaymentType.Rows(m)("Bpc_Paytypes") & "'").CopyToDataTable()
                        If (dt_creditPayType.Rows.Count > 0) Then
                            strRep = ""
                            Dim tc3 As New HtmlTableCell
                            Dim tr3 As New HtmlTableRow
                            tc3.Attributes.Add("colspan", "2")
                            strRep &= "<h1 class='TDisplay' style='padding: 5px;'>" & dt_creditPaymentType.Rows(m)("Bpc_Paytypes") & "</h1>"
                            tc3.InnerHtml = strRep
                            tr3.Controls.Add(tc3)
                            Table.Controls.Add(tr3)

                            ' These locals start as Nothing for each payment type, so each
                            ' payment type's rows start with no module seen.
                            Dim OPPCode As String = Nothing, IPPCode As String = Nothing, LBPCode As String = Nothing, PUPCode As String = Nothing, PBPCode As String = Nothing, CBPCode As String = Nothing, UCPCode As String = Nothing, NSPCode As String = Nothing, DBPCode As String = Nothing

                            ' RowCount restarts for each payment type, but loopCount does not, so
                            ' the IDs stay unique across the whole credit table.
                            RowCount = 0
                            TotalCount = dt_creditPayType.Rows.Count

                            While dt_creditPayType.Rows.Count <> 0
                                strRep = ""
                                Dim tc1 As New HtmlTableCell

                                Dim tr1 As New HtmlTableRow
                                ' RowCount indexes the rows of the current credit payment type
                                ' only.
                                Dim POSTINGMOD As String = dt_creditPayType.Rows(RowCount)("MODULES_CODE")

                                If Not IsDBNull(dt_creditPayType.Rows(RowCount)("MODULES_CODE")) Then
                                    ' This is the same code-to-label mapping as in the cash and
                                    ' bank tables. A new module code must be added to all three.
                                    Select Case POSTINGMOD
                                        Case "OPP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'> OP</label>"
                                            tc1.InnerHtml = strRep
                                            OPPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "IPP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>IP</label>"
                                            tc1.InnerHtml = strRep
                                            IPPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "LBP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Billing</label>"
                                            tc1.InnerHtml = strRep
                                            LBPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "PBP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Pharmacy</label>"
                                            tc1.InnerHtml = strRep
                                            PBPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "PUP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Store</label>"
                                            tc1.InnerHtml = strRep
                                            PUPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "CBP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Credit Collection</label>"
                                            tc1.InnerHtml = strRep
                                            CBPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        ' Unlike the bank table, every DBP row gets a label here.
                                        ' The repeat test sits on UCP instead.
                                        Case "DBP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Doctor's Billing</label>"
                                            tc1.InnerHtml = strRep
                                            DBPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                        Case "UCP"
                                            ' The first UCP row of a payment type finds UCPCode
                                            ' Nothing and gets its label. A second UCP row in the
                                            ' same payment type gets no label cell, so its select
                                            ' ends up in the row's first cell.
                                            If POSTINGMOD <> UCPCode Then
                                                strRep &= "<label style='padding-left: 0px;color:black;'>UCP</label>"
                                                tc1.InnerHtml = strRep
                                                UCPCode = POSTINGMOD
                                                tr1.Controls.Add(tc1)
                                            End If
                                        Case "NSP"
                                            strRep &= "<label style='padding-left: 0px;color:black;'>Nursing Station</label>"
                                            tc1.InnerHtml = strRep
                                            NSPCode = POSTINGMOD
                                            tr1.Controls.Add(tc1)
                                    End Select

                                    Dim lblacinst As New HtmlSelect
                                    tc1 = New HtmlTableCell
                                    ' A module code outside these nine gets no select or hidden
                                    ' fields, and its suffix is never found by SaveCreditAC.
                                    Select Case POSTINGMOD
                                        Case "OPP"
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            ' SaveCreditAC looks these up as "ddlcredac_",
                                            ' "hdnmodCr_" and "hdnPTypeCr_" plus i + 100. The
                                            ' prefixes differ from the cash and bank ones so the
                                            ' IDs stay unique on the page.
                                            lblacinst.ID = "ddlcredac_" & (loopCount + 100).ToString

                                            Dim HdnModCred As New HtmlInputHidden
                                            HdnModCred.ID = "hdnmodCr_" & (loopCount + 100).ToString

                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeCr_" & (loopCount + 100).ToString

                                            HdnModCred.Value = POSTINGMOD
                                            ' The selection covers only the current payment type,
                                            ' and the first matching row supplies the posting type
                                            ' and the stored account.
                                            DtAC = dt_creditPayType.Select("MODULES_CODE='OPP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            ' A new account query runs for each drawn credit row.
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                ' Unlike the cash and bank selects, "--Select--" is
                                                ' added here only when the stored code is 0. After a
                                                ' non-zero account has been saved, the list holds
                                                ' accounts alone and offers no 0 entry.
                                                If (DtAC.Rows.Count > 0 And DtAC.Rows(0)("NACC_CODE") <> 0) Then
                                                    ' A stored 42 selects the item with the value "42".
                                                    ' With no placeholder in this list, each account's
                                                    ' index is one lower than in a list that starts with
                                                    ' "--Select--".
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    ' Nothing marks an item as selected in this case,
                                                    ' and a single select with no selected item shows
                                                    ' its first option, which is this placeholder.
                                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModCred)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "IPP"
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlcredac_" & (loopCount + 100).ToString
                                            Dim HdnModCred As New HtmlInputHidden
                                            HdnModCred.ID = "hdnmodCr_" & (loopCount + 100).ToString
                                            HdnModCred.Value = POSTINGMOD
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeCr_" & (loopCount + 100).ToString
                                            DtAC = dt_creditPayType.Select("MODULES_CODE='IPP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                If (DtAC.Rows.Count > 0 And DtAC.Rows(0)("NACC_CODE") <> 0) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModCred)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "LBP"
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlcredac_" & (loopCount + 100).ToString
                                            Dim HdnModCred As New HtmlInputHidden
                                            HdnModCred.ID = "hdnmodCr_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeCr_" & (loopCount + 100).ToString
                                            HdnModCred.Value = POSTINGMOD
                                            DtAC = dt_creditPayType.Select("MODULES_CODE='LBP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                If (DtAC.Rows.Count > 0 And DtAC.Rows(0)("NACC_CODE") <> 0) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModCred)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "PBP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlcredac_" & (loopCount + 100).ToString
                                            Dim HdnModCred As New HtmlInputHidden
                                            HdnModCred.ID = "hdnmodCr_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeCr_" & (loopCount + 100).ToString
                                            HdnModCred.Value = POSTINGMOD

                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_creditPayType.Select("MODULES_CODE='PBP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                If (DtAC.Rows.Count > 0 And DtAC.Rows(0)("NACC_CODE") <> 0) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModCred)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "PUP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlcredac_" & (loopCount + 100).ToString
                                            Dim HdnModCred As New HtmlInputHidden
                                            HdnModCred.ID = "hdnmodCr_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeCr_" & (loopCount + 100).ToString
                                            HdnModCred.Value = POSTINGMOD

                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_creditPayType.Select("MODULES_CODE='PUP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                If (DtAC.Rows.Count > 0 And DtAC.Rows(0)("NACC_CODE") <> 0) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModCred)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "CBP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlcredac_" & (loopCount + 100).ToString

                                            Dim HdnModCred As New HtmlInputHidden
                                            HdnModCred.ID = "hdnmodCr_" & (loopCount + 100).ToString

                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeCr_" & (loopCount + 100).ToString

                                            HdnModCred.Value = POSTINGMOD
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_creditPayType.Select("MODULES_CODE='CBP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                If (DtAC.Rows.Count > 0 And DtAC.Rows(0)("NACC_CODE") <> 0) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModCred)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "DBP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlcredac_" & (loopCount + 100).ToString

                                            Dim HdnModCred As New HtmlInputHidden
                                            HdnModCred.ID = "hdnmodCr_" & (loopCount + 100).ToString

                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeCr_" & (loopCount + 100).ToString

                                            HdnModCred.Value = POSTINGMOD
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_creditPayType.Select("MODULES_CODE='DBP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                If (DtAC.Rows.Count > 0 And DtAC.Rows(0)("NACC_CODE") <> 0) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModCred)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        ' A UCP row that got no label above still gets its select
                                        ' and hidden fields here, with a suffix of its own.
                                        Case "UCP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlcredac_" & (loopCount + 100).ToString
                                            Dim HdnModCred As New HtmlInputHidden
                                            HdnModCred.ID = "hdnmodCr_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeCr_" & (loopCount + 100).ToString
                                            HdnModCred.Value = POSTINGMOD
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_creditPayType.Select("MODULES_CODE='UCP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")
                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                If (DtAC.Rows.Count > 0 And DtAC.Rows(0)("NACC_CODE") <> 0) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModCred)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                        Case "NSP"
                                            lblacinst.Attributes.Add("style", "padding-left: 0px;color:black;width: 70%;")
                                            lblacinst.ID = "ddlcredac_" & (loopCount + 100).ToString
                                            Dim HdnModCred As New HtmlInputHidden
                                            HdnModCred.ID = "hdnmodCr_" & (loopCount + 100).ToString
                                            Dim hdndPType As New HtmlInputHidden
                                            hdndPType.ID = "hdnPTypeCr_" & (loopCount + 100).ToString
                                            HdnModCred.Value = POSTINGMOD
                                            Dim TempTable As New DataTable
                                            Dim DtAC As New DataTable
                                            DtAC = dt_creditPayType.Select("MODULES_CODE='NSP'").CopyToDataTable()
                                            hdndPType.Value = DtAC.Rows(0)("Postingtype")

                                            TempTable = _FABLL.FillData()
                                            If TempTable.Rows.Count > 0 Then
                                                lblacinst.DataSource = TempTable
                                                lblacinst.DataTextField = "CACC_DESC"
                                                lblacinst.DataValueField = "NACC_CODE"
                                                lblacinst.DataBind()
                                                If (DtAC.Rows.Count > 0 And DtAC.Rows(0)("NACC_CODE") <> 0) Then
                                                    lblacinst.Value = DtAC.Rows(0)("NACC_CODE")
                                                Else
                                                    lblacinst.Items.Insert(0, New ListItem("--Select--", 0))
                                                End If
                                            End If
                                            tc1.Controls.Add(HdnModCred)
                                            tc1.Controls.Add(hdndPType)
                                            tc1.Controls.Add(lblacinst)
                                            tr1.Controls.Add(tc1)
                                    End Select


                                End If
                                ' loopCount advances once per data row, across all payment types,
                                ' so each credit row's suffix is unique.
                                loopCount = loopCount + 1
                                RowCount = RowCount + 1
                                ' A row whose code matched no branch is still added, with no
                                ' cells.
                                Table.Controls.Add(tr1)
                                ' This ends the pass after the last row of the current payment
                                ' type. RowCount is reset for the next type, but loopCount is not.
                                If RowCount = TotalCount Then
                                    Exit While
                                End If
                            End While
                        End If
                    Next
                End If
                ' The table reaches the page only if every payment type was processed without an
                ' exception. Otherwise SaveCreditAC finds no table.
                PlaceCreditAccount.Controls.Add(Table)
            End If
        Catch ex As Exception
            ' The log entry names DrawCreditAccount, and the cash and bank tables are not
            ' affected.
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub


    ''' <summary>
    ''' Puts the stored settings into the fixed checkboxes, text box and lists. It returns False if
    ''' any assignment throws.
    ''' </summary>
    Private Function LoadParameter() As Boolean
        ' With no stored row, every list ends on "--Select--" and every checkbox is cleared,
        ' because the returned object holds only False and 0.
        Dim objFAD As New FAInterfaceDto
        Dim oldt As New DataTable
        Try
            ' Fill must have run first so that each list holds its items. Setting SelectedValue to
            ' a code that is not in a filled list throws. The catch then logs it, skips every
            ' assignment after that one, and returns False.
            objFAD = _FABLL.GetParameterSettings()
            chk_postcompli.Checked = objFAD.postcompli
            chk_blkposteddata.Checked = objFAD.blkposteddata
            ' Control and property names differ in two places: chk_storebill maps to GRNstorebill,
            ' and chk_Gst maps to GstInSeparateAC. SaveSettings must pair them the same way.
            chk_storebill.Checked = objFAD.GRNstorebill
            chk_Consumptionpost.Checked = objFAD.Consumptionpost
            chk_Indcardcollectionpost.Checked = objFAD.Indcardcollectionpost
            ' SelectedValue receives the Integer converted to text, so 0 selects "--Select--" and
            ' 42 selects the account whose value is "42".
            Ddl_purOtherAdj.SelectedValue = objFAD.purOtherAdj
            Ddl_purOtherAdjcc.SelectedValue = objFAD.purOtherAdjcc
            Ddl_Purcrnoteac.SelectedValue = objFAD.Purcrnoteac
            Ddl_Purcashdisac.SelectedValue = objFAD.Purcashdisac
            ' The round limit goes into the text box as stored. SaveSettings sends back whatever
            ' text is in it.
            txt_roundlimit.Value = objFAD.roundlimit
            Ddl_roundac.SelectedValue = objFAD.roundac
            Ddl_creditdispute.SelectedValue = objFAD.creditdispute
            Ddl_creditdiscount.SelectedValue = objFAD.creditdiscount
            Ddl_creditcollextra.SelectedValue = objFAD.creditcollextra
            Ddl_credittds.SelectedValue = objFAD.credittds
            chk_Gst.Checked = objFAD.GstInSeparateAC
            chk_PurchaseTaxbased.Checked = objFAD.PurchaseTaxbased
            chk_ptaxseperation.Checked = objFAD.ptaxseperation
            ' The Dbl_ spelling matches the list that Fill binds.
            Dbl_ipcashtempac.SelectedValue = objFAD.ipcashtempac
            Ddl_extradis.SelectedValue = objFAD.extradis
            Ddl_tcsac.SelectedValue = objFAD.tcsac
            Ddl_phnsac.SelectedValue = objFAD.phnsac
            Ddl_servicetax.SelectedValue = objFAD.servicetax
            Ddl_edcess.SelectedValue = objFAD.edcess
            Ddl_shedcess.SelectedValue = objFAD.shedcess
            Ddl_Opadvance.SelectedValue = objFAD.Opadvance
            Ddl_opcashtempac.SelectedValue = objFAD.opcashtempac
            Ddl_collservicetax.SelectedValue = objFAD.collservicetax
            Ddl_colledcess.SelectedValue = objFAD.colledcess
            Ddl_collshedcess.SelectedValue = objFAD.collshedcess
            Ddl_labipcrac.SelectedValue = objFAD.labipcrac
            Ddl_labopcrac.SelectedValue = objFAD.labopcrac

            ' Reached only when every assignment above has succeeded.
            Return True
        Catch ex As Exception
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies every fixed control into one settings object and saves it. It then saves the three
    ''' dynamic account tables.
    ''' </summary>
    Private Function SaveSettings() As Boolean
        ' A fresh object is filled from every control, so each save writes the whole settings row,
        ' not just the fields that changed.
        Dim objFAD As New FAInterfaceDto
        ' The first save's result overwrites this starting value.
        Dim Result As Boolean = True
        Try
            ' Every conversion from control text happens in this block, before the first save. A
            ' list value that is not a whole number, or a round limit text that does not convert
            ' to Decimal (an empty box included), throws here, and the catch returns False before
            ' any table is written.
            objFAD.postcompli = chk_postcompli.Checked
            objFAD.blkposteddata = chk_blkposteddata.Checked
            ' These pairings must mirror LoadParameter exactly, or a saved value would reload into
            ' a different control.
            objFAD.GRNstorebill = chk_storebill.Checked
            objFAD.Consumptionpost = chk_Consumptionpost.Checked
            objFAD.Indcardcollectionpost = chk_Indcardcollectionpost.Checked
            ' A list left on "--Select--" gives "0" here, which is the value stored for an unset
            ' account.
            objFAD.purOtherAdj = Ddl_purOtherAdj.SelectedValue
            ' VB converts the SelectedValue text to Integer, so "42" becomes 42 and "0" becomes 0.
            objFAD.purOtherAdjcc = Ddl_purOtherAdjcc.SelectedValue
            objFAD.Purcrnoteac = Ddl_Purcrnoteac.SelectedValue
            objFAD.Purcashdisac = Ddl_Purcashdisac.SelectedValue
            ' The round limit is taken from the text box as typed, and this page does not check it
            ' before saving.
            objFAD.roundlimit = txt_roundlimit.Value
            objFAD.roundac = Ddl_roundac.SelectedValue
            objFAD.creditdispute = Ddl_creditdispute.SelectedValue
            objFAD.creditdiscount = Ddl_creditdiscount.SelectedValue
            objFAD.creditcollextra = Ddl_creditcollextra.SelectedValue
            objFAD.credittds = Ddl_credittds.SelectedValue
            objFAD.GstInSeparateAC = chk_Gst.Checked
            objFAD.PurchaseTaxbased = chk_PurchaseTaxbased.Checked
            objFAD.ptaxseperation = chk_ptaxseperation.Checked
            objFAD.ipcashtempac = Dbl_ipcashtempac.SelectedValue
            objFAD.extradis = Ddl_extradis.SelectedValue
            objFAD.tcsac = Ddl_tcsac.SelectedValue
            objFAD.phnsac = Ddl_phnsac.SelectedValue
            objFAD.servicetax = Ddl_servicetax.SelectedValue
            objFAD.edcess = Ddl_edcess.SelectedValue
            objFAD.shedcess = Ddl_shedcess.SelectedValue
            objFAD.Opadvance = Ddl_Opadvance.SelectedValue
            objFAD.opcashtempac = Ddl_opcashtempac.SelectedValue
            objFAD.collservicetax = Ddl_collservicetax.SelectedValue
            objFAD.colledcess = Ddl_colledcess.SelectedValue
            objFAD.collshedcess = Ddl_collshedcess.SelectedValue
            objFAD.labipcrac = Ddl_labipcrac.SelectedValue
            objFAD.labopcrac = Ddl_labopcrac.SelectedValue
            ' The parameter settings are written first, then the cash, bank and credit mappings.
            ' Each of those three catches its own errors and returns False, so a failure in one
            ' does not stop the later ones from running, and any failure makes the result False.
            Result = _FABLL.SaveParameterSettings(objFAD)

            ' SaveCashAC sits on the left of And, so it runs even when Result is already False. If
            ' SaveParameterSettings throws instead of returning, control goes to the catch and
            ' none of these three saves runs.
            Result = SaveCashAC() And Result
            Result = SaveBankAC() And Result
            Result = SaveCreditAC() And Result
            Return Result
        Catch ex As Exception
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' A False result here makes the click handler show the error message.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads back each cash row's module, posting type and chosen account by rebuilding the IDs
    ''' DrawAccounts assigned. It then saves them as one list.
    ''' </summary>
    Private Function SaveCashAC() As Boolean
        Dim Result As Boolean = True
        ' Collects one FICashAc per drawn cash row, in suffix order.
        Dim aCashAc As New List(Of FICashAc)
        Dim Table As New HtmlTable
        Try
            ' This finds the table by the ID DrawAccounts gave it. When no cash rows were drawn,
            ' the lookup returns Nothing, the next line throws into the catch, and the method
            ' returns False.
            Table = CType(Me.PlaceHoldAccounts.FindControl("TabAccount"), HtmlTable)
            ' Table.Controls counts the header row as well as the data rows, so this range always
            ' reaches the highest suffix DrawAccounts used. For example, three modules give four
            ' rows, so i runs 0 to 3, suffixes 100 to 102 are found and 103 finds nothing.
            For i As Integer = 0 To Table.Controls.Count - 1
                ' A new object is made for every index, but only the ones with a module field are
                ' added to the list.
                Dim objCash As New FICashAc
                ' The table is not a naming container, so FindControl searches the table's naming
                ' container. IDs must therefore be unique there, which is why each table uses its
                ' own prefixes, and a duplicate ID would make FindControl throw.
                Dim hp As HtmlInputHidden = CType(Table.FindControl("hdnPType_" & (i + 100).ToString), HtmlInputHidden)
                Dim hm As HtmlInputHidden = CType(Table.FindControl("hdnmod_" & (i + 100).ToString), HtmlInputHidden)
                Dim lb As HtmlSelect = CType(Table.FindControl("lblcashac_" & (i + 100).ToString), HtmlSelect)
                ' Indices with no module field are left out. These are positions beyond the data
                ' rows, or rows whose module code built no fields.
                If hm IsNot Nothing Then
                    ' hp and lb are not checked for Nothing. DrawAccounts adds the module field,
                    ' the posting type field and the select together, so a found module field
                    ' means the other two exist.
                    objCash.PostingType = hp.Value
                    objCash.ModuleCode = hm.Value
                    ' HtmlSelect.Value is the posted selection, so a row left on "--Select--" is
                    ' saved with account code 0.
                    objCash.Nacccode = lb.Value
                    aCashAc.Add(objCash)
                End If
            Next
            ' Every cash row goes to the data layer in one call, including rows the user did not
            ' change.
            Result = _FABLL.SaveCashAc(aCashAc)
            ' SaveCashAc returns True once every UPDATE has run. A database error reaches the
            ' catch below instead, and the rows updated before it stay updated, because
            ' SaveAccounts runs its UPDATEs without a transaction.
            Return Result
        Catch ex As Exception
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads back each bank row by rebuilding the IDs DrawBankAccount assigned, and saves them as
    ''' one list.
    ''' </summary>
    Private Function SaveBankAC() As Boolean
        Dim Result As Boolean = True
        ' One FIBankAc per drawn bank row. It carries only the module code, the posting type and
        ' the account, not the payment type.
        Dim aBankAc As New List(Of FIBankAc)
        Dim Table As New HtmlTable
        Try
            ' When no bank account rows were drawn, TabBank is absent, the loop line throws into
            ' the catch, and the method returns False.
            Table = CType(Me.PlaceBankAccount.FindControl("TabBank"), HtmlTable)
            ' The count is one header row, plus one heading row per payment type, plus the data
            ' rows, so it always covers every loopCount suffix. For example, two payment types
            ' with three modules each give 1 + 2 + 6 = 9 rows. Then i runs 0 to 8, and fields
            ' exist only for 100 to 105.
            For i As Integer = 0 To Table.Controls.Count - 1
                Dim objBank As New FIBankAc
                Dim hp As HtmlInputHidden = CType(Table.FindControl("hdnPTypeBa_" & (i + 100).ToString), HtmlInputHidden)
                Dim hm As HtmlInputHidden = CType(Table.FindControl("hdnmodBa_" & (i + 100).ToString), HtmlInputHidden)
                Dim lb As HtmlSelect = CType(Table.FindControl("ddlBanac_" & (i + 100).ToString), HtmlSelect)
                ' Suffixes with no module field are skipped. These are heading-row positions, or
                ' rows with a module code outside the nine handled ones.
                If hm IsNot Nothing Then
                    ' As in the cash table, each branch adds the module field, the posting type
                    ' field and the select together, so hp and lb exist whenever hm does.
                    objBank.PostingType = hp.Value
                    objBank.ModuleCode = hm.Value
                    ' A bank row left on "--Select--" is saved with account code 0.
                    objBank.Nacccode = lb.Value
                    aBankAc.Add(objBank)
                End If
            Next
            ' The whole list goes to SaveBankAc in one call, and each row's UPDATE is matched on
            ' module code and posting type.
            Result = _FABLL.SaveBankAc(aBankAc)
            Return Result
        Catch ex As Exception
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads back each credit row by rebuilding the IDs DrawCreditAccount assigned, and saves them
    ''' as one list.
    ''' </summary>
    Private Function SaveCreditAC() As Boolean
        Dim Result As Boolean = True
        ' One FICreditAc per drawn credit row. Like the bank rows, it carries no payment type.
        Dim aCreditAc As New List(Of FICreditAc)
        Dim Table As New HtmlTable
        Try
            ' When no credit account rows were drawn, TabCredit is absent, the loop line throws
            ' into the catch, and the method returns False.
            Table = CType(Me.PlaceCreditAccount.FindControl("TabCredit"), HtmlTable)
            ' As in the bank table, the header and payment-type heading rows make the count larger
            ' than the number of data rows, so every suffix used by DrawCreditAccount falls inside
            ' the range.
            For i As Integer = 0 To Table.Controls.Count - 1
                Dim objCredit As New FICreditAc
                Dim hp As HtmlInputHidden = CType(Table.FindControl("hdnPTypeCr_" & (i + 100).ToString), HtmlInputHidden)
                Dim hm As HtmlInputHidden = CType(Table.FindControl("hdnmodCr_" & (i + 100).ToString), HtmlInputHidden)
                Dim lb As HtmlSelect = CType(Table.FindControl("ddlcredac_" & (i + 100).ToString), HtmlSelect)
                ' Suffixes that belong to heading rows, or to rows with a module code outside the
                ' nine, have no module field and are skipped.
                If hm IsNot Nothing Then
                    objCredit.PostingType = hp.Value
                    objCredit.ModuleCode = hm.Value
                    ' A credit row on "--Select--" saves 0. A credit list with no placeholder
                    ' always posts a real account.
                    objCredit.Nacccode = lb.Value
                    aCreditAc.Add(objCredit)
                End If
            Next
            ' An error thrown by the data layer reaches the catch below and makes this return
            ' False.
            Result = _FABLL.SaveCreditAc(aCreditAc)
            Return Result
        Catch ex As Exception
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' ServerClick is raised after Page_Load. By then the three dynamic tables have been rebuilt
    ''' and their posted values loaded, so SaveSettings reads what the user chose.
    ''' </summary>
    Protected Sub btnSettingSave_ServerClick(sender As Object, e As EventArgs) Handles btnSettingSave.ServerClick
        ' The handler only chooses which script to send back. All of the saving happens in
        ' SaveSettings.
        Try
            ' SaveSettings returns True only when the settings row and all three account saves
            ' have succeeded.
            If SaveSettings() = True Then
                ' Passing False runs the success script straight away instead of deferring it to
                ' document-ready.
                RunScript("ShowSuccess();", False)

            Else
                ' The same error text is shown whichever part of the save failed, and the log
                ' holds the details.
                RunScript("ShowError('Error','Settings Cannot be Saved.');", False)
            End If
        Catch ex As Exception
            ' SaveSettings already catches its own errors. This catch covers RunScript and
            ' anything else in this handler.
            RunScript("ShowError('Error','Settings Cannot be Saved.');", False)
            _genfa.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Sends a script block to the browser with the response, using a key that differs on each
    ''' call.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal onDocumentReady As Boolean = False)
        ' When onDocumentReady is True, the script is deferred into a jQuery document-ready
        ' handler. The callers here pass False, so the script runs as soon as its block loads.
        If onDocumentReady = True Then
            ' For example, "ShowSuccess();" becomes "$(document).ready(function() {
            ' ShowSuccess();});".
            Script = "$(document).ready(function() {   " & Script & "});"
        End If
        ' RegisterClientScriptBlock ignores a second block with the same type and key. The key
        ' therefore joins the current second with Rnd(1500), a value in [0, 1), so that repeated
        ' calls in one request each register. The final True adds the script tags. Going through
        ' ScriptManager lets the script reach the browser on asynchronous postbacks as well.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)

    End Sub

End Class
