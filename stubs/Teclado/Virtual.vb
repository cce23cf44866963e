' Stand-in for the outside on-screen keyboard library (Teclado.Virtual.VerTeclado): a dialog with
' a key for each letter and digit that starts with the given text and returns what was typed,
' masked while esClave is True, or the text unchanged when cancelled. It is not the maker's control.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Teclado

    Public Class Virtual

        Public Shared Function VerTeclado(texto As String, esClave As Boolean) As String
            Using dlg As New Form(), caja As New TextBox(), teclas As New FlowLayoutPanel()
                dlg.Text = "Teclado"
                dlg.FormBorderStyle = FormBorderStyle.FixedDialog
                dlg.StartPosition = FormStartPosition.CenterScreen
                dlg.ClientSize = New Size(460, 250)
                caja.Text = texto
                caja.UseSystemPasswordChar = esClave
                caja.CharacterCasing = CharacterCasing.Upper
                caja.Dock = DockStyle.Top
                teclas.Dock = DockStyle.Fill
                For Each c As Char In "1234567890QWERTYUIOPASDFGHJKLÑZXCVBNM"
                    Dim tecla As New Button With {.Text = c, .Size = New Size(40, 36)}
                    AddHandler tecla.Click, Sub() caja.AppendText(tecla.Text)
                    teclas.Controls.Add(tecla)
                Next
                Dim borrar As New Button With {.Text = "<-", .Size = New Size(60, 36)}
                AddHandler borrar.Click, Sub() If caja.Text.Length > 0 Then caja.Text = caja.Text.Substring(0, caja.Text.Length - 1)
                Dim aceptar As New Button With {.Text = "Aceptar", .Size = New Size(80, 36), .DialogResult = DialogResult.OK}
                Dim cancelar As New Button With {.Text = "Cancelar", .Size = New Size(80, 36), .DialogResult = DialogResult.Cancel}
                teclas.Controls.AddRange({borrar, aceptar, cancelar})
                dlg.Controls.Add(teclas)
                dlg.Controls.Add(caja)
                dlg.AcceptButton = aceptar
                dlg.CancelButton = cancelar
                If dlg.ShowDialog() = DialogResult.OK Then Return caja.Text
                Return texto
            End Using
        End Function

    End Class

End Namespace
