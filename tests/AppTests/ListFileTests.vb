' Checks the .bin list that the form writes, end to end and byte by byte. Each test starts a run
' holding the named .cpk packs, opens the form, ticks packs, picks a DLC version and calls
' Pump(300). It then clicks Generate and reads the messages the run collected, or calls the form's
' list and byte routines directly. A record is 48 bytes: a row count in byte 4 that falls to 1 on
' the last row, and the pack name in 32 zero-padded bytes from byte 16.
Imports PES2017_DpFileList_Generator_1._5.Utilitas

Namespace AppTests

    Public Class ListFileTests

        <Fact>
        Public Sub GenerateBacksUpTheOldFileAndWritesOneRecordPerPackInOrder()
            Using run As New ProgramRun(Helperes.HlpDlc1, Helperes.HlpDlc2, "aa.cpk")
                Dim form = run.Open()
                ' The file keeps the tick order, so row 0 is aa.cpk with count 3 and row 2 is
                ' DLC1.cpk with count 1.
                Dim packs = {"aa.cpk", Helperes.HlpDlc2, Helperes.HlpDlc1}
                Tick(form, packs)
                ' With DLC1 and DLC2 loaded, index 2 is DLC 2.0, the version that the header
                ' checks below expect.
                form.DlcVersion.SelectedIndex = 2
                Dim output = Path.Combine(run.Desktop, form.BinName.Text & Helperes.HlpBinExtensions)
                File.WriteAllText(output, "old list")
                Pump(300)

                Click(form.BtnGenerate)
                Assert.Equal({Msg.Constants.MsgGenerated & form.txtdpfilelist.Text & Msg.Constants.MsgSuccesfullyTitle}, run.Messages)

                Assert.Equal("old list", File.ReadAllText(output & Helperes.HlpBackup))
                Dim data = File.ReadAllBytes(output)
                ' Three packs give 3 * 48 = 144 bytes, with nothing before or after the records.
                Assert.Equal(packs.Length * 48, data.Length)
                For row = 0 To packs.Length - 1
                    Dim record = data.Skip(row * 48).Take(48).ToArray()
                    Assert.Equal(Name(packs(row)), record.Skip(16))
                    ' Rows 0, 1 and 2 hold 3, 2 and 1 in byte 4, with bytes 5 to 7 zero.
                    Assert.Equal(Bytes(packs.Length - row, 0, 0, 0), record.Skip(4).Take(4))
                Next
                ' At DLC 2.0 the first record gets fixed bytes over its header.
                Assert.Equal(Bytes(&H64, 0, 0, 0, 3, 0, 0, 0, &H64, 0, 0, 0, &HD8, &H27, 0, 0), data.Take(16))
                ' The other records carry the version's dlc2 and dlc1 values.
                Assert.Equal(Hex(Strings.StringTable.StringValue14), data.Skip(48 + 8).Take(1))
                ' Hex turns "C800" into &HC8, &H00, so bytes 12 and 13 of the second record must
                ' be those two.
                Assert.Equal(Hex(Strings.StringTable.StringValue10), data.Skip(48 + 12).Take(2))
            End Using
        End Sub

        <Fact>
        Public Sub APickedVersionKeepsItsBytesWhenAnEarlierDlcPackIsMissing()
            ' DLC1.cpk is absent, yet DLC 2.0, picked by its text, must give the same header and
            ' values as in the test above, here with a count of 2.
            Using run As New ProgramRun(Helperes.HlpDlc2, "aa.cpk")
                Dim form = run.Open()
                Tick(form, Helperes.HlpDlc2, "aa.cpk")
                form.DlcVersion.SelectedItem = Helperes.HlpDlcV2
                Pump(300)

                Click(form.BtnGenerate)
                ' After Generate, txtdpfilelist holds the full output path, so the file is read
                ' from there.
                Dim data = File.ReadAllBytes(form.txtdpfilelist.Text)
                Assert.Equal(Bytes(&H64, 0, 0, 0, 2, 0, 0, 0, &H64, 0, 0, 0, &HD8, &H27, 0, 0), data.Take(16))
                Assert.Equal(Hex(Strings.StringTable.StringValue14), data.Skip(48 + 8).Take(1))
                Assert.Equal(Hex(Strings.StringTable.StringValue10), data.Skip(48 + 12).Take(2))
            End Using
        End Sub

        <Fact>
        Public Sub GenerateShowsWhatIsMissingAndWritesNoFile()
            ' With no packs the first check fails and the Desktop folder stays empty.
            Using run As New ProgramRun()
                Dim form = run.Open()
                Assert.Equal({Msg.Constants.MsgNeedChooseCpks}, Generate(run, form))
                Assert.Empty(Directory.GetFiles(run.Desktop))
            End Using

            ' Each fix clears one message and brings up the next, so the checks come in order:
            ' packs loaded, one ticked, a version chosen, a list name given.
            Using run As New ProgramRun(Helperes.HlpDlc1, "aa.cpk")
                Dim form = run.Open()
                Assert.Equal({Msg.Constants.MsgChooseCpk}, Generate(run, form))
                Tick(form, "aa.cpk")
                Assert.Equal({Msg.Constants.MsgDlcListOneItemRequired}, Generate(run, form))
                form.DlcVersion.SelectedIndex = 1
                form.BinName.Text = ""
                Assert.Equal({Msg.Constants.MsgBinName}, Generate(run, form))
                Assert.Empty(Directory.GetFiles(run.Desktop, "*" & Helperes.HlpBinExtensions))
            End Using
        End Sub

        <Fact>
        Public Sub EveryDlcVersionGivesRecordsWithTheCountInByteFourAndTheNameFromByteSixteen()
            Using run As New ProgramRun(Helperes.HlpDlc1, Helperes.HlpDlc2, Helperes.HlpDlc3, Helperes.HlpDlc4)
                Dim form = run.Open()
                ' 255 packs push the count to its largest one-byte value, so row 0 holds &HFF in
                ' byte 4.
                Dim packs = Enumerable.Range(1, 255).Select(Function(number) "p" & number & ".cpk").ToList()
                For version = 0 To 4
                    form.DlcVersion.SelectedIndex = version
                    Pump(300)
                    Dim output = Path.Combine(run.Desktop, "v" & version & Helperes.HlpBinExtensions)
                    ' RewriteCpkList writes to the path in txtdpfilelist, so each version gets its
                    ' own file.
                    form.txtdpfilelist.Text = output
                    form.RewriteCpkList(packs)

                    Dim data = File.ReadAllBytes(output)
                    Assert.Equal(255 * 48, data.Length)
                    For row = 0 To 254
                        Assert.Equal(Bytes(255 - row, 0, 0, 0), data.Skip(row * 48 + 4).Take(4))
                        Assert.Equal(Name(packs(row)), data.Skip(row * 48 + 16).Take(32))
                    Next
                Next
            End Using
        End Sub

        <Fact>
        Public Sub TheFileCallsReadChangeInsertAndDeleteBytes()
            Using run As New ProgramRun("aa.cpk")
                Dim form = run.Open()
                Dim file = Path.Combine(run.Desktop, "data.bin")
                IO.File.WriteAllBytes(file, Enumerable.Range(1, 16).Select(Function(value) CByte(value)).ToArray())

                ' Each pair of hex digits, lower case too, becomes one byte.
                Assert.Equal(Bytes(&H41, &HB2), form.StringToByteArray("41b2"))
                ' Start and end are both inclusive indexes: 5 to 7 reads the values 6, 7 and 8 of
                ' the 1-to-16 file.
                Assert.Equal(Bytes(6, 7, 8), form.BinaryDataReader(file, 5, 7))

                ' Past the end of the data the range is zeroed; the bytes after it stay.
                form.BinaryDataChanger(file, Bytes(&HAA), 2, 3)
                Assert.Equal(Bytes(1, 2, &HAA, 0, 5, 6), form.BinaryDataReader(file, 0, 5))
                ' "AB" goes in at indexes 5 and 6 as &H41 and &H42, and index 7 of the range is
                ' zeroed, as the read from 4 to 8 shows.
                form.BinaryStringChanger(file, "AB", 5, 7)
                Assert.Equal(Bytes(5, &H41, &H42, 0, 9), form.BinaryDataReader(file, 4, 8))
                Assert.Equal(16, IO.File.ReadAllBytes(file).Length)

                ' Start 10 and end 12 drop the bytes at indexes 9 to 11.
                form.BinaryDataDeleter(file, 10, 12)
                Assert.Equal(Bytes(9, 13, 14, 15, 16), IO.File.ReadAllBytes(file).Skip(8))

                ' The copy gets the new bytes after the fourth byte; the original stays.
                form.txtdpfilelist.Text = file
                ' BinaryDataInsert works on the path in txtdpfilelist and writes its result beside
                ' it, with .new added to the name.
                form.BinaryDataInsert(Bytes(&HEE, &HEF), 4)
                Assert.Equal(Bytes(1, 2, &HAA, 0, &HEE, &HEF, 5), IO.File.ReadAllBytes(file & Helperes.HlpSeekNew).Take(7))
                Assert.Equal(13, IO.File.ReadAllBytes(file).Length)

                form.DlcVersion.SelectedIndex = 0
                Pump(300)
                Dim list = Path.Combine(run.Desktop, "list.bin")
                form.txtdpfilelist.Text = list
                form.RewriteCpkList(New List(Of String) From {"x.cpk", "y.cpk"})
                Dim data = IO.File.ReadAllBytes(list)
                Assert.Equal(96, data.Length)
                Assert.Equal(Bytes(2, 1), {data(4), data(48 + 4)})
                Assert.Equal(Name("y.cpk"), data.Skip(48 + 16))
            End Using
        End Sub

        ''' <summary>Clicks Generate and gives the messages it showed.</summary>
        Private Shared Function Generate(run As ProgramRun, form As MainForm) As String()
            run.Messages.Clear()
            Click(form.BtnGenerate)
            Return run.Messages.ToArray()
        End Function

        ''' <summary>A pack name as a record holds it: 32 bytes, padded with zeros.</summary>
        Private Shared Function Name(pack As String) As Byte()
            Dim bytes = Text.Encoding.Default.GetBytes(pack)
            ' Names longer than 32 bytes are cut, and shorter ones are padded with zeros by ReDim
            ' Preserve.
            ReDim Preserve bytes(31)
            Return bytes
        End Function

        Private Shared Function Bytes(ParamArray values As Integer()) As Byte()
            Return values.Select(Function(value) CByte(value)).ToArray()
        End Function

        Private Shared Function Hex(digits As String) As Byte()
            ' Reads two digits per byte; an odd trailing digit is dropped by the integer division.
            Return Enumerable.Range(0, digits.Length \ 2).Select(Function(index) Convert.ToByte(digits.Substring(index * 2, 2), 16)).ToArray()
        End Function

    End Class

End Namespace
