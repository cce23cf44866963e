Partial Class Form15
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form15))
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.ServProd = New System.Windows.Forms.DataGridView()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox40 = New System.Windows.Forms.TextBox()
        Me.TextBox41 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox48 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox49 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox50 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TextBox39 = New System.Windows.Forms.TextBox()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox33 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox34 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.TextBox35 = New System.Windows.Forms.TextBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.TextBox36 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.TextBox37 = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.TextBox38 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TextBox42 = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TextBox43 = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TextBox44 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TextBox45 = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TextBox46 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TextBox47 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ServProd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.Label3.Location = New System.Drawing.Point(10, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 18)
        Me.Label3.Text = "Tipo"
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Location = New System.Drawing.Point(80, 10)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(150, 21)
        Me.ComboBox1.TabIndex = 0
        Me.Label7.Location = New System.Drawing.Point(10, 41)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(68, 18)
        Me.Label7.Text = "Instancia"
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.Location = New System.Drawing.Point(80, 38)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(250, 21)
        Me.ComboBox2.TabIndex = 1
        Me.Label44.Location = New System.Drawing.Point(10, 69)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(68, 18)
        Me.Label44.Text = "Depósito"
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Location = New System.Drawing.Point(80, 66)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(250, 21)
        Me.ComboBox3.TabIndex = 2
        Me.Label8.Location = New System.Drawing.Point(10, 97)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 18)
        Me.Label8.Text = "Buscar"
        Me.ToolTip1.SetToolTip(Me.TextBox1, "Codigo, Referencia, Codigo de Barras o Descripción (* comodín)")
        Me.TextBox1.Location = New System.Drawing.Point(80, 94)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(250, 20)
        Me.TextBox1.TabIndex = 3
        Me.Button13.Location = New System.Drawing.Point(335, 92)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(70, 24)
        Me.Button13.TabIndex = 4
        Me.Button13.Text = "Buscar"
        Me.Button16.Location = New System.Drawing.Point(410, 92)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(80, 24)
        Me.Button16.TabIndex = 5
        Me.Button16.Text = "Limpiar"
        Me.Label45.Location = New System.Drawing.Point(10, 120)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(480, 18)
        Me.Label45.Text = ""
        Me.ServProd.AllowUserToAddRows = False
        Me.ServProd.AllowUserToDeleteRows = False
        Me.ServProd.MultiSelect = False
        Me.ServProd.ReadOnly = True
        Me.ServProd.RowHeadersVisible = False
        Me.ServProd.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ServProd.BackgroundColor = System.Drawing.SystemColors.ControlLightLight
        Me.ServProd.Location = New System.Drawing.Point(10, 140)
        Me.ServProd.Name = "ServProd"
        Me.ServProd.Size = New System.Drawing.Size(480, 400)
        Me.ServProd.TabIndex = 6
        Me.Button14.Location = New System.Drawing.Point(10, 546)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(35, 24)
        Me.Button14.TabIndex = 7
        Me.Button14.Text = "|<"
        Me.Button18.Location = New System.Drawing.Point(48, 546)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(35, 24)
        Me.Button18.TabIndex = 8
        Me.Button18.Text = "<"
        Me.Label31.Location = New System.Drawing.Point(88, 551)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(34, 18)
        Me.Label31.Text = "Pág."
        Me.Label34.Location = New System.Drawing.Point(122, 551)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(30, 18)
        Me.Label34.Text = "0"
        Me.Label6.Location = New System.Drawing.Point(152, 551)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 18)
        Me.Label6.Text = "de"
        Me.Label35.Location = New System.Drawing.Point(174, 551)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(30, 18)
        Me.Label35.Text = "0"
        Me.Button19.Location = New System.Drawing.Point(206, 546)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(35, 24)
        Me.Button19.TabIndex = 9
        Me.Button19.Text = ">"
        Me.Button15.Location = New System.Drawing.Point(244, 546)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(35, 24)
        Me.Button15.TabIndex = 10
        Me.Button15.Text = ">|"
        Me.Label36.Location = New System.Drawing.Point(290, 551)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(78, 18)
        Me.Label36.Text = "Instrumento"
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Location = New System.Drawing.Point(370, 547)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox4.TabIndex = 11
        Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ToolTip1.SetToolTip(Me.Button4, "Consultar producto en la Web")
        Me.Button4.Location = New System.Drawing.Point(10, 580)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(80, 45)
        Me.Button4.TabIndex = 12
        Me.Button8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ToolTip1.SetToolTip(Me.Button8, "Consultar tasa en la Web")
        Me.Button8.Location = New System.Drawing.Point(95, 580)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(80, 45)
        Me.Button8.TabIndex = 13
        Me.Panel5.Controls.Add(Me.Button12)
        Me.Panel5.Controls.Add(Me.Button20)
        Me.Panel5.Controls.Add(Me.Button21)
        Me.Panel5.Controls.Add(Me.Button22)
        Me.Panel5.Location = New System.Drawing.Point(185, 578)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(305, 56)
        Me.Panel5.TabIndex = 14
        Me.Button12.Location = New System.Drawing.Point(0, 0)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(100, 24)
        Me.Button12.TabIndex = 15
        Me.Button12.Text = "Partes"
        Me.Button20.Location = New System.Drawing.Point(102, 0)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(100, 24)
        Me.Button20.TabIndex = 16
        Me.Button20.Text = "Seriales"
        Me.Button21.Location = New System.Drawing.Point(204, 0)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(100, 24)
        Me.Button21.TabIndex = 17
        Me.Button21.Text = "Cód. Barras"
        Me.Button22.Location = New System.Drawing.Point(0, 28)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(100, 24)
        Me.Button22.TabIndex = 18
        Me.Button22.Text = "Correlativos"
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.Button3)
        Me.Panel4.Controls.Add(Me.Button5)
        Me.Panel4.Controls.Add(Me.Button6)
        Me.Panel4.Controls.Add(Me.Button7)
        Me.Panel4.Location = New System.Drawing.Point(500, 5)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(505, 32)
        Me.Panel4.TabIndex = 19
        Me.Button1.Location = New System.Drawing.Point(5, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(78, 24)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "Nuevo"
        Me.Button2.Location = New System.Drawing.Point(88, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(78, 24)
        Me.Button2.TabIndex = 21
        Me.Button2.Text = "Guardar"
        Me.Button3.Location = New System.Drawing.Point(171, 4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(78, 24)
        Me.Button3.TabIndex = 22
        Me.Button3.Text = "Borrar"
        Me.Button5.Location = New System.Drawing.Point(254, 4)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(78, 24)
        Me.Button5.TabIndex = 23
        Me.Button5.Text = "Cancelar"
        Me.Button6.Location = New System.Drawing.Point(337, 4)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(78, 24)
        Me.Button6.TabIndex = 24
        Me.Button6.Text = "Refrescar"
        Me.Button7.Location = New System.Drawing.Point(420, 4)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(78, 24)
        Me.Button7.TabIndex = 25
        Me.Button7.Text = "Salir"
        Me.Label1.Location = New System.Drawing.Point(505, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(60, 18)
        Me.Label1.Text = "Código"
        Me.TextBox32.MaxLength = 15
        Me.TextBox32.Location = New System.Drawing.Point(570, 42)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(120, 20)
        Me.TextBox32.TabIndex = 26
        Me.Button11.Location = New System.Drawing.Point(695, 40)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(105, 24)
        Me.Button11.TabIndex = 27
        Me.Button11.Text = "Cambiar Código"
        Me.Label2.Location = New System.Drawing.Point(805, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 18)
        Me.Label2.Text = "Referencia"
        Me.TextBox19.MaxLength = 20
        Me.TextBox19.Location = New System.Drawing.Point(875, 42)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(125, 20)
        Me.TextBox19.TabIndex = 28
        Me.Label4.Location = New System.Drawing.Point(505, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 18)
        Me.Label4.Text = "Descripción"
        Me.TextBox14.MaxLength = 40
        Me.TextBox14.Location = New System.Drawing.Point(570, 68)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(430, 20)
        Me.TextBox14.TabIndex = 29
        Me.TextBox40.MaxLength = 40
        Me.TextBox40.Location = New System.Drawing.Point(570, 92)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(430, 20)
        Me.TextBox40.TabIndex = 30
        Me.TextBox41.MaxLength = 40
        Me.TextBox41.Location = New System.Drawing.Point(570, 116)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(430, 20)
        Me.TextBox41.TabIndex = 31
        Me.Label5.Location = New System.Drawing.Point(505, 145)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 18)
        Me.Label5.Text = "Marca"
        Me.TextBox15.MaxLength = 20
        Me.TextBox15.Location = New System.Drawing.Point(570, 142)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(150, 20)
        Me.TextBox15.TabIndex = 32
        Me.Label21.Location = New System.Drawing.Point(728, 145)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(50, 18)
        Me.Label21.Text = "Unidad"
        Me.TextBox17.Location = New System.Drawing.Point(780, 142)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(70, 20)
        Me.TextBox17.TabIndex = 33
        Me.Label30.Location = New System.Drawing.Point(858, 145)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(50, 18)
        Me.Label30.Text = "Puesto"
        Me.TextBox18.Location = New System.Drawing.Point(910, 142)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(90, 20)
        Me.TextBox18.TabIndex = 34
        Me.CheckBox1.Location = New System.Drawing.Point(505, 168)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(98, 20)
        Me.CheckBox1.TabIndex = 35
        Me.CheckBox1.Text = "Exento"
        Me.CheckBox2.Location = New System.Drawing.Point(605, 168)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(98, 20)
        Me.CheckBox2.TabIndex = 36
        Me.CheckBox2.Text = "Usa Decimales"
        Me.CheckBox3.Location = New System.Drawing.Point(705, 168)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(98, 20)
        Me.CheckBox3.TabIndex = 37
        Me.CheckBox3.Text = "Es Empaque"
        Me.CheckBox4.Location = New System.Drawing.Point(805, 168)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(98, 20)
        Me.CheckBox4.TabIndex = 38
        Me.CheckBox4.Text = "Usa Balanza"
        Me.CheckBox5.Location = New System.Drawing.Point(905, 168)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(98, 20)
        Me.CheckBox5.TabIndex = 39
        Me.CheckBox5.Text = "Activo"
        Me.CheckBox6.Location = New System.Drawing.Point(505, 192)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(110, 20)
        Me.CheckBox6.TabIndex = 40
        Me.CheckBox6.Text = "Usa Seriales"
        Me.Label23.Location = New System.Drawing.Point(620, 195)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(62, 18)
        Me.Label23.Text = "Impuesto:"
        Me.Label22.Location = New System.Drawing.Point(685, 195)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(200, 18)
        Me.Label22.Text = ""
        Me.Label43.Location = New System.Drawing.Point(600, 218)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(90, 18)
        Me.Label43.Text = "Costo"
        Me.Label12.Location = New System.Drawing.Point(700, 218)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(90, 18)
        Me.Label12.Text = "Moneda Ref."
        Me.Label9.Location = New System.Drawing.Point(505, 241)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 18)
        Me.Label9.Text = "Costo Act."
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox2.Location = New System.Drawing.Point(600, 238)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(90, 20)
        Me.TextBox2.TabIndex = 41
        Me.TextBox48.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox48.Location = New System.Drawing.Point(700, 238)
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.Size = New System.Drawing.Size(90, 20)
        Me.TextBox48.TabIndex = 42
        Me.Label10.Location = New System.Drawing.Point(505, 265)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(90, 18)
        Me.Label10.Text = "Costo Pro."
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox3.Location = New System.Drawing.Point(600, 262)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(90, 20)
        Me.TextBox3.TabIndex = 43
        Me.TextBox49.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox49.Location = New System.Drawing.Point(700, 262)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.Size = New System.Drawing.Size(90, 20)
        Me.TextBox49.TabIndex = 44
        Me.Label11.Location = New System.Drawing.Point(505, 289)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 18)
        Me.Label11.Text = "Costo Ant."
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox4.Location = New System.Drawing.Point(600, 286)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(90, 20)
        Me.TextBox4.TabIndex = 45
        Me.TextBox50.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox50.Location = New System.Drawing.Point(700, 286)
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(90, 20)
        Me.TextBox50.TabIndex = 46
        Me.Label17.Location = New System.Drawing.Point(800, 241)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(38, 18)
        Me.Label17.Text = "Tasa"
        Me.TextBox39.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox39.Location = New System.Drawing.Point(840, 238)
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.Size = New System.Drawing.Size(80, 20)
        Me.TextBox39.TabIndex = 47
        Me.Button17.Location = New System.Drawing.Point(925, 236)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(75, 24)
        Me.Button17.TabIndex = 48
        Me.Button17.Text = "Aplicar"
        Me.Panel7.Controls.Add(Me.RadioButton1)
        Me.Panel7.Controls.Add(Me.RadioButton2)
        Me.Panel7.Location = New System.Drawing.Point(800, 262)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(200, 48)
        Me.Panel7.TabIndex = 49
        Me.RadioButton1.Location = New System.Drawing.Point(0, 0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(200, 22)
        Me.RadioButton1.TabIndex = 50
        Me.RadioButton1.Text = "Moneda Ref. con impuesto"
        Me.RadioButton2.Location = New System.Drawing.Point(0, 24)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(200, 22)
        Me.RadioButton2.TabIndex = 51
        Me.RadioButton2.Text = "Moneda Ref. sin impuesto"
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.TextBox5)
        Me.Panel2.Controls.Add(Me.TextBox8)
        Me.Panel2.Controls.Add(Me.TextBox11)
        Me.Panel2.Controls.Add(Me.TextBox33)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.TextBox6)
        Me.Panel2.Controls.Add(Me.TextBox9)
        Me.Panel2.Controls.Add(Me.TextBox12)
        Me.Panel2.Controls.Add(Me.TextBox34)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.TextBox7)
        Me.Panel2.Controls.Add(Me.TextBox10)
        Me.Panel2.Controls.Add(Me.TextBox13)
        Me.Panel2.Controls.Add(Me.TextBox35)
        Me.Panel2.Location = New System.Drawing.Point(500, 312)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(505, 92)
        Me.Panel2.TabIndex = 52
        Me.Label13.Location = New System.Drawing.Point(90, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 18)
        Me.Label13.Text = "Precio"
        Me.Label14.Location = New System.Drawing.Point(185, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(90, 18)
        Me.Label14.Text = "% Utilidad"
        Me.Label15.Location = New System.Drawing.Point(280, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(90, 18)
        Me.Label15.Text = "Precio + Imp."
        Me.Label16.Location = New System.Drawing.Point(375, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(90, 18)
        Me.Label16.Text = "Moneda Ref."
        Me.Label18.Location = New System.Drawing.Point(5, 23)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 18)
        Me.Label18.Text = "Precio 1"
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox5.Location = New System.Drawing.Point(90, 20)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(90, 20)
        Me.TextBox5.TabIndex = 53
        Me.TextBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox8.Location = New System.Drawing.Point(185, 20)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(90, 20)
        Me.TextBox8.TabIndex = 54
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox11.Location = New System.Drawing.Point(280, 20)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(90, 20)
        Me.TextBox11.TabIndex = 55
        Me.TextBox33.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox33.Location = New System.Drawing.Point(375, 20)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(90, 20)
        Me.TextBox33.TabIndex = 56
        Me.Label19.Location = New System.Drawing.Point(5, 47)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 18)
        Me.Label19.Text = "Precio 2"
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox6.Location = New System.Drawing.Point(90, 44)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(90, 20)
        Me.TextBox6.TabIndex = 57
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox9.Location = New System.Drawing.Point(185, 44)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(90, 20)
        Me.TextBox9.TabIndex = 58
        Me.TextBox12.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox12.Location = New System.Drawing.Point(280, 44)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(90, 20)
        Me.TextBox12.TabIndex = 59
        Me.TextBox34.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox34.Location = New System.Drawing.Point(375, 44)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(90, 20)
        Me.TextBox34.TabIndex = 60
        Me.Label20.Location = New System.Drawing.Point(5, 71)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(80, 18)
        Me.Label20.Text = "Precio 3"
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox7.Location = New System.Drawing.Point(90, 68)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(90, 20)
        Me.TextBox7.TabIndex = 61
        Me.TextBox10.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox10.Location = New System.Drawing.Point(185, 68)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(90, 20)
        Me.TextBox10.TabIndex = 62
        Me.TextBox13.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox13.Location = New System.Drawing.Point(280, 68)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(90, 20)
        Me.TextBox13.TabIndex = 63
        Me.TextBox35.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox35.Location = New System.Drawing.Point(375, 68)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(90, 20)
        Me.TextBox35.TabIndex = 64
        Me.Panel6.Controls.Add(Me.Label26)
        Me.Panel6.Controls.Add(Me.Label27)
        Me.Panel6.Controls.Add(Me.TextBox30)
        Me.Panel6.Controls.Add(Me.Label28)
        Me.Panel6.Controls.Add(Me.TextBox31)
        Me.Panel6.Controls.Add(Me.Panel3)
        Me.Panel6.Location = New System.Drawing.Point(500, 406)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(505, 146)
        Me.Panel6.TabIndex = 65
        Me.Label26.Location = New System.Drawing.Point(5, 5)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(60, 18)
        Me.Label26.Text = "Empaque"
        Me.Label27.Location = New System.Drawing.Point(70, 5)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(38, 18)
        Me.Label27.Text = "Cant."
        Me.TextBox30.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox30.Location = New System.Drawing.Point(110, 2)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(70, 20)
        Me.TextBox30.TabIndex = 66
        Me.Label28.Location = New System.Drawing.Point(190, 5)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(38, 18)
        Me.Label28.Text = "Und."
        Me.TextBox31.Location = New System.Drawing.Point(230, 2)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(70, 20)
        Me.TextBox31.TabIndex = 67
        Me.Panel3.Controls.Add(Me.Label29)
        Me.Panel3.Controls.Add(Me.TextBox21)
        Me.Panel3.Controls.Add(Me.TextBox24)
        Me.Panel3.Controls.Add(Me.TextBox27)
        Me.Panel3.Controls.Add(Me.TextBox36)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.TextBox22)
        Me.Panel3.Controls.Add(Me.TextBox25)
        Me.Panel3.Controls.Add(Me.TextBox28)
        Me.Panel3.Controls.Add(Me.TextBox37)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Controls.Add(Me.TextBox23)
        Me.Panel3.Controls.Add(Me.TextBox26)
        Me.Panel3.Controls.Add(Me.TextBox29)
        Me.Panel3.Controls.Add(Me.TextBox38)
        Me.Panel3.Location = New System.Drawing.Point(0, 26)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(505, 118)
        Me.Panel3.TabIndex = 68
        Me.Label29.Location = New System.Drawing.Point(5, 5)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(80, 18)
        Me.Label29.Text = "Det. 1"
        Me.TextBox21.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox21.Location = New System.Drawing.Point(90, 2)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(90, 20)
        Me.TextBox21.TabIndex = 69
        Me.TextBox24.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox24.Location = New System.Drawing.Point(185, 2)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(90, 20)
        Me.TextBox24.TabIndex = 70
        Me.TextBox27.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox27.Location = New System.Drawing.Point(280, 2)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(90, 20)
        Me.TextBox27.TabIndex = 71
        Me.TextBox36.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox36.Location = New System.Drawing.Point(375, 2)
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.Size = New System.Drawing.Size(90, 20)
        Me.TextBox36.TabIndex = 72
        Me.Label32.Location = New System.Drawing.Point(5, 29)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(80, 18)
        Me.Label32.Text = "Det. 2"
        Me.TextBox22.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox22.Location = New System.Drawing.Point(90, 26)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(90, 20)
        Me.TextBox22.TabIndex = 73
        Me.TextBox25.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox25.Location = New System.Drawing.Point(185, 26)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(90, 20)
        Me.TextBox25.TabIndex = 74
        Me.TextBox28.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox28.Location = New System.Drawing.Point(280, 26)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(90, 20)
        Me.TextBox28.TabIndex = 75
        Me.TextBox37.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox37.Location = New System.Drawing.Point(375, 26)
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.Size = New System.Drawing.Size(90, 20)
        Me.TextBox37.TabIndex = 76
        Me.Label33.Location = New System.Drawing.Point(5, 53)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(80, 18)
        Me.Label33.Text = "Det. 3"
        Me.TextBox23.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox23.Location = New System.Drawing.Point(90, 50)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(90, 20)
        Me.TextBox23.TabIndex = 77
        Me.TextBox26.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox26.Location = New System.Drawing.Point(185, 50)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(90, 20)
        Me.TextBox26.TabIndex = 78
        Me.TextBox29.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox29.Location = New System.Drawing.Point(280, 50)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(90, 20)
        Me.TextBox29.TabIndex = 79
        Me.TextBox38.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox38.Location = New System.Drawing.Point(375, 50)
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.Size = New System.Drawing.Size(90, 20)
        Me.TextBox38.TabIndex = 80
        Me.Label24.Location = New System.Drawing.Point(505, 559)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(78, 18)
        Me.Label24.Text = "Existencia"
        Me.TextBox16.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox16.Location = New System.Drawing.Point(585, 556)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(80, 20)
        Me.TextBox16.TabIndex = 81
        Me.Label25.Location = New System.Drawing.Point(670, 559)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(78, 18)
        Me.Label25.Text = "Exist. Det."
        Me.TextBox20.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox20.Location = New System.Drawing.Point(750, 556)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(80, 20)
        Me.TextBox20.TabIndex = 82
        Me.Label37.Location = New System.Drawing.Point(505, 583)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(78, 18)
        Me.Label37.Text = "Mínimo"
        Me.TextBox42.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox42.Location = New System.Drawing.Point(585, 580)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(80, 20)
        Me.TextBox42.TabIndex = 83
        Me.Label38.Location = New System.Drawing.Point(670, 583)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(78, 18)
        Me.Label38.Text = "Máximo"
        Me.TextBox43.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox43.Location = New System.Drawing.Point(750, 580)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(80, 20)
        Me.TextBox43.TabIndex = 84
        Me.Label39.Location = New System.Drawing.Point(505, 607)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(78, 18)
        Me.Label39.Text = "Peso"
        Me.TextBox44.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox44.Location = New System.Drawing.Point(585, 604)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(80, 20)
        Me.TextBox44.TabIndex = 85
        Me.Label40.Location = New System.Drawing.Point(670, 607)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(78, 18)
        Me.Label40.Text = "Tara"
        Me.TextBox45.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox45.Location = New System.Drawing.Point(750, 604)
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(80, 20)
        Me.TextBox45.TabIndex = 86
        Me.Label41.Location = New System.Drawing.Point(505, 631)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(78, 18)
        Me.Label41.Text = "Volumen"
        Me.TextBox46.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox46.Location = New System.Drawing.Point(585, 628)
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.Size = New System.Drawing.Size(80, 20)
        Me.TextBox46.TabIndex = 87
        Me.Label42.Location = New System.Drawing.Point(670, 631)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(78, 18)
        Me.Label42.Text = "Und. Vol."
        Me.TextBox47.Location = New System.Drawing.Point(750, 628)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(80, 20)
        Me.TextBox47.TabIndex = 88
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.Button9)
        Me.Panel1.Controls.Add(Me.Button10)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Location = New System.Drawing.Point(840, 556)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(165, 100)
        Me.Panel1.TabIndex = 89
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ToolTip1.SetToolTip(Me.PictureBox1, "Doble clic para cambiar la imagen")
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 80)
        Me.PictureBox1.TabIndex = 90
        Me.Button9.Location = New System.Drawing.Point(105, 0)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(60, 24)
        Me.Button9.TabIndex = 91
        Me.Button9.Text = "Imagen"
        Me.Button10.Location = New System.Drawing.Point(105, 28)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(60, 24)
        Me.Button10.TabIndex = 92
        Me.Button10.Text = "Quitar"
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 86)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(165, 10)
        Me.ProgressBar1.TabIndex = 93
        Me.OpenFileDialog1.Filter = "Imagenes|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1010, 660)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button13)
        Me.Controls.Add(Me.Button16)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.ServProd)
        Me.Controls.Add(Me.Button14)
        Me.Controls.Add(Me.Button18)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Button19)
        Me.Controls.Add(Me.Button15)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextBox32)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TextBox19)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox14)
        Me.Controls.Add(Me.TextBox40)
        Me.Controls.Add(Me.TextBox41)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox15)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.TextBox48)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TextBox3)
        Me.Controls.Add(Me.TextBox49)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TextBox4)
        Me.Controls.Add(Me.TextBox50)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.TextBox39)
        Me.Controls.Add(Me.Button17)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.TextBox20)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.TextBox42)
        Me.Controls.Add(Me.Label38)
        Me.Controls.Add(Me.TextBox43)
        Me.Controls.Add(Me.Label39)
        Me.Controls.Add(Me.TextBox44)
        Me.Controls.Add(Me.Label40)
        Me.Controls.Add(Me.TextBox45)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.TextBox46)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.TextBox47)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form15"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Productos y Servicios"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        CType(Me.ServProd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents Button4 As Button
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label20 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents ServProd As DataGridView
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TextBox11 As TextBox
    Friend WithEvents TextBox12 As TextBox
    Friend WithEvents TextBox13 As TextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents TextBox8 As TextBox
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents TextBox10 As TextBox
    Friend WithEvents TextBox5 As TextBox
    Friend WithEvents TextBox6 As TextBox
    Friend WithEvents TextBox7 As TextBox
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Label22 As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Button7 As Button
    Friend WithEvents Label24 As Label
    Friend WithEvents TextBox14 As TextBox
    Friend WithEvents TextBox15 As TextBox
    Friend WithEvents TextBox16 As TextBox
    Friend WithEvents CheckBox1 As CheckBox
End Class
