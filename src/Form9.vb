Imports System.ComponentModel

Public Class Form9

    Private Sub Form9_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Configuracion_Regional_Personalizado()
        ' Moves back to the first day of the current month: on day 17, AddDays(-16) gives day 1.
        DateTimePicker1.Value = Today.AddDays(1 - Today.Day)
        CargarMultiData()
    End Sub

    ''' <summary>
    ''' El rango de fechas solo se aplica con CheckBox1 marcado; MostrarAuditoria le agrega las horas.
    ''' </summary>
    Sub CargarMultiData()
        Dim Desde As String = "", Hasta As String = ""
        If CheckBox1.Checked Then
            ' Only the date part is sent, as yyyy-MM-dd. DateTimePicker2 is not set in this form,
            ' so it keeps its designer or last value.
            Desde = Format(DateTimePicker1.Value, "yyyy-MM-dd")
            Hasta = Format(DateTimePicker2.Value, "yyyy-MM-dd")
        End If
        MultiData.DataSource = MostrarAuditoria(TextBox1.Text, Desde, Hasta)
        For Each Columna As DataGridViewColumn In MultiData.Columns
            ' Names must match exactly, including case; every other column of the audit table is
            ' hidden.
            Columna.Visible = {"NroCaso", "FechaT", "CodUsua", "DesUsua", "Estacion", "Modulo", "Caso",
                               "NroDocument", "Descrip1", "NroDocAfect"}.Contains(Columna.Name)
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Button1 and Enter in TextBox1 both reload with the current text and date range.
        CargarMultiData()
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        If Asc(e.KeyChar) = 13 Then
            e.Handled = True
            CargarMultiData()
        End If
    End Sub

    Private Sub Form9_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Form11 is shown again whenever this form closes.
        Form11.Show()
    End Sub

End Class
