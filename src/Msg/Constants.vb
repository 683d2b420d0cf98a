' Texts and captions for the form's message boxes, kept as constants. The ones holding {0} are
' format strings that take a name or a folder. MsgGenerated and MsgSuccesfullyTitle are joined
' around the list file's path to make one message.
Namespace Msg

    ''' <summary>
    ''' Texts and titles of the form's message boxes.
    ''' </summary>
    Module Constants

        Public Const MsgExeExists As String = "{0}.exe was not found in the current folder. Start the program from its own folder."
        Public Const MsgExit As String = "{0} will now close."
        Public Const MsgPES2017Exists As String = "The game is running. Close it now?"
        Public Const MsgDirectoryNotFound As String = "The folder ""{0}"" was not found. The Desktop folder is used instead."
        Public Const MsgSettingsXmlModified As String = "The settings file can't be read. Delete it and go on with the defaults?"
        Public Const MsgNeedChooseCpks As String = "No .cpk packs are loaded. Choose a folder that holds them first."
        Public Const MsgChooseCpk As String = "Tick at least one pack to write to the list."
        Public Const MsgDlcListOneItemRequired As String = "Choose a DLC version first."
        Public Const MsgDlcListOneItemRequiredTitle As String = "DLC version required"
        Public Const MsgBinName As String = "Enter a name for the list file."
        Public Const MsgBinSaveError As String = "{0}.bin could not be written."
        ''' <summary>
        ''' Starts the success message. The list file's path and then MsgSuccesfullyTitle follow, so
        ''' this trailing space and that text's leading space frame the path.
        ''' </summary>
        Public Const MsgGenerated As String = "The list file "
        Public Const MsgSuccesfullyTitle As String = " was written successfully."

        Public Const MsgSuccessTitle As String = "Success"
        Public Const MsgErrorTitle As String = "Error"
        Public Const MsgInformationTitle As String = "Information"

    End Module

End Namespace
