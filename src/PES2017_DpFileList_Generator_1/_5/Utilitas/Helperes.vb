Namespace PES2017_DpFileList_Generator_1._5.Utilitas

    ''' <summary>
    ''' File names, paths and captions that the form and SettingsXml share.
    ''' </summary>
    Module Helperes

        ' The settings folder is relative, so it lies in the program's folder, where MainForm_Load
        ' requires the program to be started. The leading ".\" lets Mono map the backslashes of a
        ' relative path.
        Public Const HlpDirname As String = ".\Settings"
        Public Const HlpXmlData As String = HlpDirname & "\Settings.xml"

        Public Const HlpSlash As String = "\"
        Public Const HlpCpkExtensions As String = "*.cpk"
        Public Const HlpBinExtensions As String = ".bin"
        Public Const HlpBackup As String = ".bak"
        Public Const HlpSeekNew As String = ".new"

        ' The game's eight DLC packs. The first four decide which versions the DLC combo offers.
        Public Const HlpDlc1 As String = "DLC1.cpk"
        Public Const HlpDlc2 As String = "DLC2.cpk"
        Public Const HlpDlc3 As String = "DLC3.cpk"
        Public Const HlpDlc4 As String = "DLC4.cpk"
        Public Const HlpDlc5 As String = "DLC5.cpk"
        Public Const HlpDlc6 As String = "DLC6.cpk"
        Public Const HlpDlc7 As String = "DLC7.cpk"
        Public Const HlpDlc8 As String = "DLC8.cpk"

        Public Const HlpNODlc As String = "No DLC"
        Public Const HlpDlcV1 As String = "DLC 1.0"
        Public Const HlpDlcV2 As String = "DLC 2.0"
        Public Const HlpDlcV3 As String = "DLC 3.0"
        Public Const HlpDlcV4 As String = "DLC 4.0"

        Public Const HlpMeldaLia As String = "MeldaLia.cpk"

        Public Const HlpReleaseDate As String = "List Generator 1.5 - Release date: 2017-06-01"
        Public Const HlpGenerateTitle As String = "Generate "
        Public Const HlpTotalCpks As String = "Total: "
        Public Const HlpSelectedCpk As String = "Selected: "

    End Module

End Namespace
