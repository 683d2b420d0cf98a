' Stand-in for DevExpress.XtraEditors.Controls (DevExpress WinForms, not served by any registry
' here): the enums, editor button and item-check arguments that the form uses.
Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        [Default]
        HotFlat
    End Enum

    Public Enum ButtonPredefines
        Combo
    End Enum

    Public Enum TextEditStyles
        Standard
        DisableTextEditor
    End Enum

    Public Enum ProgressViewStyle
        Broken
        Solid
    End Enum

    ''' <summary>The combo box draws its own drop-down button.</summary>
    Public Class EditorButton
        Public Sub New(kind As ButtonPredefines)
        End Sub
    End Class

    ''' <summary>Raised once an item's check box has changed; State is the new state.</summary>
    Public Class ItemCheckEventArgs
        Inherits EventArgs

        Public Sub New(index As Integer, state As CheckState)
            Me.Index = index
            Me.State = state
        End Sub

        Public ReadOnly Property Index As Integer
        Public ReadOnly Property State As CheckState
    End Class

    Public Delegate Sub ItemCheckEventHandler(sender As Object, e As ItemCheckEventArgs)

End Namespace
