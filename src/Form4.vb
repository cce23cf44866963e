Imports System.ComponentModel
''' <summary>
''' Estado de la licencia (Licencia, ApiSaintWeb, ConexNube) y su validación en la plataforma.
''' </summary>
Public Class Form4
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MostrarEstado()
    End Sub

    Sub MostrarEstado()
        ' The Saint date is refreshed each time the status is shown.
        Licencia.FechaSaint = VerFechaSaint()
        Label2.Text = "Licencia Saint: " & My.Settings.LicenSaintClient
        Label3.Text = "Días de licencia TALNORIO: " & DiasLic()
        Label4.Text = "Días sin validar: " & DiasSinValidar()
        Label5.Text = "Días de licencia Saint: " & DiasLicApi()
        ' Only TipoLic 1 shows "Recarga". Every other value shows "Sin registro".
        Label6.Text = "Tipo de licencia: " & If(TipoLic() = 1, "Recarga", "Sin registro")
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If InsertarReg() Then
            MostrarEstado()
            ' Form11 is activated only when all three hold: licence days above 0, unvalidated days
            ' below 30, and Saint days above 0. For example, 30 unvalidated days prevents
            ' activation.
            If DiasLic() > 0 And DiasSinValidar() < 30 And DiasLicApi() > 0 Then Form11.Activar()
            MsgBox("Licencia validada", MsgBoxStyle.Information)
        Else
            MsgBox("La plataforma de licencias no validó la licencia" & vbCr & "Llame a su representante Saint", MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Close()
    End Sub

    Private Sub Form4_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Form11 is shown again however this form closes, whether through Button2 or the window's
        ' close button.
        Form11.Show()
    End Sub
End Class
