' Stand-in for DevExpress.Utils (DevExpress WinForms, not served by any registry here): the
' appearance settings that the designer gives the controls, applied to the WinForms control.
Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum HKeyPrefix
        [Default]
        Show
    End Enum

    ''' <summary>
    ''' Font and colours of a control. With an owner, each value set is shown on it at once.
    ''' </summary>
    Public Class AppearanceObject
        Private ReadOnly owner As Control
        Private fontValue As Font
        Private foreValue As Color
        Private backValue As Color
        Private borderValue As Color

        Public Sub New(owner As Control)
            Me.owner = owner
            If owner IsNot Nothing Then
                fontValue = owner.Font
                foreValue = owner.ForeColor
                backValue = owner.BackColor
            End If
        End Sub

        Public Property Font As Font
            Get
                Return fontValue
            End Get
            Set(value As Font)
                fontValue = value
                If owner IsNot Nothing Then owner.Font = value
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return foreValue
            End Get
            Set(value As Color)
                foreValue = value
                If owner IsNot Nothing Then owner.ForeColor = value
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return backValue
            End Get
            Set(value As Color)
                backValue = value
                If owner IsNot Nothing Then owner.BackColor = value
            End Set
        End Property

        ''' <summary>The second colour of a gradient, which the skin engine would paint.</summary>
        Public Property BackColor2 As Color

        Public Property BorderColor As Color
            Get
                Return borderValue
            End Get
            Set(value As Color)
                borderValue = value
                If TypeOf owner Is ButtonBase Then CType(owner, ButtonBase).FlatAppearance.BorderColor = value
            End Set
        End Property

        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions
    End Class

    Public Class AppearanceOptions
        Public Property UseFont As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseBackColor As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HotkeyPrefix As HKeyPrefix
    End Class

End Namespace
