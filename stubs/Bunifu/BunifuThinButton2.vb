' Stand-in for the outside Bunifu control library (Bunifu.Framework.UI.BunifuThinButton2 and the
' BunifuAnimatorNS namespace): a plain button that shows ButtonText, with the properties the
' TALNORIO designers set. It is not the maker's control.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Bunifu.Framework.UI

    Public Class BunifuThinButton2
        Inherits Button

        Public Property ActiveBorderThickness As Integer
        Public Property ActiveCornerRadius As Integer
        Public Property ActiveFillColor As Color
        Public Property ActiveForecolor As Color
        Public Property ActiveLineColor As Color
        Public Property IdleBorderThickness As Integer
        Public Property IdleCornerRadius As Integer
        Public Property IdleFillColor As Color
        Public Property IdleForecolor As Color
        Public Property IdleLineColor As Color

        Public Property ButtonText As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

    End Class

End Namespace

Namespace BunifuAnimatorNS
    ' Conex imports this namespace; nothing in TALNORIO uses a member of it.
    Public Module Animador
    End Module
End Namespace
