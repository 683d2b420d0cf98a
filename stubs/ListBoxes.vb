' Stand-in for the DevExpress.XtraEditors list boxes (DevExpress WinForms, not served by any
' registry here): WinForms list boxes that raise DrawItem for each item and draw it in the colour
' the handler set.
Imports System.ComponentModel
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors

    Public Enum HotTrackSelectMode
        SelectItemOnClick
    End Enum

    Public Class ListBoxDrawItemEventArgs
        Inherits EventArgs

        Public Sub New(item As Object, appearance As AppearanceObject)
            Me.Item = item
            Me.Appearance = appearance
        End Sub

        Public ReadOnly Property Item As Object
        Public ReadOnly Property Appearance As AppearanceObject
    End Class

    Public Delegate Sub ListBoxDrawItemEventHandler(sender As Object, e As ListBoxDrawItemEventArgs)

    Public Class ListBoxControl
        Inherits ListBox
        Implements ISupportInitialize

        Public Shadows Event DrawItem As ListBoxDrawItemEventHandler

        Public Sub New()
            DrawMode = DrawMode.OwnerDrawFixed
            Appearance = New AppearanceObject(Me)
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
        Public Property HotTrackSelectMode As HotTrackSelectMode
        Public Property ShowFocusRect As Boolean = True

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            ItemHeight = Font.Height
        End Sub

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            If e.Index < 0 OrElse e.Index >= Items.Count Then Return
            Dim args As New ListBoxDrawItemEventArgs(Items(e.Index), New AppearanceObject(Nothing) With {.ForeColor = ForeColor})
            RaiseEvent DrawItem(Me, args)
            e.DrawBackground()
            TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, e.Bounds, args.Appearance.ForeColor, TextFormatFlags.VerticalCenter)
            If ShowFocusRect Then e.DrawFocusRectangle()
        End Sub
    End Class

    ''' <summary>
    ''' ItemCheck carries the item's new state. Each item is drawn as a check box followed by its
    ''' text in the colour the DrawItem handler set.
    ''' </summary>
    Public Class CheckedListBoxControl
        Inherits CheckedListBox
        Implements ISupportInitialize

        Public Shadows Event DrawItem As ListBoxDrawItemEventHandler
        Public Shadows Event ItemCheck As Controls.ItemCheckEventHandler

        Public Sub New()
            Appearance = New AppearanceObject(Me)
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
        Public Property HotTrackSelectMode As HotTrackSelectMode
        Public Property ShowFocusRect As Boolean = True

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' The base raises ItemCheck before the checked state changes, so in a handler
        ''' GetItemChecked still gives the old state and only e.State holds the new one; DevExpress
        ''' raises ItemCheck after the change.
        ''' </summary>
        Protected Overrides Sub OnItemCheck(ice As System.Windows.Forms.ItemCheckEventArgs)
            MyBase.OnItemCheck(ice)
            RaiseEvent ItemCheck(Me, New Controls.ItemCheckEventArgs(ice.Index, ice.NewValue))
        End Sub

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            If e.Index < 0 OrElse e.Index >= Items.Count Then Return
            Dim args As New ListBoxDrawItemEventArgs(Items(e.Index), New AppearanceObject(Nothing) With {.ForeColor = ForeColor})
            RaiseEvent DrawItem(Me, args)
            e.DrawBackground()
            Dim box As Integer = Math.Min(e.Bounds.Height - 2, 13)
            Dim state As ButtonState = If(GetItemChecked(e.Index), ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat
            ControlPaint.DrawCheckBox(e.Graphics, e.Bounds.X + 1, e.Bounds.Y + (e.Bounds.Height - box) \ 2, box, box, state)
            Dim textBounds As New Rectangle(e.Bounds.X + box + 4, e.Bounds.Y, e.Bounds.Width - box - 4, e.Bounds.Height)
            TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), e.Font, textBounds, args.Appearance.ForeColor, TextFormatFlags.VerticalCenter)
            If ShowFocusRect Then e.DrawFocusRectangle()
        End Sub
    End Class

End Namespace
