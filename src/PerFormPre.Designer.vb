<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PerFormPre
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
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.MultiData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MultiData
        '
        Me.MultiData.AllowUserToAddRows = False
        Me.MultiData.AllowUserToDeleteRows = False
        Me.MultiData.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.MultiData.Location = New System.Drawing.Point(12, 12)
        Me.MultiData.Name = "MultiData"
        Me.MultiData.RowHeadersVisible = False
        Me.MultiData.RowTemplate.Height = 26
        Me.MultiData.Size = New System.Drawing.Size(560, 380)
        Me.MultiData.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(472, 402)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 26)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Guardar"
        '
        'PerFormPre
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 438)
        Me.Controls.Add(Me.MultiData)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "PerFormPre"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Preguntas del módulo"
        CType(Me.MultiData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MultiData As DataGridView
    Friend WithEvents Button1 As Button
End Class
