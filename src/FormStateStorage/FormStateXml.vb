Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports StringLookup

Namespace FormStateStorage
    Module FormStateXml

        ''' <summary>
        ''' Moves entry to the front of the separator-joined list recents and removes its other
        ''' copies. Both strings are wrapped in the LookupTable entry 190 separator so that only
        ''' whole entries match. Example with separator S, list "aSbSc" and entry "b": wrapped
        ''' "SaSbScS" becomes "SaScS" after the replace, "SbSaScS" after prepending, and "bSaSc"
        ''' after trimming. An empty entry returns the list unchanged, and an empty list returns
        ''' entry alone.
        ''' </summary>
        Private Function AddRecentToList(ByVal recents As String, ByVal entry As String) As String
            If entry <> "" Then
                If recents <> "" Then

                    recents = LookupTable.eFbRN9GG2l(190) & recents & LookupTable.eFbRN9GG2l(190)
                    entry = LookupTable.eFbRN9GG2l(190) & entry & LookupTable.eFbRN9GG2l(190)
                    recents = recents.Replace(entry, LookupTable.eFbRN9GG2l(190))
                    ' Substring(1) drops the separator that now sits at both the end of entry
                    ' and the start of recents. This and the trim below remove exactly one
                    ' character, so they assume the entry 190 separator is a single character.
                    recents = entry & recents.Substring(1)
                    recents = recents.Substring(1, recents.Length - 2)

                Else

                    recents = entry

                End If
            End If
            Return recents
        End Function

        ''' <summary>
        ''' Joins at most the first 10 items, then passes them through AddRecentToList with the
        ''' combo's current text. The text goes to the front and any duplicate is dropped, so the
        ''' result can hold up to 11 entries.
        ''' </summary>
        Private Function GetRecentList(ByVal cb As ComboBox) As String
            Dim recents As String = ""
            Dim i As Integer = 0
            While i < cb.Items.Count AndAlso i < 10
                Dim strItem As String = cb.Items(i).ToString()
                recents &= LookupTable.eFbRN9GG2l(190) & strItem
                i += 1
            End While
            ' Every item was prefixed with the separator, so the leading character is removed. An
            ' empty combo leaves the string empty.
            If recents <> "" Then
                recents = recents.Substring(1)
            End If
            Return AddRecentToList(recents, cb.Text)
        End Function

        ''' <summary>
        ''' Replaces the combo's items with the entries of recentList, split on Chr(0). An empty
        ''' string leaves the existing items untouched rather than clearing them.
        ''' </summary>
        Private Sub SetRecentList(ByVal cb As ComboBox, ByVal recentList As String)
            If recentList <> "" Then
                Dim recents() As String = recentList.Split(Chr(0))
                cb.Items.Clear()
                For Each recent As String In recents
                    cb.Items.Add(recent)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Runs for combos registered by TrackComboBoxes. When the user leaves the box, the typed
        ''' text is moved to the top of its item list.
        ''' </summary>
        Private Sub RecentCombo_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
            Dim cb As ComboBox = CType(sender, ComboBox)
            ' The Tag marker from LookupTable entry 196 is the only sign that a combo is tracked.
            ' Export, import and ResetControlValues all test the same value.
            If CStr(cb.Tag) = LookupTable.eFbRN9GG2l(196) Then
                SetRecentList(cb, GetRecentList(cb))
            End If
        End Sub

        ''' <summary>
        ''' Overwrites each combo's Tag with the tracking marker, so any Tag value set earlier is
        ''' lost. Calling this twice for the same combo attaches the LostFocus handler twice.
        ''' </summary>
        Public Sub TrackComboBoxes(ByVal ParamArray localComboBoxes() As ComboBox)

            For Each ComboBx As ComboBox In localComboBoxes
                ComboBx.Tag = LookupTable.eFbRN9GG2l(196)
                AddHandler ComboBx.LostFocus, AddressOf RecentCombo_LostFocus
            Next

        End Sub

#Region "Save Layout"

        Private Function LoadXmlDocument(ByVal strXMLLayout As String) As XmlDocument

            Dim doc As New XmlDocument()
            ' With no resolver, the document will not fetch external DTDs or entities while
            ' parsing the layout string.
            doc.XmlResolver = Nothing
            Try
                doc.LoadXml(strXMLLayout)

            Catch ex As XmlException
                ' Malformed layout text reaches the caller as the original XmlException.
                ' RestoreFormFromXml does not catch it.
                Throw
            End Try

            Return doc
        End Function
#End Region

#Region "Export Functions"

        ''' <summary>
        ''' Builds the key that FindChildControl reverses. Splitter panels get one of two fixed keys
        ''' depending on whether they are Panel1. Tool-strip panels get a prefix plus their index in
        ''' the parent's Controls. Any other control uses its Name, and an unnamed control throws
        ''' with its type and parent name in the message.
        ''' </summary>
        Private Function GetControlKey(ByVal ctl As Control) As String
            If TypeOf ctl Is SplitterPanel Then
                Dim split As SplitContainer = CType(ctl.Parent, SplitContainer)
                Return If(ctl.Equals(split.Panel1), LookupTable.eFbRN9GG2l(236), LookupTable.eFbRN9GG2l(246))
            ElseIf (TypeOf ctl Is ToolStripContentPanel) OrElse (TypeOf ctl Is ToolStripPanel) Then
                Dim index As Integer = ctl.Parent.Controls.IndexOf(ctl)
                Return LookupTable.eFbRN9GG2l(256) & CStr(index)
            ElseIf ctl.Name <> "" Then
                Return ctl.Name
            Else
                Dim parentName As String = ""
                If Not ctl.Parent Is Nothing Then
                    parentName = LookupTable.eFbRN9GG2l(262) & ctl.Parent.Name
                End If
                Throw New Exception(String.Format(LookupTable.eFbRN9GG2l(274), ctl.ToString() & parentName))
            End If
        End Function

        Private Function FindChildControl(ctl As Control, ByVal ctlName As String) As Control
            If TypeOf ctl Is SplitContainer Then
                Dim SplitC As SplitContainer = CType(ctl, SplitContainer)

                ' Any name other than the Panel1 key resolves to Panel2, so an unrecognised key
                ' still returns a panel.
                Return If(ctlName = LookupTable.eFbRN9GG2l(236), SplitC.Panel1, SplitC.Panel2)
            ElseIf TypeOf ctl Is ToolStripContainer Then
                Dim toolstripcontainer As ToolStripContainer = CType(ctl, ToolStripContainer)
                'key part - last letter of the Name - example: name "ToolStripPanel1", index 1
                Dim i As Integer = CInt(Right(ctlName, 1))
                Return toolstripcontainer.Controls.Item(i)
            Else
                ' The string indexer of Control.ControlCollection returns Nothing when no child
                ' has that name. ImportControl then skips the node.
                Return ctl.Controls.Item(ctlName)
            End If

        End Function

        ''' <summary>
        ''' Creates the element in the parent's owning document but does not attach it; the caller
        ''' must append it. The parent must be a node, not the XmlDocument itself, because a
        ''' document's OwnerDocument is Nothing.
        ''' </summary>
        Private Function CreateTextNode(ByVal parent As XmlNode, ByVal _
                                             label As String, ByVal _
                                             text As String) As XmlNode

            Dim child As XmlNode
            child = parent.OwnerDocument.CreateElement(label)
            child.InnerText = text
            Return child
        End Function

        Private Function ExportCheckBox(ByVal parent As XmlNode, ByVal _
                                             chkbox As CheckBox) As XmlNode

            ' CStr on an enum yields its numeric value. For example, Indeterminate is stored as
            ' "2", and ImportCheckBox converts it back with CType.
            Return CreateTextNode(parent, chkbox.Name, CStr(chkbox.CheckState))
        End Function

        Private Function ExportCheckedListBox(ByVal parent As XmlNode, ByVal _
                                             clb As CheckedListBox) As XmlNode
            Dim sList As String = ""
            ' CheckedIndices holds integers, and each one is converted to a string by the loop
            ' variable's type. The entries are joined with LookupTable entry 342, and the leading
            ' separator is removed below.
            For Each SelIndex As String In clb.CheckedIndices
                sList &= LookupTable.eFbRN9GG2l(342) & SelIndex
            Next
            If sList <> "" Then
                sList = sList.Substring(1)
            End If

            Return CreateTextNode(parent, clb.Name, sList)

        End Function

        Private Function ExportComboBox(ByVal parent As XmlNode, ByVal _
                                             combo As ComboBox) As XmlNode
            ' A tracked combo produces two child elements, the current text and the recent list.
            ' An untracked combo produces only the text.
            Dim child As XmlNode = parent.OwnerDocument.CreateElement(combo.Name)
            child.AppendChild(CreateTextNode(parent, LookupTable.eFbRN9GG2l(348), combo.Text))
            If CStr(combo.Tag) = LookupTable.eFbRN9GG2l(196) Then
                ' GetRecentList already puts the current text first, so the saved list starts with
                ' the value shown at save time.
                child.AppendChild(CreateTextNode(parent, LookupTable.eFbRN9GG2l(360), GetRecentList(combo)))
            End If
            Return child
        End Function

        Private Function ExportDataGrid(ByVal parent As XmlNode, ByVal _
                                             datagrid As DataGrid) As XmlNode

            ' Only a DataSet source is exported, using GetXml. Any other source returns Nothing,
            ' and the grid is then left out of the parent.
            If TypeOf datagrid.DataSource Is DataSet Then
                Return CreateTextNode(parent, datagrid.Name, CType(datagrid.DataSource, DataSet).GetXml)
            End If
            Return Nothing

        End Function

        Private Function ExportDataGridView(ByVal parent As XmlNode, ByVal _
                                             dtGrid As DataGridView, ByVal _
                                             excluded As Boolean) As XmlNode

            Dim child As XmlNode = parent.OwnerDocument.CreateElement(dtGrid.Name)
            ' When excluded is True, the bound data is skipped and only column widths are written.
            ' ExportControl passes True for controls in the exclusion list.
            If Not excluded Then
                If TypeOf dtGrid.DataSource Is DataSet Then
                    child.AppendChild(CreateTextNode(parent, LookupTable.eFbRN9GG2l(374), CType(dtGrid.DataSource, DataSet).GetXml))
                End If
            End If
            Dim columns As XmlNode = parent.OwnerDocument.CreateElement(LookupTable.eFbRN9GG2l(386))
            child.AppendChild(columns)
            For Each col As DataGridViewColumn In dtGrid.Columns
                ' Each column's Name becomes an element name. Column names must therefore be valid
                ' XML names, and ImportDataGridView matches widths back by that same name.
                Dim column As XmlNode = parent.OwnerDocument.CreateElement(col.Name)
                column.InnerText = CStr(col.Width)
                columns.AppendChild(column)

            Next
            Return child

        End Function

        Private Function ExportDateTimePicker(ByVal parent As XmlNode, ByVal _
                                             dtPicker As DateTimePicker) As XmlNode
            ' CStr formats the date with the current culture, and ImportDateTimePicker parses it
            ' with CDate. Saving and restoring under different cultures can change or reject the
            ' value.
            Return CreateTextNode(parent, dtPicker.Name, CStr(dtPicker.Value))
        End Function

        Private Function ExportForm(ByVal doc As XmlDocument, ByVal _
                                             frmObj As Form) As XmlNode

            ' The form's Name becomes the root element, so it must be a valid XML name. The
            ' element is attached to the document here, before its children are built.
            Dim Win As XmlNode = doc.CreateElement(frmObj.Name)
            doc.AppendChild(Win)
            ' Win is passed instead of doc because CreateTextNode relies on OwnerDocument, which
            ' is Nothing for the document itself. The window state is written as its numeric
            ' value.
            Win.AppendChild(CreateTextNode(Win, LookupTable.eFbRN9GG2l(404), CStr(frmObj.WindowState)))
            Dim szWin As XmlNode
            szWin = doc.CreateElement(LookupTable.eFbRN9GG2l(430))
            Win.AppendChild(szWin)
            szWin.AppendChild(CreateTextNode(Win, LookupTable.eFbRN9GG2l(442), CStr(frmObj.Size.Width)))
            szWin.AppendChild(CreateTextNode(Win, LookupTable.eFbRN9GG2l(456), CStr(frmObj.Size.Height)))
            Dim LocWin As XmlNode
            LocWin = doc.CreateElement(LookupTable.eFbRN9GG2l(472))
            Win.AppendChild(LocWin)
            LocWin.AppendChild(CreateTextNode(Win, LookupTable.eFbRN9GG2l(492), CStr(frmObj.Location.X)))
            LocWin.AppendChild(CreateTextNode(Win, LookupTable.eFbRN9GG2l(498), CStr(frmObj.Location.Y)))
            Return Win

        End Function

        Private Function ExportListBox(ByVal parent As XmlNode, ByVal _
                                             listbx As ListBox) As XmlNode
            Dim sList As String = ""
            ' Same format as ExportCheckedListBox: the selected indices are joined with the entry
            ' 342 separator, for example two selections giving "0", separator, "3".
            For Each SelIndex As Integer In listbx.SelectedIndices
                sList &= LookupTable.eFbRN9GG2l(342) & CStr(SelIndex)
            Next
            If sList <> "" Then
                sList = sList.Substring(1)
            End If
            Return CreateTextNode(parent, listbx.Name, sList)
        End Function

        Private Function ExportMaskedTextBox(ByVal parent As XmlNode, ByVal _
                                             mktxtbox As MaskedTextBox) As XmlNode
            Return CreateTextNode(parent, mktxtbox.Name, mktxtbox.Text)
        End Function

        Private Function ExportMonthCalendar(ByVal parent As XmlNode, ByVal _
                                              mthCal As MonthCalendar) As XmlNode
            Dim child As XmlNode = parent.OwnerDocument.CreateElement(mthCal.Name)
            ' End is written before Start under separate keys. ImportMonthCalendar reads entry 514
            ' as Start and entry 504 as End.
            child.AppendChild(CreateTextNode(parent, LookupTable.eFbRN9GG2l(504), CStr(mthCal.SelectionRange.End)))
            child.AppendChild(CreateTextNode(parent, LookupTable.eFbRN9GG2l(514), CStr(mthCal.SelectionRange.Start)))
            Return child
        End Function

        Private Function ExportPropertyGrid(ByVal parent As XmlNode, ByVal _
                                             propGrid As PropertyGrid) As XmlNode

            Dim propGridNode As XmlNode = _
                parent.OwnerDocument.CreateElement(propGrid.Name)
            ' This export appends its own node to parent and returns Nothing. A caller that
            ' appends only non-Nothing results therefore adds it once.
            parent.AppendChild(propGridNode)
            ' PropertySort is stored by name. ImportPropertyGrid reads it back with Enum.Parse.
            propGridNode.AppendChild(CreateTextNode(propGridNode, LookupTable.eFbRN9GG2l(528), propGrid.PropertySort.ToString()))
            If propGrid.SelectedObject IsNot Nothing Then
                Dim sw As New StringWriter()
                ' The serializer is built for the runtime type of the selected object. That type
                ' must be serializable by XmlSerializer, which needs a public parameterless
                ' constructor.
                Dim xs As New XmlSerializer(propGrid.SelectedObject.GetType())
                xs.Serialize(sw,
                       propGrid.SelectedObject)
                propGridNode.AppendChild(CreateTextNode(parent, LookupTable.eFbRN9GG2l(556), sw.ToString()))
            End If

            Return Nothing

        End Function

        Private Function ExportRadioButton(ByVal parent As XmlNode, ByVal _
                                             radbutt As RadioButton) As XmlNode
            ' CStr(Boolean) writes "True" or "False", which CBool reads back in ImportRadioButton.
            Return CreateTextNode(parent, radbutt.Name, CStr(radbutt.Checked))
        End Function

        Private Function ExportRichTextBox(ByVal parent As XmlNode, ByVal _
                                             richTxtbox As RichTextBox) As XmlNode
            Dim mstream As New MemoryStream()

            richTxtbox.SaveFile(mstream,
                             RichTextBoxStreamType.RichText)
            ' The stream must be rewound after SaveFile, or ReadToEnd would start at the end and
            ' return an empty string.
            mstream.Position = 0

            Dim sr As New StreamReader(mstream)
            ' StreamReader decodes the RTF bytes as UTF-8 by default. ImportRichTextBox writes
            ' them back with StreamWriter, which also defaults to UTF-8.
            Dim richTxtboxStr As String = sr.ReadToEnd

            Return CreateTextNode(parent, richTxtbox.Name, richTxtboxStr)

        End Function

        Private Function ExportSplitContainer(ByVal parent As XmlNode, ByVal _
                                             splt As SplitContainer) As XmlNode

            Dim child As XmlNode = parent.OwnerDocument.CreateElement(splt.Name)
            child.AppendChild(CreateTextNode(parent, LookupTable.eFbRN9GG2l(588), CStr(splt.SplitterDistance)))
            Return child
        End Function

        Private Function ExportTabControl(ByVal parent As XmlNode, ByVal _
                                             tabc As TabControl) As XmlNode

            Dim child As XmlNode = parent.OwnerDocument.CreateElement(tabc.Name)
            ' SelectedIndex is -1 when no tab is selected, and that value is stored as-is.
            child.AppendChild(CreateTextNode(parent, LookupTable.eFbRN9GG2l(624), CStr(tabc.SelectedIndex)))
            Return child

        End Function

        Private Function ExportTextBox(ByVal parent As XmlNode, ByVal _
                                             textbx As TextBox) As XmlNode

            Return CreateTextNode(parent, textbx.Name, textbx.Text)

        End Function

        Private Function ExportTrackBar(ByVal parent As XmlNode, ByVal _
                                               trkBar As TrackBar) As XmlNode

            ' TrackBar.Value throws on restore if the saved number is outside the bar's current
            ' Minimum to Maximum range.
            Return CreateTextNode(parent, trkBar.Name, CStr(trkBar.Value))

        End Function

        Private Function ExportUpDownBase(ByVal parent As XmlNode, ByVal _
                                                textbase As UpDownBase) As XmlNode

            Return CreateTextNode(parent, textbase.Name, textbase.Text)

        End Function

        ''' <summary>
        ''' A Nothing array counts as an empty exclusion list. Array.IndexOf compares controls with
        ''' Equals, which is reference identity for controls.
        ''' </summary>
        Private Function ContainsItem(ByVal arr As Array, ByVal itm As Object) As Boolean
            If arr IsNot Nothing Then
                Return Array.IndexOf(arr, itm) >= 0
            End If
            Return False
        End Function

        'recursive call to export the control for each control on the form
        Private Function ExportControl(ByVal parent As XmlNode, ByVal _
                                             ctrl As Control, _
           ByVal ctrlsNotToSave As Control() _
           ) As XmlNode

            Dim excluded As Boolean
            Dim child As XmlNode = Nothing
            ' excluded is True when this control is in the exclusion list. It skips the type
            ' dispatch below, but a DataGridView is still exported, without its data.
            excluded = ContainsItem(ctrlsNotToSave, ctrl)
            Dim walkChildren As Boolean = True
            'Get the control object
            If Not excluded Then

                If TypeOf ctrl Is CheckBox Then
                    child = ExportCheckBox(parent, CType(ctrl, CheckBox))
                ElseIf (TypeOf ctrl Is Form) Then
                    ' The parent is cast to XmlDocument, which holds at the top level, where
                    ' SaveFormToXml passes the document.
                    child = ExportForm(CType(parent, XmlDocument), _
                                                CType(ctrl, Form))
                ElseIf TypeOf ctrl Is CheckedListBox Then
                    child = ExportCheckedListBox(parent, CType(ctrl, CheckedListBox))
                ElseIf TypeOf ctrl Is ComboBox Then
                    child = ExportComboBox(parent, CType(ctrl, ComboBox))
                ElseIf TypeOf ctrl Is DataGrid Then
                    child = ExportDataGrid(parent, CType(ctrl, DataGrid))
                ElseIf TypeOf ctrl Is DateTimePicker Then
                    child = ExportDateTimePicker(parent, CType(ctrl, DateTimePicker))
                ElseIf TypeOf ctrl Is ListBox Then
                    child = ExportListBox(parent, CType(ctrl, ListBox))
                ElseIf TypeOf ctrl Is MaskedTextBox Then
                    child = ExportMaskedTextBox(parent, CType(ctrl, MaskedTextBox))
                ElseIf TypeOf ctrl Is MonthCalendar Then
                    child = ExportMonthCalendar(parent, CType(ctrl, MonthCalendar))
                ElseIf TypeOf ctrl Is PropertyGrid Then
                    child = ExportPropertyGrid(parent, CType(ctrl, PropertyGrid))
                ElseIf TypeOf ctrl Is RadioButton Then
                    child = ExportRadioButton(parent, CType(ctrl, RadioButton))
                ElseIf TypeOf ctrl Is RichTextBox Then
                    child = ExportRichTextBox(parent, CType(ctrl, RichTextBox))
                ElseIf TypeOf ctrl Is SplitContainer Then
                    child = ExportSplitContainer(parent, CType(ctrl, SplitContainer))
                ElseIf TypeOf ctrl Is TabControl Then
                    child = ExportTabControl(parent, CType(ctrl, TabControl))
                ElseIf TypeOf ctrl Is TextBox Then
                    child = ExportTextBox(parent, CType(ctrl, TextBox))
                ElseIf TypeOf ctrl Is TrackBar Then
                    child = ExportTrackBar(parent, CType(ctrl, TrackBar))
                ElseIf TypeOf ctrl Is UpDownBase Then
                    child = ExportUpDownBase(parent, CType(ctrl, UpDownBase))
                    ' Its text box and buttons are parts of it, not controls to save.
                    walkChildren = False
                ElseIf ctrl.Controls.Count > 0 Then
                    ' Any other container, such as a split container's panel, keeps only its
                    ' children, under the key that FindChildControl resolves.
                    child = parent.OwnerDocument.CreateElement(GetControlKey(ctrl))
                End If
            End If

            If TypeOf ctrl Is DataGridView Then

                child = ExportDataGridView(parent, _
                                    CType(ctrl, DataGridView), excluded)

            End If

            ' Children are visited only under a control that produced a node. A control without a
            ' node has its entire subtree left out.
            If Not child Is Nothing Then

                If ctrl.Controls.Count > 0 AndAlso walkChildren Then

                    Dim controls As XmlNode
                    ' Children are grouped under the LookupTable entry 654 container, which
                    ' ImportControl looks for when restoring.
                    controls = child.OwnerDocument.CreateElement(LookupTable.eFbRN9GG2l(654))

                    child.AppendChild(controls)

                    For Each childCtrl As Control In ctrl.Controls

                        ' The recursion passes the container as the parent, so each child's
                        ' elements are created in the same document.
                        Dim childNode As XmlNode = ExportControl(controls, _
                                          childCtrl, ctrlsNotToSave)

                        If Not childNode Is Nothing Then

                            controls.AppendChild(childNode)

                        End If

                    Next

                End If

            End If

            Return child

        End Function

        Public Function SaveFormToXml(
                        ByVal localForm As Form,
                        ByVal localControlsNotToSave As Control()
                        ) As String
            ' A new document is built on each call, and the serialised XML string is returned.
            ' Passing Nothing for the exclusions exports every control.
            Dim document As New XmlDocument()
            document.AppendChild(ExportControl(document, localForm, localControlsNotToSave))
            Return document.OuterXml
        End Function

        Private Sub ImportCheckBox(ByVal ctrl As CheckBox, ByVal nodes As XmlNode)
            ' CType converts the numeric string written by ExportCheckBox, such as "1", back to a
            ' CheckState. A name such as "Checked" would fail the conversion.
            ctrl.CheckState = CType(nodes.InnerText, CheckState)
        End Sub

        Private Sub ImportCheckedListBox(ByVal ctrl As CheckedListBox, ByVal nodes As XmlNode)
            ' The checked indices are only stored in Tag here. ResetControlValues later applies
            ' them by splitting the Tag on commas.
            ctrl.Tag = nodes.InnerText
        End Sub

        ''' <summary>
        ''' For a tracked combo, the saved recent list is merged with the items already present.
        ''' Going from the last item to the first, each item is moved to the front, so the current
        ''' items keep their order above the saved ones. Example: saved "x,y" and items [a,b] give
        ''' b,x,y and then a,b,x,y. A non-empty current text then goes first.
        ''' </summary>
        Private Sub ImportComboBox(ByVal ctrl As ComboBox, ByVal nodes As XmlNode)
            Dim ReceNode As XmlNode
            If CStr(ctrl.Tag) = LookupTable.eFbRN9GG2l(196) Then
                ReceNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(360))
                Dim existReceList As String = ""
                If Not ReceNode Is Nothing Then existReceList = ReceNode.InnerText
                For i As Integer = ctrl.Items.Count - 1 To 0 Step -1

                    existReceList = AddRecentToList(existReceList, CStr(ctrl.Items(i)))

                Next

                If ctrl.Text <> "" Then
                    existReceList = AddRecentToList(existReceList, ctrl.Text)
                End If

                SetRecentList(ctrl, existReceList)

                ' The text element is expected to exist. If it is missing, ReceNode is Nothing and
                ' the next line raises a NullReferenceException.
                ReceNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(348))
                ctrl.Text = ReceNode.InnerText
            Else
                ReceNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(348))
                ' An untracked combo keeps the saved text in Tag. ResetControlValues copies it
                ' into Text, while tracked combos keep their marker in Tag and are skipped there.
                ctrl.Tag = ReceNode.InnerText
            End If

        End Sub

        Private Sub ImportDataGrid(ByVal ctrl As DataGrid, ByVal nodes As XmlNode)
            ' Data is merged only if the grid is already bound to a DataSet. Otherwise the saved
            ' data is ignored.
            If TypeOf ctrl.DataSource Is DataSet Then
                MergeDataSetXml(CType(ctrl.DataSource, _
                    DataSet), nodes.InnerText)
            End If

        End Sub

        Private Sub ImportDataGridView(ByVal ctrl As DataGridView, ByVal nodes As XmlNode)
            If TypeOf ctrl.DataSource Is DataSet Then
                Dim node As XmlNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(374))
                If Not node Is Nothing Then
                    MergeDataSetXml(CType(ctrl.DataSource,
                            DataSet), node.InnerText)
                End If

            End If

            Dim columns As XmlNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(386))
            If Not columns Is Nothing Then
                ' Columns are matched by name. A saved column with no match is skipped, and a
                ' non-numeric width makes CInt throw.
                For Each colNode As XmlNode In columns.ChildNodes

                    Dim dtGrdViewColumn As DataGridViewColumn = ctrl.Columns(colNode.Name)
                    If Not dtGrdViewColumn Is Nothing Then
                        dtGrdViewColumn.Width = CInt(colNode.InnerText)
                    End If

                Next

            End If

        End Sub

        Private Sub MergeDataSetXml(ByVal dataSet As DataSet, ByVal strStream As String)
            ' Clone copies only the schema, so the saved XML is read into an empty copy first. A
            ' parse failure then throws before the live DataSet is cleared.
            Dim dataSetdup As DataSet = dataSet.Clone()
            Dim sreader As New StringReader(strStream)
            Dim settings As New XmlReaderSettings()
            ' DTDs are prohibited and external resources are never resolved while reading the
            ' saved data.
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.XmlResolver = Nothing
            dataSetdup.ReadXml(XmlReader.Create(sreader, settings))
            ' The bound DataSet instance is kept and only its rows are replaced. Clear followed by
            ' Merge therefore leaves the grid's DataSource reference unchanged.
            dataSet.Clear()
            dataSet.Merge(dataSetdup)
        End Sub

        Private Sub ImportDateTimePicker(ByVal ctrl As DateTimePicker, ByVal nodes As XmlNode)
            ' CDate parses using the current culture. Setting Value throws if the date lies
            ' outside the picker's MinDate and MaxDate.
            ctrl.Value = CDate(nodes.InnerText)
        End Sub

        Private Sub ImportForm(ByVal ctrl As Form, ByVal nodes As XmlNode)

            With ctrl
                Dim node As XmlNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(404))
                If Not node Is Nothing Then
                    ' The window state is restored from its numeric value, before size and
                    ' location are applied.
                    .WindowState = CType(node.InnerText, FormWindowState)
                End If
                node = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(430))
                If Not node Is Nothing Then
                    ' Starting from the current size lets a missing width or height keep its
                    ' present value. For example, saved width 800 with no height on a 600x400 form
                    ' gives 800x400.
                    Dim frmSize As Size = .Size
                    Dim ssWdt As XmlNode = node.SelectSingleNode(LookupTable.eFbRN9GG2l(442))
                    If Not ssWdt Is Nothing Then
                        frmSize.Width = CInt(ssWdt.InnerText)
                    End If
                    Dim ssHgt As XmlNode = node.SelectSingleNode(LookupTable.eFbRN9GG2l(456))
                    If Not ssHgt Is Nothing Then
                        frmSize.Height = CInt(ssHgt.InnerText)
                    End If
                    .Size = frmSize
                End If
                node = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(472))
                If Not node Is Nothing Then
                    ' Location follows the same rule: a missing X or Y keeps the form's current
                    ' coordinate. A Manual start position keeps Mono from centring the form again
                    ' when it is shown, after Load.
                    Dim LocPos As Point = .Location
                    Dim lc As XmlNode = node.SelectSingleNode(LookupTable.eFbRN9GG2l(492))
                    If Not lc Is Nothing Then LocPos.X = CInt(lc.InnerText)
                    lc = node.SelectSingleNode(LookupTable.eFbRN9GG2l(498))
                    If Not lc Is Nothing Then LocPos.Y = CInt(lc.InnerText)
                    .StartPosition = FormStartPosition.Manual
                    .Location = LocPos
                End If
            End With

        End Sub

        Private Sub ImportListBox(ByVal ctrl As ListBox, ByVal nodes As XmlNode)
            ' As with the checked list, the selection is parked in Tag for ResetControlValues to
            ' apply.
            ctrl.Tag = nodes.InnerText
        End Sub

        Private Sub ImportMaskedTextBox(ByVal ctrl As MaskedTextBox, ByVal nodes As XmlNode)
            ctrl.Text = nodes.InnerText
        End Sub

        Private Sub ImportMonthCalendar(ByVal ctrl As MonthCalendar, ByVal nodes As XmlNode)

            Dim SlRng As New SelectionRange
            Dim nd As XmlNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(514))
            If Not nd Is Nothing Then
                SlRng.Start = CDate(nd.InnerText)
            End If
            nd = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(504))
            If Not nd Is Nothing Then
                SlRng.End = CDate(nd.InnerText)
            End If
            ' The new range is assigned once, after both ends are read. A missing end is left at
            ' SelectionRange's default.
            ctrl.SelectionRange = SlRng

        End Sub

        Private Sub ImportPropertyGrid(ByVal ctrl As PropertyGrid, ByVal nodes As XmlNode)

            Dim nd As XmlNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(528))
            ' The sort node must exist. If it is missing, nd is Nothing and reading InnerText
            ' throws.
            ctrl.PropertySort = CType([Enum].Parse(GetType(PropertySort), nd.InnerText), PropertySort)
            nd = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(556))
            If Not nd Is Nothing Then
                Dim sr As New StringReader(nd.InnerText)
                ' The target type is taken from the grid's current SelectedObject. An object of
                ' the right type must therefore already be selected before restoring, or this line
                ' throws.
                Dim xs As New XmlSerializer(ctrl.SelectedObject.GetType())
                ctrl.SelectedObject = xs.Deserialize(sr)
            End If

        End Sub

        Private Sub ImportRadioButton(ByVal ctrl As RadioButton, ByVal nodes As XmlNode)

            ctrl.Checked = CBool(nodes.InnerText)

        End Sub

        Private Sub ImportRichTextBox(ByVal ctrl As RichTextBox, ByVal nodes As XmlNode)

            Dim mstream As New MemoryStream()
            Dim muWriter As New StreamWriter(mstream)
            muWriter.Write(nodes.InnerText)
            ' Flush pushes the buffered text into the stream before it is rewound. Without it,
            ' LoadFile could see an empty or partial stream.
            muWriter.Flush()
            mstream.Position = 0
            ctrl.LoadFile(mstream, RichTextBoxStreamType.RichText)
        End Sub

        Private Sub ImportSplitContainer(ByVal ctrl As SplitContainer, ByVal nodes As XmlNode)

            Dim nd As XmlNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(588))
            If Not nd Is Nothing Then
                ' SplitterDistance is applied only when the element exists. A malformed number
                ' throws in CInt.
                ctrl.SplitterDistance = CInt(nd.InnerText)
            End If

        End Sub

        Private Sub ImportTabControl(ByVal ctrl As TabControl, ByVal nodes As XmlNode)
            Dim nd As XmlNode = nodes.SelectSingleNode(LookupTable.eFbRN9GG2l(624))
            If Not nd Is Nothing Then
                ctrl.SelectedIndex = CInt(nd.InnerText)
            End If
        End Sub

        Private Sub ImportTextBox(ByVal ctrl As TextBox, ByVal nodes As XmlNode)
            ctrl.Text = nodes.InnerText
        End Sub

        Private Sub ImportTrackBar(ByVal ctrl As TrackBar, ByVal nodes As XmlNode)
            ctrl.Value = CInt(nodes.InnerText)
        End Sub

        Private Sub ImportUpDownBase(ByVal ctrl As UpDownBase, ByVal nodes As XmlNode)
            ctrl.Text = nodes.InnerText
        End Sub

        'Import the control to the form
        Private Sub ImportControl(ByVal ctrl As Control, _
                                ByVal layoutNode As XmlNode)
            ' Any exception is swallowed. An error inside a child's restore is caught by that
            ' child's own call. An error from FindChildControl, however, ends this loop and skips
            ' the remaining siblings.
            Try

                ' FindChildControl returns Nothing for names not found on the form. Saved entries
                ' for controls that no longer exist are therefore skipped.
                If Not ctrl Is Nothing Then
                    If TypeOf ctrl Is Form Then
                        ImportForm(CType(ctrl, Form), layoutNode)
                    ElseIf TypeOf ctrl Is CheckBox Then
                        ImportCheckBox(CType(ctrl, CheckBox), layoutNode)
                    ElseIf TypeOf ctrl Is CheckedListBox Then
                        ImportCheckedListBox(CType(ctrl, CheckedListBox), layoutNode)
                    ElseIf TypeOf ctrl Is ComboBox Then
                        ImportComboBox(CType(ctrl, ComboBox), layoutNode)
                    ElseIf TypeOf ctrl Is DataGrid Then
                        ImportDataGrid(CType(ctrl, DataGrid), layoutNode)
                    ElseIf TypeOf ctrl Is DataGridView Then
                        ImportDataGridView(CType(ctrl, DataGridView), layoutNode)
                    ElseIf TypeOf ctrl Is DateTimePicker Then
                        ImportDateTimePicker(CType(ctrl, DateTimePicker), layoutNode)
                    ElseIf TypeOf ctrl Is ListBox Then
                        ImportListBox(CType(ctrl, ListBox), layoutNode)
                    ElseIf TypeOf ctrl Is MaskedTextBox Then
                        ImportMaskedTextBox(CType(ctrl, MaskedTextBox), layoutNode)
                    ElseIf TypeOf ctrl Is MonthCalendar Then
                        ImportMonthCalendar(CType(ctrl, MonthCalendar), layoutNode)
                    ElseIf TypeOf ctrl Is PropertyGrid Then
                        ImportPropertyGrid(CType(ctrl, PropertyGrid), layoutNode)
                    ElseIf TypeOf ctrl Is RadioButton Then
                        ImportRadioButton(CType(ctrl, RadioButton), layoutNode)
                    ElseIf TypeOf ctrl Is RichTextBox Then
                        ImportRichTextBox(CType(ctrl, RichTextBox), layoutNode)
                    ElseIf TypeOf ctrl Is SplitContainer Then
                        ImportSplitContainer(CType(ctrl, SplitContainer), layoutNode)
                    ElseIf TypeOf ctrl Is TabControl Then
                        ImportTabControl(CType(ctrl, TabControl), layoutNode)
                    ElseIf TypeOf ctrl Is TextBox Then
                        ImportTextBox(CType(ctrl, TextBox), layoutNode)
                    ElseIf TypeOf ctrl Is TrackBar Then
                        ImportTrackBar(CType(ctrl, TrackBar), layoutNode)
                    ElseIf TypeOf ctrl Is UpDownBase Then
                        ImportUpDownBase(CType(ctrl, UpDownBase), layoutNode)
                    End If

                    ' Only the entry 654 container written by ExportControl is walked. A node
                    ' without it ends the recursion at this control.
                    layoutNode = layoutNode.SelectSingleNode(LookupTable.eFbRN9GG2l(654))

                    If Not layoutNode Is Nothing Then

                        For Each node As XmlNode In layoutNode.ChildNodes

                            ' Only element nodes name controls. Whitespace and comment nodes in
                            ' the layout are ignored.
                            If node.NodeType = XmlNodeType.Element Then

                                'Get the control from the form

                                ImportControl(FindChildControl(ctrl, node.Name), node)

                            End If
                        Next

                    End If
                End If

            Catch ex As Exception
            End Try
        End Sub

