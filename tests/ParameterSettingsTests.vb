Imports System.IO
Imports System.Net
Imports Xunit

''' <summary>The Parameter Settings page: opening, saving and the session check, through the site on a fresh sample database.</summary>
Public Class ParameterSettingsTests
    Private ReadOnly site As New Site()

    Public Sub New()
        Site.ResetDatabase()
    End Sub

    ''' <summary>
    ''' The field's constructor has already reset the database, so the expectations below are the
    ''' sample data's stored values.
    ''' </summary>
    <Fact>
    Public Sub OpeningTheSettingsFillsTheListsShowsTheStoredValuesAndDrawsTheTables()
        Dim page = site.OpenSignedIn()

        ' The list opens with a "0" / "--Select--" placeholder and holds 9 entries in all,
        ' placeholder included.
        Dim accounts = Site.Options(page, "Ddl_roundac")
        Assert.Equal(Tuple.Create("0", "--Select--"), accounts(0))
        Assert.Equal(9, accounts.Count)
        Assert.Contains(Tuple.Create("4001", "Round Off A/c"), accounts)
        Assert.Equal("4001", Site.SelectedValue(page, "Ddl_roundac"))
        Assert.Equal("4002", Site.SelectedValue(page, "Ddl_purOtherAdj"))
        ' "0" is the placeholder, so no account is stored for this list; SelectedValue falls back
        ' to the first option when none is marked.
        Assert.Equal("0", Site.SelectedValue(page, "Ddl_labopcrac"))
        Assert.True(Site.IsChecked(page, "chk_postcompli"))
        Assert.False(Site.IsChecked(page, "chk_blkposteddata"))
        ' The stored limit is shown with two decimals, as "5.00".
        Assert.Equal("5.00", Site.FormFields(page)("txt_roundlimit"))

        Assert.Contains("Cash Accounts", page)
        ' Each table row pairs a hidden module field with the account list of the same numeric
        ' suffix, and RowLabel reads that row's label.
        Assert.Equal("OP", Site.RowLabel(page, "hdnmod_103"))
        Assert.Equal("1001", Site.SelectedValue(page, "lblcashac_103"))
        Assert.Contains("Bank Accounts", page)
        Assert.Equal("Pharmacy", Site.RowLabel(page, "hdnmodBa_102"))
        Assert.Equal("2002", Site.SelectedValue(page, "ddlBanac_102"))
        Assert.Contains("Credit Accounts", page)
        Assert.Equal("IP", Site.RowLabel(page, "hdnmodCr_102"))
        Assert.Equal("3002", Site.SelectedValue(page, "ddlcredac_102"))
    End Sub

    <Fact>
    Public Sub SavingStoresTheSettingsAndTheRowsAndOpeningAgainShowsThem()
        Dim page = site.OpenSignedIn()
        ' A Nothing value drops the field from the post, as a browser does for an unchecked
        ' checkbox, so chk_postcompli is saved as off.
        Dim response = site.Save(page, New Dictionary(Of String, String) From {
            {"chk_postcompli", Nothing}, {"chk_Gst", "on"}, {"txt_roundlimit", "12.5"},
            {"Ddl_credittds", "3001"}, {"lblcashac_100", "1002"}, {"ddlBanac_101", "2001"}, {"ddlcredac_101", "3002"}})

        ' The success script in the response body is the only sign that the save went through.
        Assert.Contains("ShowSuccess();", Site.Body(response))
        Assert.False(CBool(Site.Scalar("SELECT postcompli FROM fa_parameter_settings")))
        Assert.True(CBool(Site.Scalar("SELECT gstinseparateac FROM fa_parameter_settings")))
        Assert.Equal(12.5D, CDec(Site.Scalar("SELECT roundlimit FROM fa_parameter_settings")))
        Assert.Equal(3001, CInt(Site.Scalar("SELECT credittds FROM fa_parameter_settings")))
        Assert.Equal(1002, CInt(Site.Scalar("SELECT nacc_code FROM fa_cash_account WHERE modules_code = 'DBP'")))
        Assert.Equal(2001, CInt(Site.Scalar("SELECT nacc_code FROM fa_bank_account WHERE modules_code = 'OPP'")))
        Assert.Equal(3002, CInt(Site.Scalar("SELECT nacc_code FROM fa_credit_account WHERE modules_code = 'UCP' AND postingtype = 'CORP'")))

        ' A new Site has an empty cookie container, so it signs in afresh and the page is drawn
        ' again from the stored values.
        page = New Site().OpenSignedIn()
        Assert.False(Site.IsChecked(page, "chk_postcompli"))
        Assert.True(Site.IsChecked(page, "chk_Gst"))
        ' 12.5 is shown back with two decimals, as "12.50".
        Assert.Equal("12.50", Site.FormFields(page)("txt_roundlimit"))
        Assert.Equal("3001", Site.SelectedValue(page, "Ddl_credittds"))
        Assert.Equal("1002", Site.SelectedValue(page, "lblcashac_100"))
        Assert.Equal("2001", Site.SelectedValue(page, "ddlBanac_101"))
        Assert.Equal("3002", Site.SelectedValue(page, "ddlcredac_101"))
    End Sub

    <Fact>
    Public Sub BeforeAnySaveTheSettingsAreShownUnset()
        ' With no settings row, the page must fall back to unchecked boxes, placeholder selections
        ' and a "0" limit.
        Site.Execute("DELETE FROM fa_parameter_settings")
        Dim page = site.OpenSignedIn()

        Assert.False(Site.IsChecked(page, "chk_postcompli"))
        Assert.False(Site.IsChecked(page, "chk_storebill"))
        Assert.Equal("0", Site.SelectedValue(page, "Ddl_roundac"))
        Assert.Equal("0", Site.SelectedValue(page, "Ddl_purOtherAdj"))
        Assert.Equal("0", Site.FormFields(page)("txt_roundlimit"))
    End Sub

    <Fact>
    Public Sub ASaveChangesOnlyTheRowOfItsModuleAndPostingType()
        Dim page = site.OpenSignedIn()
        ' hdnmodBa_100 is the DBP row under Card; DBP has a row under Cheque too.
        Assert.Equal("DBP", Site.FormFields(page)("hdnmodBa_100"))
        site.Save(page, New Dictionary(Of String, String) From {{"ddlBanac_100", "2002"}})

        ' Before this save, the DBP Card account is NULL in the sample data, as the sign-in test
        ' asserts.
        Assert.Equal(2002, CInt(Site.Scalar("SELECT nacc_code FROM fa_bank_account WHERE modules_code = 'DBP' AND postingtype = 'CARD'")))
        Assert.Equal(2001, CInt(Site.Scalar("SELECT nacc_code FROM fa_bank_account WHERE modules_code = 'DBP' AND postingtype = 'CHEQUE'")))
        Assert.Equal(2002, CInt(Site.Scalar("SELECT nacc_code FROM fa_bank_account WHERE modules_code = 'OPP' AND postingtype = 'CARD'")))
    End Sub

    <Fact>
    Public Sub AnEmptyRoundOffLimitShowsTheErrorStoresNoSettingAndIsLogged()
        Site.Execute("DELETE FROM fa_parameter_settings")
        Dim page = site.OpenSignedIn()
        ' The log's length is taken first so that only entries written by this save are read, with
        ' 0 when no log exists yet.
        Dim logBefore = If(File.Exists(Site.LogFile), New FileInfo(Site.LogFile).Length, 0)

        Dim response = site.Save(page, New Dictionary(Of String, String) From {{"txt_roundlimit", ""}, {"chk_postcompli", "on"}})

        Dim body = Site.Body(response)
        Assert.Contains("ShowError('Error','Settings Cannot be Saved.');", body)
        Assert.DoesNotContain("ShowSuccess();", body)
        ' The table was emptied above, so a count of 0 shows that no settings row was inserted.
        Assert.Equal(0L, CLng(Site.Scalar("SELECT count(*) FROM fa_parameter_settings")))
        ' Reading from the earlier length skips older entries from other tests.
        Dim logged = File.ReadAllText(Site.LogFile).Substring(CInt(logBefore))
        Assert.Contains("Method : SaveSettings", logged)
        Assert.Contains("InvalidCastException", logged)
    End Sub

    <Fact>
    Public Sub WhenTheDatabaseRefusesTheBankRowsTheSaveShowsTheErrorThoughTheCreditRowsSave()
        Dim page = site.OpenSignedIn()
        ' From here on the current user cannot update the bank table, so the bank part of the save
        ' fails in the database.
        Site.Execute("REVOKE UPDATE ON fa_bank_account FROM CURRENT_USER")

        Dim response = site.Save(page, New Dictionary(Of String, String) From {{"ddlBanac_100", "2002"}, {"ddlcredac_101", "3002"}})

        Dim body = Site.Body(response)
        Assert.Contains("ShowError('Error','Settings Cannot be Saved.');", body)
        Assert.DoesNotContain("ShowSuccess();", body)
        ' The credit row's change is kept even though the response shows the error, and this
        ' assertion pins that behavior.
        Assert.Equal(3002, CInt(Site.Scalar("SELECT nacc_code FROM fa_credit_account WHERE modules_code = 'UCP' AND postingtype = 'CORP'")))
    End Sub

    <Fact>
    Public Sub WithoutSigningInTheRequestGoesToSignInAndNothingIsSaved()
        ' The signed-in page supplies a complete form, hidden fields included, for the stranger to
        ' post.
        Dim page = site.OpenSignedIn()
        Dim stranger As New Site()

        ' The stranger's client has no session cookie, so the site answers with a redirect and no
        ' page content.
        Dim response = stranger.Get(Site.PagePath)
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.StartsWith("/Login.aspx?ReturnUrl=", response.Headers.Location.OriginalString)
        Assert.DoesNotContain("TabAccount", Site.Body(response))

        response = stranger.Save(page, New Dictionary(Of String, String) From {{"txt_roundlimit", "99"}, {"ddlBanac_100", "2002"}})
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.StartsWith("/Login.aspx?ReturnUrl=", response.Headers.Location.OriginalString)
        ' 5 is the sample limit, unchanged by the refused post.
        Assert.Equal(5D, CDec(Site.Scalar("SELECT roundlimit FROM fa_parameter_settings")))
        ' The DBP Card account is still NULL, so the refused post wrote nothing to the bank table.
        Assert.IsType(Of DBNull)(Site.Scalar("SELECT nacc_code FROM fa_bank_account WHERE modules_code = 'DBP' AND postingtype = 'CARD'"))
    End Sub

    <Fact>
    Public Sub EveryDbpBankRowAndUcpCreditRowHasItsLabel()
        Dim page = site.OpenSignedIn()
        Dim fields = Site.FormFields(page)

        ' Assert.Equal compares sequences in order, so exactly these two DBP bank rows must exist,
        ' in this order.
        Assert.Equal({"hdnmodBa_100", "hdnmodBa_104"}, fields.Where(Function(f) f.Key.StartsWith("hdnmodBa_") AndAlso f.Value = "DBP").Select(Function(f) f.Key))
        Assert.Equal("Doctor's Billing", Site.RowLabel(page, "hdnmodBa_100"))
        Assert.Equal("Doctor's Billing", Site.RowLabel(page, "hdnmodBa_104"))
        Assert.Equal({"hdnmodCr_101", "hdnmodCr_103"}, fields.Where(Function(f) f.Key.StartsWith("hdnmodCr_") AndAlso f.Value = "UCP").Select(Function(f) f.Key))
        Assert.Equal("UCP", Site.RowLabel(page, "hdnmodCr_101"))
        Assert.Equal("UCP", Site.RowLabel(page, "hdnmodCr_103"))
    End Sub
End Class
