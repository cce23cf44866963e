<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form6
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MultiData = New System.Windows.Forms.DataGridView()
        Me.Estacion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodUsua = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Resp = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.MultiData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MultiData
        '
        Me.MultiData.AllowUserToAddRows = False
        Me.MultiData.AllowUserToDeleteRows = False
        Me.MultiData.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.MultiData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Estacion, Me.CodUsua, Me.Resp})
        Me.MultiData.Location = New System.Drawing.Point(12, 12)
        Me.MultiData.Name = "MultiData"
        Me.MultiData.RowHeadersVisible = False
        Me.MultiData.Size = New System.Drawing.Size(460, 260)
        Me.MultiData.TabIndex = 0
        '
        'Estacion
        '
        Me.Estacion.DataPropertyName = "Estacion"
        Me.Estacion.HeaderText = "Estación"
        Me.Estacion.Name = "Estacion"
        Me.Estacion.ReadOnly = True
        Me.Estacion.Width = 180
        '
        'CodUsua
        '
        Me.CodUsua.DataPropertyName = "CodUsua"
        Me.CodUsua.HeaderText = "Usuario (doble clic)"
        Me.CodUsua.Name = "CodUsua"
        Me.CodUsua.ReadOnly = True
        Me.CodUsua.Width = 160
        '
        'Resp
        '
        Me.Resp.DataPropertyName = "SinClave"
        Me.Resp.HeaderText = "Entra sin clave"
        Me.Resp.Name = "Resp"
        Me.Resp.Width = 100
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(372, 282)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 26)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Guardar"
        '
        'Form6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(484, 318)
        Me.Controls.Add(Me.MultiData)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Form6"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ingreso por estación"
        CType(Me.MultiData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MultiData As DataGridView
    Friend WithEvents Estacion As DataGridViewTextBoxColumn
    Friend WithEvents CodUsua As DataGridViewTextBoxColumn
    Friend WithEvents Resp As DataGridViewCheckBoxColumn
    Friend WithEvents Button1 As Button
End Class
