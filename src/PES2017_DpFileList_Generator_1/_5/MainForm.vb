Imports System.Collections, System.IO
Imports DevExpress.XtraEditors.Controls
Imports PES2017_DpFileList_Generator_1._5.Utilitas

Namespace PES2017_DpFileList_Generator_1._5
Public Class MainForm

    ''' <summary>
    ''' Flag tested only by IsLineIncluded. When it equals 1, the pack name held in
    ''' Helperes.HlpMeldaLia is left out of the records that RewriteAsRecords writes.
    ''' </summary>
    Dim skipMeldaLia As Integer
    ''' <summary>
    ''' Control set passed, together with the form itself, to FormStateXml.SaveFormToXml when the
    ''' form closes.
    ''' </summary>
    Private controlsNotToSave As Control()

    ''' <summary>
    ''' Runs once, before the first MainForm is built. Form skinning and the bonus skin set are
    ''' therefore enabled before InitializeComponent applies DefaultLookAndFeel1 and before
    ''' SwTheme_Toggled assigns skin names at run time.
    ''' </summary>
    Shared Sub New()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        DevExpress.Skins.SkinManager.EnableMdiFormSkins()
        DevExpress.UserSkins.BonusSkins.Register()
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Wired after InitializeComponent because listBoxDP only exists once that call has created
        ' it.
        AddHandler listBoxDP.MouseDown, AddressOf listBoxDP_MouseDown
    End Sub

    ''' <summary>
    ''' Mirrors CpkList's check marks into listBoxDP, the list that is written out. A newly checked
    ''' pack is appended, so listBoxDP follows the order in which packs were checked, and Check All
    ''' gives CpkList order. Unchecking removes the first equal entry. Any other state changes
    ''' nothing.
    ''' </summary>
    Private Sub CpkList_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles CpkList.ItemCheck
        If e.State = CheckState.Checked Then
            listBoxDP.Items.Add(CpkList.Items(e.Index))
        ElseIf e.State = CheckState.Unchecked Then
            listBoxDP.Items.Remove(CpkList.Items(e.Index))
        End If
    End Sub
    Private Sub CpkList_Click(sender As Object, e As EventArgs) Handles CpkList.Click
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamB(), AudioPlayMode.Background)
        ' Interval 10 makes tmrnotif fire almost at once. Its tick refreshes the placeholders and
        ' paths and then restores 1000, so setting 10 is how handlers ask for a prompt refresh.
        tmrnotif.Interval = 10
    End Sub

    ''' <summary>
    ''' The order matters. The layout XML goes into My.Settings.SizeChanged and the theme switch
    ''' into the current user's registry value SwTheme, and only then does My.Settings.Save write
    ''' them. MainForm_Load reads both back.
    ''' </summary>
    Private Sub MainForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        My.Settings.SizeChanged = FormStateStorage.FormStateXml.SaveFormToXml(Me, controlsNotToSave)
        My.Computer.Registry.CurrentUser.SetValue("SwTheme", SwTheme.IsOn)
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Startup checks for the product executable and for a running game process, then restores the
    ''' layout, fills the pack lists from the folder in TxtFolder and finally applies saved
    ''' settings. Several failures end the process with End, so the later steps never run.
    ''' </summary>
    Private Sub MainForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        DevExpress.XtraEditors.XtraMessageBox.SmartTextWrap = True
        ' GetValue returns Nothing when the value was never written, and CBool(Nothing) is False,
        ' so a first run starts with the switch off. SetValue in FormClosed stores the Boolean as
        ' text, which CBool reads back.
        SwTheme.IsOn = CBool(My.Computer.Registry.CurrentUser.GetValue("SwTheme"))

        ' The file name is relative, so it is resolved against the current working directory.
        ' Starting from another directory, or under a renamed executable, fails this test.
        If Not File.Exists(String.Format("{0}.exe", Application.ProductName)) Then
            Dim mRes = DevExpress.XtraEditors.XtraMessageBox.Show(String.Format(Msg.Constants.MsgExeExists, Application.ProductName), Msg.Constants.MsgInformationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Select Case mRes
                Case DialogResult.OK
                    ' End stops the process at once, so FormClosed never runs and nothing is
                    ' saved.
                    Me.Dispose()
                    End
            End Select
        End If

        listBoxDP.SelectedIndex = -1
        CpkList.SelectedIndex = -1
        Text = Helperes.HlpReleaseDate

        ' Every process named PES2017 is handled separately, so with two such processes the
        ' question is asked twice. Only those are listed: under Mono a listed process reads its
        ' name when asked, and one that ended while the question was open throws.
        Dim procs = Process.GetProcessesByName("PES2017")

        For Each proc In procs
            If proc.ProcessName = "PES2017" Then
                Dim Dgr = DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgPES2017Exists, Msg.Constants.MsgInformationTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                Select Case Dgr
                    Case DialogResult.Yes
                        ' Kill ends the process without asking it to close. A game the user closed
                        ' while the question was open has nothing left to end.
                        If Not proc.HasExited Then proc.Kill()
                    Case DialogResult.No
                        Dim mRes = DevExpress.XtraEditors.XtraMessageBox.Show(String.Format(Msg.Constants.MsgExit, Application.ProductName), Msg.Constants.MsgInformationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Select Case mRes
                            Case DialogResult.OK
                                ' Load stops here, so nothing runs on the disposed window.
                                Me.Dispose()
                                Application.Exit()
                                Exit Sub
                        End Select
                End Select
            End If
        Next

        ' MinimumSize is taken from the designer size before the client area becomes 723 x 618 and
        ' before any saved layout is restored. The window therefore can never be shrunk below its
        ' designed size.
        Me.MinimumSize = Me.Size
        Me.ClientSize = New Size(723, 618)

        ' SizeChanged holds the layout XML written by FormClosed. A blank value means nothing was
        ' saved yet, so the designer layout stays.
        If My.Settings.SizeChanged <> Strings.StringTable.BlankValue Then
            FormStateStorage.FormStateXml.RestoreFormFromXml(Me, My.Settings.SizeChanged)
        End If

        FormStateStorage.FormStateXml.ResetControlValues(Me)


        ' Desktop is the default pack folder, and ImportFolderPath is called after it is set. If
        ' the folder that ends up in TxtFolder is missing, the else branch below falls back to
        ' Desktop again.
        TxtFolder.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)

        ' The settings folder is created before any file in it is read or written.
        If Not Directory.Exists(Helperes.HlpDirname) Then
            Directory.CreateDirectory(Helperes.HlpDirname)
        End If

        If File.Exists(Helperes.HlpXmlData) Then
            ' If the settings file cannot be read, the user chooses. Yes deletes the file and
            ' startup continues with defaults; No closes the program.
            Try
                DlcListExport.SettingsXml.ImportFolderPath()
            Catch
                Dim dgr = DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgSettingsXmlModified, Msg.Constants.MsgErrorTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                If dgr = DialogResult.Yes Then
                    If File.Exists(Helperes.HlpXmlData) Then
                        File.Delete(Helperes.HlpXmlData)
                    End If
                Else
                    Me.Dispose()
                    End
                End If
            End Try
        End If

        ' Only an existing folder is scanned. Otherwise the user is warned and the path reverts to
        ' Desktop.
        If Directory.Exists(TxtFolder.Text) Then
            My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamF(), AudioPlayMode.Background)

            If Not TxtFolder.Text = "" Then
                Dim d_info As New DirectoryInfo(TxtFolder.Text)
                ' Files go first into LbcEmu, a hidden staging list, so OrderItemsOnLbcEmu can
                ' reorder them before they reach the visible CpkList. Only the top folder is
                ' searched, with HlpCpkExtensions as the pattern.
                For Each f_info As FileInfo In d_info.GetFiles(Helperes.HlpCpkExtensions, SearchOption.TopDirectoryOnly)
                    LbcEmu.Items.Add(f_info.Name)
                Next
            End If

            ' The combo always starts with HlpNODlc at index 0, followed only by the versions
            ' whose pack file exists, in V1 to V4 order. AutoSeekOffset_Tick and BtnGenerate_Click
            ' branch on the version the picked item names, not on its index.
            DlcVersion.Properties.Items.Add(Helperes.HlpNODlc)
            If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc1) Then
                DlcVersion.Properties.Items.Add(Helperes.HlpDlcV1)
            End If
            If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc2) Then
                DlcVersion.Properties.Items.Add(Helperes.HlpDlcV2)
            End If
            If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc3) Then
                DlcVersion.Properties.Items.Add(Helperes.HlpDlcV3)
            End If
            If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc4) Then
                DlcVersion.Properties.Items.Add(Helperes.HlpDlcV4)
            End If

            ' Ordering must come before the copy loop, because CpkList receives the items in
            ' LbcEmu's order.
            OrderItemsOnLbcEmu()

            For Each Item In LbcEmu.Items
                CpkList.Items.Add(Item)
            Next

            ' ImportSettings runs after CpkList is filled. Unlike the earlier ImportFolderPath
            ' failure, a failure here also resets My.Settings when the file is deleted.
            If File.Exists(Helperes.HlpXmlData) Then
                Try
                    DlcListExport.SettingsXml.ImportSettings()
                Catch ex As Exception
                    Dim dgr = DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgSettingsXmlModified, Msg.Constants.MsgErrorTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If dgr = DialogResult.Yes Then
                        If File.Exists(Helperes.HlpXmlData) Then
                            File.Delete(Helperes.HlpXmlData)
                            My.Settings.Reset()
                        End If
                    Else
                        Me.Dispose()
                        End
                    End If
                End Try
            End If
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show(String.Format(Msg.Constants.MsgDirectoryNotFound, TxtFolder.Text), Msg.Constants.MsgErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            TxtFolder.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            ' Called after TxtFolder has been set back to Desktop.
            DlcListExport.SettingsXml.ExportDpFileList()
        End If

        ' Clears any selection left from filling the lists, so no pack is highlighted at start.
        listBoxDP.SelectedIndex = -1
        CpkList.SelectedIndex = -1

    End Sub

    ''' <summary>
    ''' Changes to listBoxDP follow from CpkList_ItemCheck, so checking every item adds the packs in
    ''' CpkList order.
    ''' </summary>
    Private Sub BtnCheckAll_Click(sender As Object, e As EventArgs) Handles BtnCheckAll.Click
        tmrnotif.Interval = 10
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamA(), AudioPlayMode.Background)

        ' An empty CpkList means no folder with packs is loaded, so an error is shown instead.
        If CpkList.Items.Count <> 0 Then
            For i As Integer = 0 To CpkList.Items.Count - 1
                CpkList.SetItemChecked(i, True)
            Next
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgNeedChooseCpks, Msg.Constants.MsgErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)

        End If

        listBoxDP.SelectedIndex = -1
        CpkList.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Unchecking every item empties listBoxDP through CpkList_ItemCheck, one removal per pack.
    ''' </summary>
    Private Sub BtnUncheckAll_Click(sender As Object, e As EventArgs) Handles BtnUncheckAll.Click
        tmrnotif.Interval = 10
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamA(), AudioPlayMode.Background)


        If CpkList.Items.Count <> 0 Then
            For i As Integer = 0 To CpkList.Items.Count - 1
                CpkList.SetItemChecked(i, False)
            Next
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgNeedChooseCpks, Msg.Constants.MsgErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End If

        listBoxDP.SelectedIndex = -1
        CpkList.SelectedIndex = -1
    End Sub
    ''' <summary>
    ''' Colours only the DLC pack names HlpDlc1 to HlpDlc8: Red when SwTheme is on, Firebrick
    ''' otherwise. Other names keep the skin's default colour. listBoxDP_DrawItem repeats the same
    ''' rule, so change both together.
    ''' </summary>
    Private Sub CpkList_DrawItem(sender As Object, e As DevExpress.XtraEditors.ListBoxDrawItemEventArgs) Handles CpkList.DrawItem
        If SwTheme.IsOn Then
            Select Case e.Item.ToString
                Case Helperes.HlpDlc1
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc2
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc3
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc4
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc5
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc6
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc7
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc8
                    e.Appearance.ForeColor = Color.Red
                Case Else
            End Select
        Else
            Select Case e.Item.ToString
                Case Helperes.HlpDlc1
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc2
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc3
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc4
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc5
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc6
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc7
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc8
                    e.Appearance.ForeColor = Color.Firebrick
                Case Else
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Clears CpkList's selection so only one list shows a highlight.
    ''' </summary>
    Private Sub listBoxDP_Click(sender As Object, e As EventArgs) Handles listBoxDP.Click
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamB(), AudioPlayMode.Background)
        CpkList.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Moves the pack under prevPos to the row under the drop point. Remove then Insert places it
    ''' at the target index of the shortened list: with A,B,C,D, dragging A onto C (index 2) gives
    ''' B,C,A,D. Dropping below the last row (NoMatches) moves it to the end. This order is what
    ''' Generate writes. A drag pressed below the last row, or a drop onto an empty list, moves
    ''' nothing.
    ''' </summary>
    Private Sub listBoxDP_DragDrop(sender As Object, e As DragEventArgs) Handles listBoxDP.DragDrop
        If listBoxDP.IndexFromPoint(prevPos) = ListBox.NoMatches Then Exit Sub
        Dim objDragged As Object
        objDragged = listBoxDP.Items(listBoxDP.IndexFromPoint(prevPos))
        Dim indexTarget As Integer
        ' e.X and e.Y are screen coordinates, so they are converted to the list's client
        ' coordinates before the hit test.
        indexTarget = listBoxDP.IndexFromPoint(listBoxDP.PointToClient(New Point(e.X, e.Y)))

        If Not indexTarget = ListBox.NoMatches Then
            listBoxDP.Items.Remove(objDragged)
            listBoxDP.Items.Insert(indexTarget, objDragged)
            listBoxDP.SelectedIndex = indexTarget
        Else
            listBoxDP.Items.Remove(objDragged)
            listBoxDP.Items.Add(objDragged)
        End If

        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamB(), AudioPlayMode.Background)

    End Sub

    Private Sub listBoxDP_DragOver(sender As Object, e As DragEventArgs) Handles listBoxDP.DragOver
        ' Always allows a move, so a drop is accepted anywhere over the list.
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub listBoxDP_DrawItem(sender As Object, e As DevExpress.XtraEditors.ListBoxDrawItemEventArgs) Handles listBoxDP.DrawItem
        If SwTheme.IsOn Then
            Select Case e.Item.ToString
                Case Helperes.HlpDlc1
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc2
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc3
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc4
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc5
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc6
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc7
                    e.Appearance.ForeColor = Color.Red
                Case Helperes.HlpDlc8
                    e.Appearance.ForeColor = Color.Red
                Case Else
            End Select
        Else
            Select Case e.Item.ToString
                Case Helperes.HlpDlc1
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc2
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc3
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc4
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc5
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc6
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc7
                    e.Appearance.ForeColor = Color.Firebrick
                Case Helperes.HlpDlc8
                    e.Appearance.ForeColor = Color.Firebrick
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Press point in listBoxDP. It must be in client coordinates, since DragDrop passes it
    ''' straight to IndexFromPoint. MouseMove treats the default (0,0) as no press recorded.
    ''' </summary>
    Dim prevPos As New Point

    Private Sub listBoxDP_MouseDown(sender As Object, e As MouseEventArgs)
        prevPos = e.Location
    End Sub

    ''' <summary>
    ''' A drag starts only while the left button is down, prevPos is set, and the pointer has moved
    ''' more than 5 px on either axis. With prevPos (10,10), a pointer at (14,15) stays a click
    ''' because 4 and 5 are within 5; at (14,16) the drag begins.
    ''' </summary>
    Private Sub listBoxDP_MouseMove(sender As Object, e As MouseEventArgs) Handles listBoxDP.MouseMove
        If e.Button = MouseButtons.Left Then
            Dim noDrag = Me.prevPos = New Point
            noDrag = noDrag OrElse (Math.Abs(e.X - Me.prevPos.X) <= 5 AndAlso Math.Abs(e.Y - Me.prevPos.Y) <= 5)
            If Not noDrag Then
                ' DoDragDrop blocks until the drop ends. listBoxDP_DragDrop then finds the dragged
                ' item from prevPos, not from the data passed here.
                listBoxDP.DoDragDrop(sender, DragDropEffects.Move)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The designer enables this timer, so it runs all the time. Besides refreshing the two counts,
    ''' it copies Strings.StringTable values into the hidden labels dlc1, dlc2, offs1 and offs2
    ''' according to the DLC version picked. WriteRecord and CollectDpFileList read these
    ''' labels when the file is written. With no version picked the last values stay in place.
    ''' </summary>
    Private Sub AutoSeekOffset_Tick(sender As Object, e As EventArgs) Handles AutoSeekOffset.Tick
        LblTotalCpk.Text = Helperes.HlpTotalCpks & CStr(CpkList.Items.Count)
        Lblcpkselect.Text = Helperes.HlpSelectedCpk & CStr(listBoxDP.Items.Count)
        If SelectedDlcVersion() = 0 Then
            dlc1.Text = Strings.StringTable.StringValue6
            dlc2.Text = Strings.StringTable.StringValue7
            offs1.Text = Strings.StringTable.StringValue7
            offs2.Text = Strings.StringTable.StringValue7
        ElseIf SelectedDlcVersion() = 1 Then
            dlc1.Text = Strings.StringTable.StringValue9
            dlc2.Text = Strings.StringTable.StringValue13
            offs1.Text = Strings.StringTable.StringValue13
            offs2.Text = Strings.StringTable.StringValue7
        ElseIf SelectedDlcVersion() = 2 Then
            dlc1.Text = Strings.StringTable.StringValue10
            dlc2.Text = Strings.StringTable.StringValue14
            offs1.Text = Strings.StringTable.StringValue7
            offs2.Text = Strings.StringTable.StringValue7
        ElseIf SelectedDlcVersion() = 3 Then
            dlc1.Text = Strings.StringTable.StringValue11
            dlc2.Text = Strings.StringTable.StringValue15
            offs1.Text = Strings.StringTable.StringValue7
            offs2.Text = Strings.StringTable.StringValue16
        ElseIf SelectedDlcVersion() = 4 Then
            dlc1.Text = Strings.StringTable.StringValue12
            dlc2.Text = Strings.StringTable.StringValue17
            offs1.Text = Strings.StringTable.StringValue7
            offs2.Text = Strings.StringTable.StringValue7
        End If
    End Sub

    ''' <summary>
    ''' The picked DLC version as its place in HlpNODlc, HlpDlcV1 to HlpDlcV4, so DLC 2.0 gives 2
    ''' even when the combo leaves out DLC 1.0 because its pack is missing; -1 with none picked.
    ''' </summary>
    Private Function SelectedDlcVersion() As Integer
        Return Array.IndexOf({Helperes.HlpNODlc, Helperes.HlpDlcV1, Helperes.HlpDlcV2, Helperes.HlpDlcV3, Helperes.HlpDlcV4}, DlcVersion.SelectedItem)
    End Function

    ''' <summary>
    ''' Handler for tmrnotif, which the designer enables. Each tick shows a placeholder for each
    ''' empty list, then recomputes the output path and the Generate caption from TxtFolder and
    ''' BinName.
    ''' </summary>
    Private Sub tmrnotif_Tick(sender As Object, e As EventArgs) Handles tmrnotif.Tick

        If CpkList.Items.Count() = 0 Then
            txtnotif1.Visible = True
        Else
            txtnotif1.Visible = False
        End If

        If listBoxDP.Items.Count() = 0 Then
            txtnotif2.Visible = True
        Else
            txtnotif2.Visible = False
        End If
        ' With no packs loaded the path shows Desktop. Otherwise it is folder + HlpSlash + BinName
        ' + HlpBinExtensions, the path BtnGenerate_Click writes to.
        If CpkList.Items.Count = 0 Then
            txtdpfilelist.Text = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Else
            txtdpfilelist.Text = TxtFolder.Text & Helperes.HlpSlash & BinName.Text & Helperes.HlpBinExtensions
        End If

        BtnGenerate.Text = Helperes.HlpGenerateTitle & BinName.Text & Helperes.HlpBinExtensions
        ' Returns to a one-second period after a handler shortened it to 10 ms.
        tmrnotif.Interval = 1000
    End Sub

    ''' <summary>
    ''' Replaces the working folder: clears all three lists, rescans the chosen folder and refills
    ''' CpkList. listBoxDP starts empty, so earlier picks are dropped.
    ''' </summary>
    Private Sub BtnChoosePath_Click(sender As Object, e As EventArgs) Handles BtnChoosePath.Click
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamA(), AudioPlayMode.Background)

        Dim folderdlg As New FolderBrowserDialog
        If folderdlg.ShowDialog = DialogResult.OK Then
            CpkList.Items.Clear()
            LbcEmu.Items.Clear()
            listBoxDP.Items.Clear()
            ' AutoDLCs cannot tick until this handler returns. By then TxtFolder holds the new
            ' folder, so the DLC combo is rebuilt for it.
            AutoDLCs.Start()


            Dim d_info As New DirectoryInfo(folderdlg.SelectedPath)
            For Each f_info As FileInfo In d_info.GetFiles(Helperes.HlpCpkExtensions, SearchOption.TopDirectoryOnly)
                LbcEmu.Items.Add(f_info.Name)
            Next
            tmrnotif.Interval = 10
            TxtFolder.Text = folderdlg.SelectedPath
            ' This path lacks the extension, but the 10 ms tmrnotif tick requested just above soon
            ' replaces it with the full name.
            txtdpfilelist.Text = TxtFolder.Text & Helperes.HlpSlash & BinName.Text

            OrderItemsOnLbcEmu()

            For Each itemc In LbcEmu.Items
                CpkList.Items.Add(itemc)
            Next


        End If
    End Sub

    ''' <summary>
    ''' Moves the DLC packs present in TxtFolder to the top of LbcEmu in HlpDlc1 to HlpDlc8 order.
    ''' Each is inserted at 0, going from 8 down to 1, so the last one inserted ends up first. With
    ''' only Dlc1 and Dlc3 present, the list becomes Dlc1, Dlc3, then the rest. Removing the name
    ''' first keeps it from appearing twice.
    ''' </summary>
    Private Sub OrderItemsOnLbcEmu()
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc8) Then
            LbcEmu.Items.Remove(Helperes.HlpDlc8)
            LbcEmu.Items.Insert(0, Helperes.HlpDlc8)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc7) Then
            LbcEmu.Items.Remove(Helperes.HlpDlc7)
            LbcEmu.Items.Insert(0, Helperes.HlpDlc7)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc6) Then
            LbcEmu.Items.Remove(Helperes.HlpDlc6)
            LbcEmu.Items.Insert(0, Helperes.HlpDlc6)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc5) Then
            LbcEmu.Items.Remove(Helperes.HlpDlc5)
            LbcEmu.Items.Insert(0, Helperes.HlpDlc5)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc4) Then
            LbcEmu.Items.Remove(Helperes.HlpDlc4)
            LbcEmu.Items.Insert(0, Helperes.HlpDlc4)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc3) Then
            LbcEmu.Items.Remove(Helperes.HlpDlc3)
            LbcEmu.Items.Insert(0, Helperes.HlpDlc3)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc2) Then
            LbcEmu.Items.Remove(Helperes.HlpDlc2)
            LbcEmu.Items.Insert(0, Helperes.HlpDlc2)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc1) Then
            LbcEmu.Items.Remove(Helperes.HlpDlc1)
            LbcEmu.Items.Insert(0, Helperes.HlpDlc1)
        End If
    End Sub

    ''' <summary>
    ''' One-shot handler for AutoDLCs. It rebuilds the DLC combo for the current TxtFolder, then
    ''' stops its own timer, so each Start gives exactly one rebuild. Clearing first drops entries
    ''' from the previous folder.
    ''' </summary>
    Private Sub AutoDLCs_Tick(sender As Object, e As EventArgs) Handles AutoDLCs.Tick
        DlcVersion.Properties.Items.Clear()
        DlcVersion.Properties.Items.Add(Helperes.HlpNODlc)
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc1) Then
            DlcVersion.Properties.Items.Add(Helperes.HlpDlcV1)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc2) Then
            DlcVersion.Properties.Items.Add(Helperes.HlpDlcV2)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc3) Then
            DlcVersion.Properties.Items.Add(Helperes.HlpDlcV3)
        End If
        If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc4) Then
            DlcVersion.Properties.Items.Add(Helperes.HlpDlcV4)
        End If
        AutoDLCs.Stop()
    End Sub

    ''' <summary>
    ''' Checks run in order: CpkList non-empty, listBoxDP non-empty, a DLC version picked, BinName
    ''' not blank. The first failure shows its message and returns before any file is touched. Any
    ''' exception after that is reported as a save error for BinName.
    ''' </summary>
    Private Sub BtnGenerate_Click(sender As Object, e As EventArgs) Handles BtnGenerate.Click
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamA(), AudioPlayMode.Background)
        Try
            If CpkList.Items.Count <> 0 Then
                If listBoxDP.Items.Count <> 0 Then
                    If DlcVersion.SelectedIndex >= 0 Then
                        If BinName.Text <> "" Then
                            If File.Exists(txtdpfilelist.Text) Then
                                ' An existing output is copied to the same path plus HlpBackup
                                ' before being overwritten, replacing any older backup.
                                File.Copy(txtdpfilelist.Text, txtdpfilelist.Text & Helperes.HlpBackup, True)
                            End If

                            ' Settings are exported before the list file is written, so a later
                            ' write failure still leaves them saved.
                            If CbkSave.Checked Then
                                DlcListExport.SettingsXml.ExportDpFileList()
                            Else
                                DlcListExport.SettingsXml.ExportSettings()
                            End If

                            ' The file is first written as text, one listBoxDP name per line.
                            ' RewriteAsRecords then reads those lines back and overwrites the file
                            ' in place with 48-byte records.
                            Dim path As String = txtdpfilelist.Text
                            Dim writer As System.IO.StreamWriter
                            writer = New System.IO.StreamWriter(path)

                            For Each cpk In listBoxDP.Items
                                writer.WriteLine(cpk)
                            Next
                            writer.Close()
                            RewriteAsRecords()

                            ' For DLC versions 2 to 4, fixed bytes are written at fixed offsets
                            ' after the records. Each higher version repeats the writes of the one
                            ' below and adds more; No DLC and version 1 keep the records as written.
                            ' FileMode.Open overwrites in place without truncating.
                            If SelectedDlcVersion() = 2 Then

                                Dim fs As FileStream = New FileStream(txtdpfilelist.Text, FileMode.Open, FileAccess.Write)

                                fs.Position = 0
                                fs.WriteByte(&H64)
                                fs.Position = 8
                                fs.WriteByte(&H64)
                                fs.Position = 12
                                fs.WriteByte(&HD8)
                                fs.Position = 13
                                fs.WriteByte(&H27)
                                fs.Close()

                            ElseIf SelectedDlcVersion() = 3 Then
                                Dim fs As FileStream = New FileStream(txtdpfilelist.Text, FileMode.Open, FileAccess.Write)

                                fs.Position = 0
                                fs.WriteByte(&H64)
                                fs.Position = 8
                                fs.WriteByte(&H64)
                                fs.Position = 12
                                fs.WriteByte(&HD8)
                                fs.Position = 13
                                fs.WriteByte(&H27)
                                fs.Position = 9
                                fs.WriteByte(&H0)
                                fs.Position = 56
                                fs.WriteByte(&HC8)
                                fs.Position = 57
                                fs.WriteByte(&H0)
                                fs.Position = 60
                                fs.WriteByte(&H3C)
                                fs.Close()
                            ElseIf SelectedDlcVersion() = 4 Then

                                Dim fs As FileStream = New FileStream(txtdpfilelist.Text, FileMode.Open, FileAccess.Write)

                                fs.Position = 0
                                fs.WriteByte(&H64)
                                fs.Position = 8
                                fs.WriteByte(&H64)
                                fs.Position = 12
                                fs.WriteByte(&HD8)
                                fs.Position = 13
                                fs.WriteByte(&H27)
                                fs.Position = 9
                                fs.WriteByte(&H0)
                                fs.Position = 56
                                fs.WriteByte(&HC8)
                                fs.Position = 57
                                fs.WriteByte(&H0)
                                fs.Position = 60
                                fs.WriteByte(&H3C)
                                fs.Position = 61
                                fs.WriteByte(&H28)
                                fs.Position = 104
                                fs.WriteByte(&H2C)
                                fs.Position = 108
                                fs.WriteByte(&HA0)
                                fs.Position = 109
                                fs.WriteByte(&H28)
                                fs.Close()
                            End If
                            DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgGenerated & txtdpfilelist.Text & Msg.Constants.MsgSuccesfullyTitle,
                                                                      Msg.Constants.MsgSuccessTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgBinName, Msg.Constants.MsgErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                            Exit Sub
                        End If
                    Else
                        DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgDlcListOneItemRequired, Msg.Constants.MsgDlcListOneItemRequiredTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                        Exit Sub
                    End If
                Else
                    DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgChooseCpk, Msg.Constants.MsgErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Exit Sub
                End If
            Else
                DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgNeedChooseCpks, Msg.Constants.MsgErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Stop)
                Exit Sub
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(
                String.Format(Msg.Constants.MsgBinSaveError, BinName.Text),
                Msg.Constants.MsgErrorTitle,
                MessageBoxButtons.OK,
                MessageBoxIcon.Stop)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Overwrites bytes startPosition to endPosition in place, since File.OpenWrite does not
    ''' truncate, taking them from insertData and writing a zero byte once the data runs out. Data
    ''' beyond the range is ignored. The Do...Loop While form writes at least once even if
    ''' endPosition is below startPosition. Example: range 48..95 with a 48-byte array writes record
    ''' 1 exactly.
    ''' </summary>
    Public Sub BinaryDataChanger(fileName As String, insertData As Byte(), startPosition As Integer, endPosition As Integer)
        Dim writer As New BinaryWriter(File.OpenWrite(fileName))
        Dim index As Integer = 0
        Dim position As Integer = startPosition
        Do
            writer.BaseStream.Position = position
            If index <= insertData.Length - 1 Then
                writer.Write(insertData(index))
            Else
                writer.Write(CByte(0))
            End If
            index += 1
            position += 1
        Loop While position <= endPosition
        writer.Close()
    End Sub

    ''' <summary>
    ''' Copies the file to fileName &amp; HlpSeekNew while skipping bytes, then deletes the original
    ''' and renames the copy over it. The test uses the position after ReadByte, one past the byte
    ''' just read, so start 10 and end 12 skip the bytes at indexes 9, 10 and 11.
    ''' </summary>
    Public Sub BinaryDataDeleter(fileName As String, startPosition As Integer, endPosition As Integer)
        Dim input As Stream = File.OpenRead(fileName)
        Dim output As Stream = File.Create(fileName & Helperes.HlpSeekNew)
        Using reader As New BinaryReader(input)
            Using writer As New BinaryWriter(output)
                Dim length As Integer = CInt(reader.BaseStream.Length)
                While reader.BaseStream.Position < length
                    Dim value As Byte = reader.ReadByte()
                    If reader.BaseStream.Position >= startPosition AndAlso reader.BaseStream.Position <= endPosition Then
                    Else
                        writer.Write(value)
                    End If
                End While
            End Using
        End Using
        input.Close()
        output.Close()
        File.Delete(fileName)
        File.Move(fileName & Helperes.HlpSeekNew, fileName)
    End Sub

    ''' <summary>
    ''' Reads the file named in txtdpfilelist and writes the result to that path plus HlpSeekNew;
    ''' the original is not replaced here. insertData goes in after the byte whose following
    ''' position equals position, so with position 4 the new bytes follow the fourth byte.
    ''' </summary>
    Public Sub BinaryDataInsert(insertData As Byte(), position As Integer)
        Dim input As Stream = File.OpenRead(txtdpfilelist.Text)
        Dim output As Stream = File.Create(txtdpfilelist.Text & Helperes.HlpSeekNew)
        Using reader As New BinaryReader(input)
            Using writer As New BinaryWriter(output)
                Dim length As Integer = CInt(reader.BaseStream.Length)
                While reader.BaseStream.Position < length
                    Dim value As Byte = reader.ReadByte()
                    If reader.BaseStream.Position <> position Then
                        writer.Write(value)
                    Else
                        writer.Write(value)
                        For i As Integer = 0 To insertData.Length - 1
                            writer.Write(insertData(i))
                        Next
                    End If
                End While
            End Using
        End Using
        input.Close()
        output.Close()
    End Sub

    ''' <summary>
    ''' Returns endPosition - startPosition + 1 bytes from startPosition, so 56 to 61 gives 6.
    ''' ReadBytes returns fewer if the file ends first.
    ''' </summary>
    Public Function BinaryDataReader(fileName As String, startPosition As Integer, endPosition As Integer) As Byte()
        Dim reader As New BinaryReader(File.OpenRead(fileName))
        reader.BaseStream.Position = startPosition
        Dim data As Byte() = reader.ReadBytes(endPosition - startPosition + 1)
        reader.Close()
        Return data
    End Function

    ''' <summary>
    ''' Same in-place overwrite as BinaryDataChanger, but with characters. BinaryWriter encodes each
    ''' Char with its encoding (UTF-8 unless set otherwise), so a non-ASCII character takes more
    ''' than one byte while position still advances by one.
    ''' </summary>
    Public Sub BinaryStringChanger(fileName As String, textValue As String, startPosition As Integer, endPosition As Integer)
        Dim writer As BinaryWriter
        Dim chars As Char() = textValue.ToCharArray()
        writer = New BinaryWriter(File.OpenWrite(fileName))
        Dim index As Integer = 0
        Dim position As Integer = startPosition
        Do
            writer.BaseStream.Position = position
            If index <= chars.Length - 1 Then
                writer.Write(chars(index))
            Else
                writer.Write(CByte(0))
            End If
            index += 1
            position += 1
        Loop While position <= endPosition
        writer.Close()
    End Sub

    ''' <summary>
    ''' Builds the 48-byte record for row linePos and writes it at bytes linePos*48 to
    ''' linePos*48+47, so row 2 covers 96..143. The record starts as a hex string: offs1, a
    ''' StringTable prefix, a count, text(1), offs2, text(2), then the pack name in hex, padded to
    ''' 96 hex digits.
    ''' </summary>
    Private Sub WriteRecord(fileName As String, linePos As Integer, numLines As Integer, text As String())
        Dim startValue As Integer = (linePos * 48)
        Dim endValue As Integer = (startValue + 47)
        ' Rows from this one to the end: with 20 rows, row 2 gets 18.
        Dim toMoveDown As Integer = (numLines - linePos)
        Dim overrideLine As String = Nothing

        ' Row 0 carries the total row count; later rows carry the remaining count. Both switch
        ' from the StringValue4 prefix to StringValue5 at 16 or more. With 20 rows, row 0 (20) and
        ' row 4 (16) take StringValue5, and row 5 (15) takes StringValue4.
        If linePos = 0 Then
            If numLines <= 15 Then
                overrideLine = String.Concat(offs1.Text & Strings.StringTable.StringValue4, numLines.ToString(Strings.StringTable.StringValue8), Strings.StringTable.StringValue5, text(1), offs2.Text & Strings.StringTable.StringValue6, text(2), Strings.StringTable.StringValue6)
            Else
                overrideLine = String.Concat(offs1.Text & Strings.StringTable.StringValue5, numLines.ToString(Strings.StringTable.StringValue8), Strings.StringTable.StringValue5, text(1), offs2.Text & Strings.StringTable.StringValue6, text(2), Strings.StringTable.StringValue6)
            End If
        ElseIf toMoveDown >= 16 Then
            overrideLine = String.Concat(offs1.Text & Strings.StringTable.StringValue5, toMoveDown.ToString(Strings.StringTable.StringValue8), Strings.StringTable.StringValue5, text(1), offs2.Text & Strings.StringTable.StringValue6, text(2), Strings.StringTable.StringValue6)
        Else
            overrideLine = String.Concat(offs1.Text & Strings.StringTable.StringValue4, toMoveDown.ToString(Strings.StringTable.StringValue8), Strings.StringTable.StringValue5, text(1), offs2.Text & Strings.StringTable.StringValue6, text(2), Strings.StringTable.StringValue6)
        End If

        ' The name is encoded with the system's default ANSI code page, then BitConverter.ToString
        ' makes hex pairs, so "AB" becomes 41-42 before the Replace call.
        Dim ba() As Byte = System.Text.Encoding.Default.GetBytes(text(0))
        Dim hex As String = BitConverter.ToString(ba).Replace(Strings.StringTable.StringValue2, Strings.StringTable.BlankValue)
        overrideLine += hex
        ' Padding to 96 hex digits gives exactly 48 bytes. A longer string is not cut here, but
        ' BinaryDataChanger stops at endValue, so anything past 48 bytes is dropped.
        While overrideLine.Length < 96
            overrideLine += Strings.StringTable.StringValue1
        End While

        BinaryDataChanger(fileName, StringToByteArray(overrideLine), startValue, endValue)
    End Sub

    ''' <summary>
    ''' Reads two hex digits per output byte, starting at each even index, so "4142" gives &amp;H41,
    ''' &amp;H42. The input must have even length: at an odd last index, Substring(x, 2) runs past
    ''' the end and throws.
    ''' </summary>
    Public Function StringToByteArray(hex As String) As Byte()
        Return Enumerable.Range(0, hex.Length).Where(Function(x) x Mod 2 = 0).[Select](Function(x) Convert.ToByte(hex.Substring(x, 2), 16)).ToArray()
    End Function


    ''' <summary>
    ''' Joins the empty list from CreateLineList with one record per kept line of the current output
    ''' file.
    ''' </summary>
    Private Function CollectAllLines() As List(Of String())

        Dim MyAutoList = CreateLineList()

        MyAutoList.AddRange(CollectDpFileList())

        Return MyAutoList
    End Function


    Private Function CreateLineList() As List(Of String())
        Return New List(Of String())()
    End Function


    ''' <summary>
    ''' Keeps every line except HlpMeldaLia, which is dropped only when skipMeldaLia is 1.
    ''' </summary>
    Private Function IsLineIncluded(line As String) As Boolean
        If line = Helperes.HlpMeldaLia AndAlso skipMeldaLia = 1 Then
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Reads the output file named in txtdpfilelist back as text and turns each kept line into a
    ''' three-item record: name, dlc2.Text, dlc1.Text. The labels are read once before the loop, so
    ''' every row shares them. dlc2 goes to index 1 and dlc1 to index 2, the slots
    ''' WriteRecord reads.
    ''' </summary>
    Private Function CollectDpFileList() As List(Of String())
        Dim dpOutput = New List(Of String())()
        Dim lineF = ""
        Dim lineD2 = ""
        Dim lineD1 = ""
        Dim sr As New IO.StreamReader(txtdpfilelist.Text)

        lineF = sr.ReadLine
        lineD1 = dlc1.Text
        lineD2 = dlc2.Text

        While Not lineF Is Nothing
            If IsLineIncluded(lineF) Then
                Dim lines = New String(2) {}
                lines(0) = lineF
                lines(1) = lineD2
                lines(2) = lineD1
                dpOutput.Add(lines)
            End If
            lineF = sr.ReadLine
        End While
        sr.Close()
        Return dpOutput
    End Function

    ''' <summary>
    ''' Writes items as text lines to the output path, then converts the file to records the same
    ''' way Generate does.
    ''' </summary>
    Public Sub RewriteCpkList(items As Generic.List(Of String))
        Dim path As String = txtdpfilelist.Text
        Dim file As System.IO.StreamWriter

        file = New System.IO.StreamWriter(path)
        For Each elem In items
            file.WriteLine(elem)
        Next

        file.Close()
        RewriteAsRecords()
    End Sub


    ''' <summary>
    ''' All lines are collected and the reader closed before the first record is written, because
    ''' the records overwrite the same file the lines came from. Each record gets its row index and
    ''' the total row count, and the file is then cut after the last record, so no text that ran
    ''' longer than the records is left behind.
    ''' </summary>
    Private Sub RewriteAsRecords()

        Dim listFile As String = txtdpfilelist.Text
        Dim allLines As List(Of String()) = CollectAllLines()

        Dim line As Integer = 0
        Dim startAt As Integer = 0

        For Each ds In allLines
            WriteRecord(listFile, line, allLines.Count, ds)
            startAt += 48
            line += 1
        Next
        Using output As FileStream = File.OpenWrite(listFile)
            output.SetLength(startAt)
        End Using

    End Sub

    ''' <summary>
    ''' Like Choose Path, except the folder comes from the chosen file. Its name without extension
    ''' becomes BinName, from which tmrnotif_Tick rebuilds the output path.
    ''' </summary>
    Private Sub BtnChooseDpFile_Click(sender As Object, e As EventArgs) Handles BtnChooseDpFile.Click
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamA(), AudioPlayMode.Background)
        Dim dlg As New OpenFileDialog()

        dlg.FileName = "DpFileList"
        dlg.Filter = "Binary Files (*.bin)|*.bin|All Files (*.*)|*.*"
        If dlg.ShowDialog = DialogResult.OK Then
            CpkList.Items.Clear()
            listBoxDP.Items.Clear()
            LbcEmu.Items.Clear()
            AutoDLCs.Start()

            TxtFolder.Text = Path.GetDirectoryName(dlg.FileName)
            BinName.Text = Path.GetFileNameWithoutExtension(dlg.FileName)


            Dim d_info As New DirectoryInfo(TxtFolder.Text)
            For Each f_info As FileInfo In d_info.GetFiles(Helperes.HlpCpkExtensions, SearchOption.TopDirectoryOnly)
                LbcEmu.Items.Add(f_info.Name)
            Next

            tmrnotif.Interval = 10

            OrderItemsOnLbcEmu()

            For Each itemc In LbcEmu.Items
                CpkList.Items.Add(itemc)
            Next

        End If

    End Sub

    Private Sub CbkSave_Click(sender As Object, e As EventArgs) Handles CbkSave.Click
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamC(), AudioPlayMode.Background)
    End Sub

    Private Sub DlcVersion_Click(sender As Object, e As EventArgs) Handles DlcVersion.Click
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamC(), AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' Fires on every change to the name box, so each keystroke plays the sound.
    ''' </summary>
    Private Sub BinName_EditValueChanging(sender As Object, e As EventArgs) Handles BinName.EditValueChanging
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamD(), AudioPlayMode.Background)
    End Sub

    ''' <summary>
    ''' Handler for TmrRefreshing, set to 10 ms in the designer. Each tick adds 1 to the bar, so the
    ''' reload runs after 100 ticks. It then hides the bar, reloads the folder, re-enables what
    ''' BtnReload disabled, restarts tmrnotif and starts TmrMyTitle.
    ''' </summary>
    Private Sub TmrRefreshing_Tick(sender As Object, e As EventArgs) Handles TmrRefreshing.Tick
        MyPgr.Position += 1
        LblPercent.Text = String.Format("{0}%(5-100)", MyPgr.Position)
        If MyPgr.Position = 100 Then
            TmrRefreshing.Stop()
            MyPgr.Position = 0
            MyPgr.Visible = False
            LblPercent.Visible = False

            CheckFolderExist()

            ' Only the form's direct children are toggled; controls inside the split containers
            ' follow their parent's Enabled state.
            For Each c As Control In Me.Controls
                c.Enabled = True
            Next

            tmrnotif.Start()
            MyTitle.Visible = True
            TmrMyTitle.Start()
            MyTitle.Visible = True
            MyTitle.Text = "5 sec. to Go"
        End If
    End Sub

    ''' <summary>
    ''' Same folder scan as in MainForm_Load, without the Desktop default. It appends without
    ''' clearing, so callers must first clear LbcEmu, CpkList, listBoxDP and the DLC combo, as
    ''' BtnReload_Click does. If the folder is missing, only the selections are reset.
    ''' </summary>
    Private Sub CheckFolderExist()
        If Directory.Exists(TxtFolder.Text) Then
            My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamF(), AudioPlayMode.Background)
            If Not TxtFolder.Text = "" Then
                Dim d_info As New DirectoryInfo(TxtFolder.Text)
                For Each f_info As FileInfo In d_info.GetFiles(Helperes.HlpCpkExtensions, SearchOption.TopDirectoryOnly)
                    LbcEmu.Items.Add(f_info.Name)
                Next
            End If

            DlcVersion.Properties.Items.Add(Helperes.HlpNODlc)
            If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc1) Then
                DlcVersion.Properties.Items.Add(Helperes.HlpDlcV1)
            End If
            If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc2) Then
                DlcVersion.Properties.Items.Add(Helperes.HlpDlcV2)
            End If
            If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc3) Then
                DlcVersion.Properties.Items.Add(Helperes.HlpDlcV3)
            End If
            If File.Exists(TxtFolder.Text & Helperes.HlpSlash & Helperes.HlpDlc4) Then
                DlcVersion.Properties.Items.Add(Helperes.HlpDlcV4)
            End If

            OrderItemsOnLbcEmu()

            For Each Item In LbcEmu.Items
                CpkList.Items.Add(Item)
            Next


            If File.Exists(Helperes.HlpXmlData) Then
                Try
                    DlcListExport.SettingsXml.ImportSettings()
                Catch ex As Exception
                    Dim dgr = DevExpress.XtraEditors.XtraMessageBox.Show(Msg.Constants.MsgSettingsXmlModified, Msg.Constants.MsgErrorTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    If dgr = DialogResult.Yes Then
                        If File.Exists(Helperes.HlpXmlData) Then
                            File.Delete(Helperes.HlpXmlData)
                            My.Settings.Reset()
                        End If
                    Else
                        Me.Dispose()
                        End
                    End If
                End Try
            End If
        End If
        listBoxDP.SelectedIndex = -1
        CpkList.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Starts a timed reload. Settings are exported while the lists still hold their contents. The
    ''' top-level controls are then disabled and the lists and DLC combo cleared. tmrnotif is
    ''' stopped, so the placeholders hidden above stay hidden during the wait. TmrRefreshing_Tick
    ''' completes the reload.
    ''' </summary>
    Private Sub BtnReload_Click(sender As Object, e As EventArgs) Handles BtnReload.Click
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamA(), AudioPlayMode.Background)
        txtnotif1.Visible = False
        txtnotif2.Visible = False
        MyTitle.Visible = False

        If CbkSave.Checked Then
            DlcListExport.SettingsXml.ExportDpFileList()
        Else
            DlcListExport.SettingsXml.ExportSettings()
        End If

        MyPgr.Visible = True
        LblPercent.Visible = True
        TmrRefreshing.Start()
        For Each c As Control In Me.Controls
            c.Enabled = False
        Next
        CpkList.Items.Clear()
        LbcEmu.Items.Clear()
        listBoxDP.Items.Clear()
        DlcVersion.Properties.Items.Clear()
        tmrnotif.Stop()
    End Sub

    ''' <summary>
    ''' One-shot: with TmrMyTitle at 3000 ms, the label reads '5 sec. to Go' for about three seconds
    ''' before this text replaces it.
    ''' </summary>
    Private Sub TmrMyTitle_Tick(sender As Object, e As EventArgs) Handles TmrMyTitle.Tick
        MyTitle.Text = "REFRESHING LIST IN 5 SECONDS"
        TmrMyTitle.Stop()
    End Sub
    ''' <summary>
    ''' On uses 'Office 2016 Black', the designer's default skin; off uses 'Dark Side'.
    ''' CpkList_DrawItem and listBoxDP_DrawItem pick colours by the same switch.
    ''' </summary>
    Private Sub SwTheme_Toggled(sender As Object, e As EventArgs) Handles SwTheme.Toggled
        If SwTheme.IsOn Then
            DefaultLookAndFeel1.LookAndFeel.SkinName = "Office 2016 Black"
        Else
            DefaultLookAndFeel1.LookAndFeel.SkinName = "Dark Side"
        End If
    End Sub


    Private Sub SwTheme_Click(sender As Object, e As EventArgs) Handles SwTheme.Click
        My.Computer.Audio.Play(Resources2.LocalizedResources.OpenStreamB(), AudioPlayMode.Background)
    End Sub

End Class
End Namespace
