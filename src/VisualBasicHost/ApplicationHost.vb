Namespace VisualBasicHost

    ''' <summary>
    ''' The compiler's My.Forms under the name SettingsXml uses, so WindowsHost.MainForm is the
    ''' running window.
    ''' </summary>
    Module ApplicationHost

        Public ReadOnly Property WindowsHost As My.MyProject.MyForms
            Get
                Return My.Forms
            End Get
        End Property

    End Module

End Namespace
