' Stand-in for the DevExpress skin engine (DevExpress.LookAndFeel, DevExpress.Skins and
' DevExpress.UserSkins; DevExpress WinForms, not served by any registry here). The skin renderer is
' not rebuilt: the skin name is only kept, and the calls that enable skins do nothing.
Imports System.ComponentModel

Namespace DevExpress.LookAndFeel

    Public Class DefaultLookAndFeel
        Inherits Component

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public ReadOnly Property LookAndFeel As New LookAndFeelSettings
    End Class

    Public Class LookAndFeelSettings
        Private skinValue As String

        ''' <summary>
        ''' Setting a skin repaints every control of the open windows, nested ones too, as a skin
        ''' change does. Mono's Invalidate(True) reaches only a control's direct children.
        ''' </summary>
        Public Property SkinName As String
            Get
                Return skinValue
            End Get
            Set(value As String)
                skinValue = value
                For Each openForm As Form In Application.OpenForms
                    Repaint(openForm)
                Next
            End Set
        End Property

        Private Shared Sub Repaint(control As Control)
            control.Invalidate()
            For Each child As Control In control.Controls
                Repaint(child)
            Next
        End Sub
    End Class

End Namespace

Namespace DevExpress.Skins

    Public NotInheritable Class SkinManager
        Public Shared Sub EnableFormSkins()
        End Sub

        Public Shared Sub EnableMdiFormSkins()
        End Sub
    End Class

End Namespace

Namespace DevExpress.UserSkins

    Public NotInheritable Class BonusSkins
        Public Shared Sub Register()
        End Sub
    End Class

End Namespace
