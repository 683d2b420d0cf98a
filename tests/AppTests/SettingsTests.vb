' Checks how the window brings its settings back. Each test opens the default MainForm through a
' ProgramRun, sets its controls, then clicks Reload or closes and reopens the window. Before a
' reopen the Desktop is pointed at a new, empty folder while run.Desktop keeps the first one, so a
' folder that still shows run.Desktop must have come from saved settings. Message boxes are
' answered Yes, and run.Messages is checked for exactly the boxes expected.
Imports PES2017_DpFileList_Generator_1._5.Utilitas

Namespace AppTests

    Public Class SettingsTests

        <Fact>
        Public Sub SaveAsDefaultBringsBackTheTickedPacksInOrderWithTheOtherSettings()
            Using run As New ProgramRun(Helperes.HlpDlc1, Helperes.HlpDlc2, "aa.cpk", "bb.cpk")
                Dim form = run.Open()
                ' bb.cpk is ticked first, so the list to write must keep tick order rather than
                ' the list's own order.
                Dim packs = {"bb.cpk", Helperes.HlpDlc2}
                Tick(form, packs)
                form.DlcVersion.SelectedIndex = 2
                form.BinName.Text = "Mine"
                form.CbkSave.Checked = True

                Reload(form)
                AssertRestored(form, run.Desktop, 2, "Mine", True, packs)

                form.Close()
                ' The new Desktop holds no packs, so the folder and the ticked packs can only come
                ' back from saved settings.
                run.UseDesktop(run.NewFolder("elsewhere"))
                AssertRestored(run.Open(), run.Desktop, 2, "Mine", True, packs)
                Assert.Empty(run.Messages)
            End Using
        End Sub

        <Fact>
        Public Sub WithTheBoxClearTheNextStartBringsBackAllButThePacks()
            Using run As New ProgramRun(Helperes.HlpDlc1, "aa.cpk")
                Dim form = run.Open()
                Tick(form, "aa.cpk")
                form.DlcVersion.SelectedIndex = 1
                form.BinName.Text = "Other"
                Click(form.BtnGenerate)
                ' Boxes raised by generating are dropped, so the check below covers only the
                ' restart.
                run.Messages.Clear()

                form.Close()
                run.UseDesktop(run.NewFolder("elsewhere"))
                ' No packs are given, so nothing may be ticked and the list to write stays empty.
                AssertRestored(run.Open(), run.Desktop, 1, "Other", False)
                Assert.Empty(run.Messages)
            End Using
        End Sub

        <Fact>
        Public Sub ADamagedSettingsFileIsDeletedWhenTheUserSaysYes()
            Using run As New ProgramRun("aa.cpk")
                Directory.CreateDirectory(Path.GetDirectoryName(run.SettingsFile))
                ' Cut off after two open tags, the file cannot be read as XML.
                File.WriteAllText(run.SettingsFile, "<DocumentElement><Setting>")

                Dim form = run.Open()
                ' The run answers Yes, so the one box shown must lead to the file's removal.
                Assert.Equal({Msg.Constants.MsgSettingsXmlModified}, run.Messages)
                Assert.False(File.Exists(run.SettingsFile))
                Assert.Equal(run.Desktop, form.TxtFolder.Text)
                Assert.Equal({"aa.cpk"}, Items(form.CpkList.Items))
            End Using
        End Sub

        <Fact>
        Public Sub ASavedFolderThatIsGoneFallsBackToTheDesktop()
            Using run As New ProgramRun("aa.cpk")
                Dim gone = run.NewFolder("gone", "bb.cpk")
                Dim form = run.Open()
                form.TxtFolder.Text = gone
                Reload(form)
                Assert.Equal({"bb.cpk"}, Items(form.CpkList.Items))
                form.Close()
                ' Deleted only after the close, so the next start finds a saved folder that no
                ' longer exists.
                Directory.Delete(gone, True)

                form = run.Open()
                Assert.Equal({String.Format(Msg.Constants.MsgDirectoryNotFound, gone)}, run.Messages)
                Assert.Equal(run.Desktop, form.TxtFolder.Text)
            End Using
        End Sub

        ''' <summary>Clicks Reload CpkList and waits until its progress bar has run to the end.</summary>
        Private Shared Sub Reload(form As MainForm)
            Click(form.BtnReload)
            ' If the timer keeps running, PumpUntil gives up after 20 seconds and returns false,
            ' which fails the test.
            Assert.True(PumpUntil(Function() Not form.TmrRefreshing.Enabled, 20000))
        End Sub

        ''' <summary>
        ''' The list to write is compared in order, while checked items are compared sorted, because
        ''' CheckedItems follows the list's own order and not tick order.
        ''' </summary>
        Private Shared Sub AssertRestored(form As MainForm, folder As String, version As Integer, name As String, saveAsDefault As Boolean, ParamArray packs As String())
            Assert.Equal(folder, form.TxtFolder.Text)
            Assert.Equal(version, form.DlcVersion.SelectedIndex)
            Assert.Equal(name, form.BinName.Text)
            Assert.Equal(saveAsDefault, form.CbkSave.Checked)
            Assert.Equal(packs, Items(form.listBoxDP.Items))
            Assert.Equal(packs.OrderBy(Function(pack) pack), Items(form.CpkList.CheckedItems).OrderBy(Function(pack) pack))
        End Sub

    End Class

End Namespace
