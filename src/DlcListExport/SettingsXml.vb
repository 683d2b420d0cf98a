Imports System.Xml

Namespace DlcListExport
Module SettingsXml

    ''' <summary>
    ''' Builds a six-column table named Setting with one row per setting, each value in its own
    ''' column and the rest blank, so each row carries a single setting.
    ''' </summary>
    Public Sub ExportSettings()
        Dim dt As New DataTable("Setting")

        dt.Columns.Add("DeleteOnExit")
        dt.Columns.Add("SelDPItem Index")
        dt.Columns.Add("Checked CpkList")
        dt.Columns.Add("Folder Path")
        dt.Columns.Add("DLC Version")
        dt.Columns.Add("BIN Name")

        ' The first row carries the delete-on-exit flag, stored as its Boolean text, which
        ' ImportSettings turns back into a Boolean with CBool.
        dt.Rows.Add({My.Forms.MainForm.CbkSave.Checked, "", "", "", "", ""})

        dt.Rows.Add({"", "", "", My.Forms.MainForm.TxtFolder.Text, Nothing})
        dt.Rows.Add({"", "", "", "", My.Forms.MainForm.DlcVersion.Text})
        dt.Rows.Add({"", "", "", "", "", My.Forms.MainForm.BinName.Text})

        dt.Rows.Add({"", "", "", "", "", My.Forms.MainForm.Size})
        ' Writing the schema with the data lets ReadXml rebuild the same columns on import, and
        ' the file at HlpXmlData is replaced on each export.
        dt.WriteXml(PES2017_DpFileList_Generator_1._5.Utilitas.Helperes.HlpXmlData, XmlWriteMode.WriteSchema)
        dt.Dispose()
    End Sub

    ''' <summary>
    ''' Writes the four setting rows that ExportSettings starts with (not its window size row), then
    ''' one row per listBoxDP entry, to the same file, so whichever export runs last decides what
    ''' the file holds.
    ''' </summary>
    Public Sub ExportDpFileList()

        Dim dt As New DataTable("Setting")

        dt.Columns.Add("DeleteOnExit")
        dt.Columns.Add("SelDPItem Index")
        dt.Columns.Add("Checked CpkList")
        dt.Columns.Add("Folder Path")
        dt.Columns.Add("DLC Version")
        dt.Columns.Add("BIN Name")

        dt.Rows.Add({My.Forms.MainForm.CbkSave.Checked, "", "", "", "", ""})

        dt.Rows.Add({"", "", "", My.Forms.MainForm.TxtFolder.Text, Nothing})
        dt.Rows.Add({"", "", "", "", My.Forms.MainForm.DlcVersion.Text})
        dt.Rows.Add({"", "", "", "", "", My.Forms.MainForm.BinName.Text})

        ' Each entry's text goes in the SelDPItem Index column, which ImportSettings later matches
        ' against CpkList items.
        For Each it As Object In My.Forms.MainForm.listBoxDP.Items
            dt.Rows.Add({Nothing, it.ToString, "Checked", Nothing, Nothing})
        Next

        dt.WriteXml(PES2017_DpFileList_Generator_1._5.Utilitas.Helperes.HlpXmlData, XmlWriteMode.WriteSchema)
        dt.Dispose()
    End Sub

    Public Sub ImportSettings()

        Dim dt As New DataTable("Setting")
        dt.ReadXml(PES2017_DpFileList_Generator_1._5.Utilitas.Helperes.HlpXmlData)

        ' Every row is tried, including the setting rows; a row's text is checked in CpkList only
        ' when IndexOf finds an exact item match, so unmatched text is skipped.
        For Each fr As DataRow In dt.Rows

            Dim index As Integer = My.Forms.MainForm.CpkList.Items.IndexOf(DirectCast(fr("SelDPItem Index"), String))
            If index > -1 Then
                My.Forms.MainForm.CpkList.SetItemChecked(index, True)
            End If
        Next

        Dim lDoc As New XmlDocument()
        ' With no resolver, loading the file does not fetch external resources it references.
        lDoc.XmlResolver = Nothing
        lDoc.Load(PES2017_DpFileList_Generator_1._5.Utilitas.Helperes.HlpXmlData)

        ' WriteXml writes each row as a Setting element under the root and a space in a column
        ' name as _x0020_. The export puts the flag, folder, DLC version and name in rows 1 to 4.
        Dim version As String = lDoc.SelectSingleNode("/*/Setting[3]/DLC_x0020_Version").InnerText
        ' The stored text is assigned as the selected item, so it shows only if DlcVersion already
        ' holds a matching item.
        My.Forms.MainForm.DlcVersion.SelectedItem = version

        Dim bin As String = lDoc.SelectSingleNode("/*/Setting[4]/BIN_x0020_Name").InnerText
        My.Forms.MainForm.BinName.Text = bin

        Dim deleteOnExit As String = lDoc.SelectSingleNode("/*/Setting[1]/DeleteOnExit").InnerText
        My.Forms.MainForm.CbkSave.Checked = CBool(deleteOnExit)
    End Sub

    ''' <summary>
    ''' Reads only the folder path, so the folder box can be restored separately from the other
    ''' settings.
    ''' </summary>
    Public Sub ImportFolderPath()

        Dim lDoc As New XmlDocument()
        lDoc.XmlResolver = Nothing
        lDoc.Load(PES2017_DpFileList_Generator_1._5.Utilitas.Helperes.HlpXmlData)

        Dim lPath As String = lDoc.SelectSingleNode("/*/Setting[2]/Folder_x0020_Path").InnerText
        My.Forms.MainForm.TxtFolder.Text = lPath

    End Sub

End Module
End Namespace