#End Region

        Public Sub RestoreFormFromXml(ByVal localForm As Form,
                        ByVal XmlLayout As String)
            ' Parsing errors propagate from LoadXmlDocument. The root element's name is never
            ' compared with the form's Name.
            Dim doc As XmlDocument = LoadXmlDocument(XmlLayout)
            If Not doc.DocumentElement Is Nothing Then
                ImportControl(localForm, doc.DocumentElement)
            End If
        End Sub

        Public Sub ResetControlValues(ByVal ctrl As Control)
            ' Reapplies the values that import parked in Tag: checked indices, selected indices
            ' and combo text. Call it after RestoreFormFromXml.
            If ctrl Is Nothing Then
                Return
            End If

#Region " Set Value "
            ' CheckedListBox derives from ListBox, so it must be tested first. Otherwise it would
            ' fall into the ListBox branch.
            If TypeOf ctrl Is CheckedListBox Then
                Dim cb As CheckedListBox = CType(ctrl, CheckedListBox)
                ' CStr of a Nothing Tag gives an empty string, which takes the clear-all branch
                ' below.
                Dim sList As String = CStr(cb.Tag)

                If sList <> "" Then

                    ' An item is checked only if its index appears as an exact entry. Example: Tag
                    ' "0,2" on four items checks 0 and 2 and unchecks 1 and 3.
                    Dim aList() As String = sList.Split(","c)
                    For i As Integer = 0 To cb.Items.Count - 1
                        cb.SetItemChecked(i, _
                                Array.IndexOf(aList, CStr(i)) >= 0)
                    Next
                Else
                    For i As Integer = 0 To cb.Items.Count - 1
                        cb.SetItemChecked(i, False)
                    Next
                End If

            ElseIf TypeOf ctrl Is ComboBox Then

                Dim combo As ComboBox = CType(ctrl, ComboBox)
                ' Tracked combos carry the marker in Tag and are left alone. For any other combo,
                ' Text becomes the Tag, or an empty string if Tag is Nothing.
                If CStr(combo.Tag) <> LookupTable.eFbRN9GG2l(196) Then

                    combo.Text = CStr(combo.Tag)

                End If

            ElseIf TypeOf ctrl Is ListBox Then

                Dim listbx As ListBox = CType(ctrl, ListBox)
                Dim selIdx As String = CStr(listbx.Tag)
                If selIdx <> "" Then

                    Dim aList() As String = selIdx.Split(","c)
                    For i As Integer = 0 To listbx.Items.Count - 1
                        listbx.SetSelected(i, _
                                Array.IndexOf(aList, CStr(i)) >= 0)
                    Next
                Else

                    ' An empty or missing Tag deselects every item.
                    listbx.ClearSelected()

                End If

            Else

                ' Controls of any other type recurse into their children. Calling this on a form
                ' therefore reaches every list and combo on it.
                If ctrl.Controls.Count > 0 Then

                    For Each childCtl As Control In ctrl.Controls
                        ResetControlValues(childCtl)
                    Next
                End If

            End If
