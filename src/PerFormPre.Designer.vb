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
        Me.SI_NO = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Puede_Realizar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Parametros = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Con_Clave = New System.Windows.Forms.DataGridViewImageColumn()
        Me.CodPre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodMod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodNivl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CodUsua = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EsClave = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.EsParam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.MultiData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MultiData
        '
        Me.MultiData.AllowUserToAddRows = False
        Me.MultiData.AllowUserToDeleteRows = False
        Me.MultiData.AutoGenerateColumns = False
        Me.MultiData.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.MultiData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SI_NO, Me.Puede_Realizar, Me.Parametros, Me.Con_Clave, Me.CodPre, Me.CodMod, Me.CodNivl, Me.CodUsua, Me.EsClave, Me.EsParam})
        Me.MultiData.Location = New System.Drawing.Point(12, 12)
        Me.MultiData.Name = "MultiData"
        Me.MultiData.RowHeadersVisible = False
        Me.MultiData.RowTemplate.Height = 26
        Me.MultiData.Size = New System.Drawing.Size(560, 380)
        Me.MultiData.TabIndex = 0
        '
        'SI_NO
        '
        Me.SI_NO.DataPropertyName = "SI/NO"
        Me.SI_NO.HeaderText = "Permitir"
        Me.SI_NO.Name = "SI/NO"
        Me.SI_NO.Width = 60
        '
        'Puede_Realizar
        '
        Me.Puede_Realizar.DataPropertyName = "Puede Realizar"
        Me.Puede_Realizar.HeaderText = "Puede Realizar"
        Me.Puede_Realizar.Name = "Puede Realizar"
        Me.Puede_Realizar.ReadOnly = True
        Me.Puede_Realizar.Width = 260
        '
        'Parametros
        '
        Me.Parametros.DataPropertyName = "Parametros"
        Me.Parametros.HeaderText = "Parámetro"
        Me.Parametros.Name = "Parametros"
        Me.Parametros.Width = 110
        '
        'Con_Clave
        '
        Me.Con_Clave.DataPropertyName = "Con Clave"
        Me.Con_Clave.HeaderText = "Con Clave"
        Me.Con_Clave.Name = "Con Clave"
        Me.Con_Clave.DefaultCellStyle.NullValue = Nothing
        Me.Con_Clave.ReadOnly = True
        Me.Con_Clave.Width = 70
        '
        'CodPre
        '
        Me.CodPre.DataPropertyName = "CodPre"
        Me.CodPre.HeaderText = "CodPre"
        Me.CodPre.Name = "CodPre"
        Me.CodPre.Visible = False
        '
        'CodMod
        '
        Me.CodMod.DataPropertyName = "CodMod"
        Me.CodMod.HeaderText = "CodMod"
        Me.CodMod.Name = "CodMod"
        Me.CodMod.Visible = False
        '
        'CodNivl
        '
        Me.CodNivl.DataPropertyName = "CodNivl"
        Me.CodNivl.HeaderText = "CodNivl"
        Me.CodNivl.Name = "CodNivl"
        Me.CodNivl.Visible = False
        '
        'CodUsua
        '
        Me.CodUsua.DataPropertyName = "CodUsua"
        Me.CodUsua.HeaderText = "CodUsua"
        Me.CodUsua.Name = "CodUsua"
        Me.CodUsua.Visible = False
        '
        'EsClave
        '
        Me.EsClave.DataPropertyName = "EsClave"
        Me.EsClave.HeaderText = "EsClave"
        Me.EsClave.Name = "EsClave"
        Me.EsClave.Visible = False
        '
        'EsParam
        '
        Me.EsParam.DataPropertyName = "EsParam"
        Me.EsParam.HeaderText = "EsParam"
        Me.EsParam.Name = "EsParam"
        Me.EsParam.Visible = False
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
    Friend WithEvents SI_NO As DataGridViewCheckBoxColumn
    Friend WithEvents Puede_Realizar As DataGridViewTextBoxColumn
    Friend WithEvents Parametros As DataGridViewTextBoxColumn
    Friend WithEvents Con_Clave As DataGridViewImageColumn
    Friend WithEvents CodPre As DataGridViewTextBoxColumn
    Friend WithEvents CodMod As DataGridViewTextBoxColumn
    Friend WithEvents CodNivl As DataGridViewTextBoxColumn
    Friend WithEvents CodUsua As DataGridViewTextBoxColumn
    Friend WithEvents EsClave As DataGridViewTextBoxColumn
    Friend WithEvents EsParam As DataGridViewTextBoxColumn
End Class
