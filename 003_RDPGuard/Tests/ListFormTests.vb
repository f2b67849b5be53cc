Imports System.Reflection
Imports BlockLib
Imports BlockLib.DataAccess
Imports BlockLib.Tests.TestEnvironment
Imports Caption = RDPGuard.My.Resources.FormsCaption

Public Class ListFormTests

    ''' <summary>
    ''' Each test starts from the state that Prepare sets up.
    ''' </summary>
    Public Sub New()
        Prepare()
    End Sub

    ''' <summary>
    ''' Lets go of a key on the control, as a person's keyboard does.
    ''' </summary>
    Private Shared Sub Press(ByVal control As Control, ByVal key As Keys)
        ' OnKeyUp is protected, so it is invoked through reflection to raise the control's KeyUp
        ' handlers.
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, {New KeyEventArgs(key)})
    End Sub

    Private Shared Function Names(ByVal list As ListBox) As String()
        ' The items are DataRowViews of the bound table, and the name is in the row's first
        ' column.
        Return list.Items.Cast(Of DataRowView)().Select(Function(row) CStr(row(0))).ToArray()
    End Function

    <Fact>
    Public Sub WhiteList_AddsAndDeletesNames_AndRefusesEmptyDuplicateAndBlacklistedOnes()
        ' A blacklisted name that the whitelist has to refuse.
        Call New Blacklist().InsertUsername("mallory")

        Using form As New FormWhiteList
            form.Show()
            ' " Admin " is listed as "admin" below: the name is trimmed and lower-cased before it
            ' is stored.
            form.txtBenutzername.Text = " Admin "
            ' An empty result means the name was added without any message box.
            Assert.Empty(CloseDialogs(Sub() form.btnHinzufügen.PerformClick()))
            form.txtBenutzername.Text = "bob"
            ' Releasing Enter in the text box adds the name, just as the button does.
            Press(form.txtBenutzername, Keys.Enter)
            Assert.Equal({"admin", "bob"}, Names(form.ListBoxWhiteList))
            ' The field is cleared after a successful add.
            Assert.Equal("", form.txtBenutzername.Text)

            ' Each pair holds an input and the one message it must bring up. "  " is blank,
            ' "ADMIN" matches "admin" regardless of case, and "mallory" is on the blacklist.
            For Each refused In {("  ", Caption.formWhitelist_Error_NoUsernemeTypedIn),
                                 ("ADMIN", Caption.formWhitelist_Error_UsernameExistsAlready),
                                 ("mallory", Caption.formWhitelist_Error_UsernameExistsInBlacklist)}
                form.txtBenutzername.Text = refused.Item1
                Assert.Equal({refused.Item2}, CloseDialogs(Sub() form.btnHinzufügen.PerformClick()))
            Next

            ' Index 1 is "bob", removed with the button. Index 0 is "admin", removed with the
            ' Delete key.
            form.ListBoxWhiteList.SelectedIndex = 1
            form.btnDelete.PerformClick()
            form.ListBoxWhiteList.SelectedIndex = 0
            Press(form.ListBoxWhiteList, Keys.Delete)
            Assert.Empty(Names(form.ListBoxWhiteList))
            ' With the list empty nothing is selected, so the button shows a message instead of
            ' deleting.
            Assert.Equal({Caption.formWhitelistError_NoUsernemaSelected}, CloseDialogs(Sub() form.btnDelete.PerformClick()))
        End Using
        ' The deletions reached the database, not only the list.
        Assert.Equal(0, New Whitelist().GetWhitelistAll().Rows.Count)
    End Sub

    <Fact>
    Public Sub BlackList_AddsAndDeletesNames_AndRefusesEmptyDuplicateAndWhitelistedOnes()
        ' A whitelisted name that the blacklist has to refuse.
        Call New Whitelist().InsertUsername("alice")

        Using form As New FormBlackList
            form.Show()
            form.txtBenutzername.Text = " Admin "
            Assert.Empty(CloseDialogs(Sub() form.btnHinzufügen.PerformClick()))
            form.txtBenutzername.Text = "root"
            Press(form.txtBenutzername, Keys.Enter)
            Assert.Equal({"admin", "root"}, Names(form.ListBoxBlackList))

            ' "" is empty, and "Root" differs from the stored "root" only in case.
            For Each refused In {("", Caption.formBlacklist_Error_NoUsernemeTypedIn),
                                 ("Root", Caption.formBlacklist_Error_UsernameExistsAlready),
                                 ("alice", Caption.formBlacklist_Error_UsernameExistsInWhitelist)}
                form.txtBenutzername.Text = refused.Item1
                Assert.Equal({refused.Item2}, CloseDialogs(Sub() form.btnHinzufügen.PerformClick()))
            Next

            ' Index 1 is "root", removed with the Delete key.
            form.ListBoxBlackList.SelectedIndex = 1
            Press(form.ListBoxBlackList, Keys.Delete)
            Assert.Equal({"admin"}, Names(form.ListBoxBlackList))
            ' "admin" is still selected after the removal, so the button deletes it. The second
            ' click then finds nothing selected.
            form.btnDelete.PerformClick()
            Assert.Equal({Caption.formBlacklist_Error_NoUsernemaSelected}, CloseDialogs(Sub() form.btnDelete.PerformClick()))
        End Using
        Assert.Equal(0, New Blacklist().GetBlacklistAll().Rows.Count)
    End Sub

    <Fact>
    Public Sub ListForms_LoadAndSaveTheirOptions()
        Dim settings As New Einstellungsmanager
        ' Option value 0 shows as "block at once" for the whitelist and "block permanently" for
        ' the blacklist.
        settings.WhiteListBlockOption1 = 0
        settings.BlacklistBlockOption2 = 0

        Using form As New FormWhiteList
            form.Show()
            Assert.True(form.RadioButtonIPSofortSperren.Checked)
            ' Blocking at once leaves the tries box disabled.
            Assert.False(form.txtVersuche.Enabled)
            Assert.True(form.RadioButtonBlockierDauer.Checked)
            form.RadioButtonVersuche.Checked = True
            form.txtVersuche.Text = "7"
            ' The period field is emptied to show that an empty field does not overwrite the
            ' stored value.
            form.txtZeitraum.Text = ""
            form.RadioButtonDauerhaftblockieren.Checked = True
            ' The Close button saves the options.
            form.btnClose.PerformClick()
        End Using
        Using form As New FormBlackList
            form.Show()
            Assert.True(form.RadioButtonDauerhaftblockieren.Checked)
            ' Blocking permanently leaves the release-time box disabled.
            Assert.False(form.txtFreigabeZeit.Enabled)
            form.RadioButtonBlockierDauer.Checked = True
            form.txtFreigabeZeit.Text = "15"
            form.txtVersuche.Text = ""
            form.btnClose.PerformClick()
        End Using

        ' The settings are read again from what the forms saved.
        settings = New Einstellungsmanager
        ' An emptied field keeps the stored value.
        Assert.Equal((1, 7, 60, 0), (settings.WhiteListBlockOption1, settings.WhiteListBlockTries, settings.WhiteListBlockSeconds, settings.WhiteListBlockOption2))
        ' Blacklist: option 2 is 1 (timed), for 15 minutes, and the emptied tries field keeps 5.
        Assert.Equal((1, 15, 5), (settings.BlacklistBlockOption2, settings.BlacklistBlockMinutes, settings.BlacklistBlockTries))
    End Sub

    <Fact>
    Public Sub DefaultDetection_LoadsAndSavesItsOptions()
        Dim settings As New Einstellungsmanager
        settings.DefaultDetectTries = 4
        settings.DefaultDetectOption2 = 0

        Using form As New FormDefaultDetection
            form.Show()
            Assert.True(form.RadioButtonVersuche.Checked)
            ' Trim allows for padding that the text box may add around the number.
            Assert.Equal("4", form.txtVersuche.Text.Trim())
            Assert.True(form.RadioButtonDauerhaftblockieren.Checked)
            Assert.False(form.txtFreigabeZeit.Enabled)

            form.RadioButtonIPSofortSperren.Checked = True
            ' Choosing "block at once" disables the tries box immediately.
            Assert.False(form.txtVersuche.Enabled)
            form.RadioButtonBlockierDauer.Checked = True
            form.txtFreigabeZeit.Text = "20"
            form.txtZeitraum.Text = ""
            form.btnClose.PerformClick()
        End Using

        settings = New Einstellungsmanager
        ' The results are 0 for blocking at once and 4 tries, kept though the box was disabled.
        ' The emptied period field keeps 60 seconds, option 2 is 1 (timed), and the release time
        ' is 20 minutes.
        Assert.Equal((0, 4, 60, 1, 20), (settings.DefaultDetectOption1, settings.DefaultDetectTries, settings.DefaultDetectSeconds, settings.DefaultDetectOption2, settings.DefaultDetectMinutes))
    End Sub

End Class
