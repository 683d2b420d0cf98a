' Stand-in for the DevExpress.XtraEditors editors (DevExpress WinForms, not served by any registry
' here), each built on the matching System.Windows.Forms control with the members the form uses.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    Public Class XtraForm
        Inherits Form
    End Class

    Public Class LabelControl
        Inherits Label

        Public Sub New()
            AutoSize = True
            Appearance = New AppearanceObject(Me)
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
    End Class

    Public Class SimpleButton
        Inherits Button

        Public Sub New()
            Appearance = New AppearanceObject(Me)
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
        ''' <summary>
        ''' Kept but never read in this stub, so HTML tags in a caption are drawn as plain text,
        ''' unlike DevExpress, which renders them when this is true.
        ''' </summary>
        Public Property AllowHtmlDraw As DefaultBoolean
        Public Property ShowFocusRectangle As DefaultBoolean

        Public Property AllowFocus As Boolean
            Get
                Return GetStyle(ControlStyles.Selectable)
            End Get
            Set(value As Boolean)
                SetStyle(ControlStyles.Selectable, value)
            End Set
        End Property

        Public Property ButtonStyle As BorderStyles
            Get
                Return If(FlatStyle = FlatStyle.Flat, BorderStyles.HotFlat, BorderStyles.Default)
            End Get
            Set(value As BorderStyles)
                FlatStyle = If(value = BorderStyles.HotFlat, FlatStyle.Flat, FlatStyle.Standard)
            End Set
        End Property

        ''' <summary>
        ''' The WinForms button draws its caption only inside a 4-pixel margin, so a caption taller
        ''' than that room is drawn here across the whole button.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Font.Height > ClientSize.Height - 8 Then
                Using format As New StringFormat(StringFormatFlags.NoWrap) With {.LineAlignment = StringAlignment.Center},
                      brush As New SolidBrush(If(Enabled, ForeColor, SystemColors.GrayText))
                    e.Graphics.DrawString(Text, Font, brush, ClientRectangle, format)
                End Using
            End If
        End Sub

        Protected Overrides ReadOnly Property ShowFocusCues As Boolean
            Get
                Return ShowFocusRectangle <> DefaultBoolean.False AndAlso MyBase.ShowFocusCues
            End Get
        End Property
    End Class

    Public Class CheckEdit
        Inherits CheckBox

        Public Sub New()
            Properties = New CheckEditProperties(Me)
        End Sub

        Public ReadOnly Property Properties As CheckEditProperties
    End Class

    Public Class TextEdit
        Inherits TextBox

        Public Event EditValueChanging As EventHandler

        Public Sub New()
            Properties = New TextEditProperties(Me)
        End Sub

        Public ReadOnly Property Properties As TextEditProperties

        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = CStr(value)
            End Set
        End Property

        ''' <summary>
        ''' Raised after the text has already changed, with plain EventArgs, so a handler can't
        ''' cancel the change, unlike DevExpress, whose EditValueChanging comes before the new value
        ''' is taken and can cancel it.
        ''' </summary>
        Protected Overrides Sub OnTextChanged(e As EventArgs)
            RaiseEvent EditValueChanging(Me, e)
            MyBase.OnTextChanged(e)
        End Sub
    End Class

    Public Class ComboBoxEdit
        Inherits ComboBox

        Public Sub New()
            Properties = New ComboBoxEditProperties(Me)
        End Sub

        Public ReadOnly Property Properties As ComboBoxEditProperties

        Public Property EditValue As Object
            Get
                Return Text
            End Get
            Set(value As Object)
                Text = CStr(value)
            End Set
        End Property
    End Class

    ''' <summary>An on/off switch: a check box whose Checked state is IsOn.</summary>
    Public Class ToggleSwitch
        Inherits CheckBox

        Public Event Toggled As EventHandler

        Public Sub New()
            Properties = New ToggleSwitchProperties(Me)
        End Sub

        Public ReadOnly Property Properties As ToggleSwitchProperties

        Public Property IsOn As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property

        Public Property EditValue As Object
            Get
                Return Checked
            End Get
            Set(value As Object)
                Checked = CBool(value)
            End Set
        End Property

        Protected Overrides Sub OnCheckedChanged(e As EventArgs)
            MyBase.OnCheckedChanged(e)
            Properties.ShowState()
            RaiseEvent Toggled(Me, e)
        End Sub
    End Class

    Public Class ProgressBarControl
        Inherits ProgressBar

        Public Sub New()
            Properties = New ProgressBarProperties(Me)
        End Sub

        Public ReadOnly Property Properties As ProgressBarProperties

        Public Property Position As Integer
            Get
                Return Value
            End Get
            Set(value As Integer)
                Me.Value = value
            End Set
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Repository

    ''' <summary>The Properties object of an editor: settings that act on the owning control.</summary>
    Public Class EditorProperties
        Implements ISupportInitialize

        Public Sub New(owner As Control)
            Appearance = New AppearanceObject(owner)
        End Sub

        Public ReadOnly Property Appearance As AppearanceObject
        ''' <summary>
        ''' Stored only: the control still takes focus, unlike DevExpress, where False keeps the
        ''' editor from being focused.
        ''' </summary>
        Public Property AllowFocused As Boolean = True

        ''' <summary>
        ''' BeginInit and EndInit do nothing in this stub, so settings made between them take effect
        ''' at once instead of being applied together at EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CheckEditProperties
        Inherits EditorProperties
        Private ReadOnly owner As CheckBox

        Public Sub New(owner As CheckBox)
            MyBase.New(owner)
            Me.owner = owner
        End Sub

        Public Property Caption As String
            Get
                Return owner.Text
            End Get
            Set(value As String)
                owner.Text = value
            End Set
        End Property
    End Class

    Public Class TextEditProperties
        Inherits EditorProperties
        Private ReadOnly owner As TextBox

        Public Sub New(owner As TextBox)
            MyBase.New(owner)
            Me.owner = owner
        End Sub

        Public Property [ReadOnly] As Boolean
            Get
                Return owner.ReadOnly
            End Get
            Set(value As Boolean)
                owner.ReadOnly = value
            End Set
        End Property
    End Class

    Public Class ComboBoxEditProperties
        Inherits EditorProperties
        Private ReadOnly owner As ComboBox

        Public Sub New(owner As ComboBox)
            MyBase.New(owner)
            Me.owner = owner
        End Sub

        Public ReadOnly Property Items As ComboBox.ObjectCollection
            Get
                Return owner.Items
            End Get
        End Property

        ''' <summary>
        ''' Buttons added here are only kept, and the WinForms combo draws its own drop-down arrow,
        ''' whereas DevExpress draws the buttons in this collection.
        ''' </summary>
        Public ReadOnly Property Buttons As New List(Of EditorButton)

        ''' <summary>DisableTextEditor lets the user only pick from the list.</summary>
        Public Property TextEditStyle As TextEditStyles
            Get
                Return If(owner.DropDownStyle = ComboBoxStyle.DropDownList, TextEditStyles.DisableTextEditor, TextEditStyles.Standard)
            End Get
            Set(value As TextEditStyles)
                owner.DropDownStyle = If(value = TextEditStyles.DisableTextEditor, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property
    End Class

    Public Class ToggleSwitchProperties
        Inherits EditorProperties
        Private ReadOnly owner As CheckBox
        Private onValue As String = "On"
        Private offValue As String = "Off"
        Private showValue As Boolean = True

        Public Sub New(owner As CheckBox)
            MyBase.New(owner)
            Me.owner = owner
            ShowState()
        End Sub

        Public Property OnText As String
            Get
                Return onValue
            End Get
            Set(value As String)
                onValue = value
                ShowState()
            End Set
        End Property

        Public Property OffText As String
            Get
                Return offValue
            End Get
            Set(value As String)
                offValue = value
                ShowState()
            End Set
        End Property

        Public Property ShowText As Boolean
            Get
                Return showValue
            End Get
            Set(value As Boolean)
                showValue = value
                ShowState()
            End Set
        End Property

        Friend Sub ShowState()
            owner.Text = If(Not showValue, "", If(owner.Checked, onValue, offValue))
        End Sub
    End Class

    Public Class ProgressBarProperties
        Inherits EditorProperties
        Private ReadOnly owner As ProgressBar

        Public Sub New(owner As ProgressBar)
            MyBase.New(owner)
            Me.owner = owner
        End Sub

        Public Property [Step] As Integer
            Get
                Return owner.Step
            End Get
            Set(value As Integer)
                owner.Step = value
            End Set
        End Property

        Public Property ProgressViewStyle As ProgressViewStyle
            Get
                Return If(owner.Style = ProgressBarStyle.Continuous, ProgressViewStyle.Solid, ProgressViewStyle.Broken)
            End Get
            Set(value As ProgressViewStyle)
                owner.Style = If(value = ProgressViewStyle.Solid, ProgressBarStyle.Continuous, ProgressBarStyle.Blocks)
            End Set
        End Property
    End Class

End Namespace