#End Region

        End Sub

        Private Sub ToolStripMenuItem_CheckedChanged(ByVal sender As Object, _
                   ByVal e As EventArgs)

#Region " Set Visible - True/False "
            ' Tag holds the ToolStrip that AddToolStripMenuItems stored. The strip's visibility
            ' follows the item's check mark.
            With CType(sender, ToolStripMenuItem)
                Dim toolStrip As ToolStrip = CType(.Tag, ToolStrip)
                toolStrip.Visible = .Checked
            End With
#End Region
        End Sub

        Private Sub AddToolStripMenuItems(ByVal menu As ContextMenuStrip, _
                   ByVal clst As ToolStripPanel)

#Region " Populate Items "
            ' The loop variable is typed ToolStrip, so every control in the panel must be a
            ' ToolStrip or the cast fails.
            For Each toolStrip As ToolStrip In clst.Controls
                ' The strip that owns this context menu gets no entry, so it cannot hide itself
                ' through its own menu.
                If Not (toolStrip.ContextMenuStrip IsNot Nothing _
                    AndAlso toolStrip.ContextMenuStrip.Equals(menu)) Then
                    Dim msi As New ToolStripMenuItem(toolStrip.Text)
                    'Ensure that the CheckOnClick property is  set
                    'to True or the menu will not be checkable.
                    msi.Checked = toolStrip.Visible
                    ' Checked is set before the handler is attached. Setting the initial state
                    ' therefore does not change the strip's visibility.
                    msi.CheckOnClick = True
                    msi.Tag = toolStrip
                    AddHandler msi.CheckedChanged, AddressOf ToolStripMenuItem_CheckedChanged
                    menu.Items.Add(msi)
                End If
            Next
#End Region
        End Sub

        Public Sub BuildToolStripMenu(ByVal toolstrip As ToolStrip)

            ' The strip must sit in a ToolStripPanel inside a ToolStripContainer, or this cast
            ' fails. Its ContextMenuStrip must already be assigned.
            Dim toolstripparent As ToolStripContainer = CType(toolstrip.Parent.Parent, ToolStripContainer)
            ' All four edge panels are scanned and the content panel is filtered out. Calling this
            ' twice adds each menu entry twice.
            For Each ctrl As Control In toolstripparent.Controls
                If TypeOf ctrl Is ToolStripPanel Then
                    AddToolStripMenuItems(toolstrip.ContextMenuStrip, CType(ctrl, ToolStripPanel))
                End If
            Next

        End Sub

    End Module
End Namespace
