' Acts as a module menu: on load it reads license day counts from Licencia and either enables or
' disables the module buttons, then shows only the panels whose module permission code for the
' current user and level is "1", stacking them vertically and growing the form to fit. Buttons
' work in pairs, and each pair opens one module: hovering one recolors its partner, and clicking
' either re-checks the same permission through Permisologia.MostraPermisosMod before playing a
' sound, opening the target form and hiding this one. Load runs in a fixed order: culture, license
' checks, panel layout, then the dispatch configuration. Closing this form also closes Form1.
Imports System.ComponentModel

Public Class Form11
    Private Sub Form11_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Sets the culture of the current thread to Spanish (Spain) before any license or
        ' configuration call runs, so any culture-dependent formatting or parsing that follows
        ' uses Spanish conventions.
        Application.CurrentCulture = New Globalization.CultureInfo("es-ES")

        ' The shared Licencia.FechaSaint is refreshed before the four day and type counters are
        ' read, so it is up to date when they are computed.
        Licencia.FechaSaint = Licencia.VerFechaSaint()
        Dim DiasL As Integer = Licencia.DiasLic()
        Dim DiasSL As Integer = Licencia.DiasSinValidar()
        Dim DiasSaint As Integer = Licencia.DiasLicApi()
        Dim TipoSaint As Integer = Licencia.TipoLic()

        ' InsertarReg runs only when the unvalidated count is exactly 15. A value of 14 or 16
        ' skips it, so it fires once per crossing only if the count is checked on that exact day.
        If DiasSL = 15 Then
            Licencia.InsertarReg()
        End If

        ' The branches are tested in order and only the first match runs, so order matters. For
        ' example, DiasL = 20, TipoSaint = 1 and DiasSL = 40 take the warning branch below, and
        ' the over-30-days-unvalidated branch is never reached for that load.
        If DiasL <= 0 Then
            Desactivar()
            MsgBox("Licencia TALNORIO Vencida Llame a su representante Saint para su activación!!!", MsgBoxStyle.Critical)
        ElseIf DiasL <= 30 And DiasL >= 1 And TipoSaint = 1 Then
            MsgBox("Su Licencia cuenta con " & DiasL & " dias para su vencimiento" & vbCr & "Llame a su representante Saint para su recarga!!!", MsgBoxStyle.Information)
        ElseIf DiasSL >= 30 Then
            Desactivar()
            MsgBox("Licencia con mas de 30 dias sin validar" & vbCr & "Presione Licenciamiento y valide", MsgBoxStyle.Information)
        ElseIf DiasSaint <= 0 Then
            Desactivar()
            MsgBox("Licencia Saint Vencida Llame a su representante Saint para su activación!!!", MsgBoxStyle.Critical)
        Else
            ' Only when every earlier check passes does the form enable all license-gated buttons.
            Activar()
        End If

        ' Panel visibility is set here whatever the license outcome, so a disabled button can
        ' still sit on a visible panel. Enabled state and panel visibility are controlled
        ' separately.
        OculBTN()
        ' Stores the dispatch document type in the shared Configuracion.TipoFac_Conf for use by
        ' the forms opened from this menu.
        Configuracion.TipoFac_Conf = Configuracion.VerDocDespacho()
    End Sub

    ''' <summary>
    ''' Shows or hides the nine module panels from permission codes, then lays out the visible ones
    ''' in a single column. HO is the form height to apply, HS the vertical step, and SVX/SVY the
    ''' next panel position.
    ''' </summary>
    Public Sub OculBTN()
        ' Traced for three visible panels: they land at (6,5), (6,55) and (6,105), and the form
        ' height ends at 195. In general the height is 95 + 50*(n-1) for n panels, and it is left
        ' unchanged when none is visible.
        Dim HO As Integer = 95
        Dim HS As Integer = 50
        Dim SVX As Integer = 6
        Dim SVY As Integer = 5
        Dim ModPerm1 As String
        Dim ModPerm2 As String
        Dim ModPerm3 As String
        Dim ModPerm4 As String
        Dim ModPerm5 As String
        Dim ModPerm6 As String
        Dim ModPerm7 As String
        Dim ModPerm8 As String
        Dim ModPerm9 As String

        With My.Settings
            ' Module codes 1 to 8 map to Panel1 to Panel8, but the ninth panel uses module code
            ' 10, the same code that Button7 and Button8 check. No code 9 is queried here.
            ModPerm1 = Permisologia.MostraPermisosMod(.CodUsua, My.Settings.CodNivl, 1)
            ModPerm2 = Permisologia.MostraPermisosMod(.CodUsua, My.Settings.CodNivl, 2)
            ModPerm3 = Permisologia.MostraPermisosMod(.CodUsua, My.Settings.CodNivl, 3)
            ModPerm4 = Permisologia.MostraPermisosMod(.CodUsua, My.Settings.CodNivl, 4)
            ModPerm5 = Permisologia.MostraPermisosMod(.CodUsua, My.Settings.CodNivl, 5)
            ModPerm6 = Permisologia.MostraPermisosMod(.CodUsua, My.Settings.CodNivl, 6)
            ModPerm7 = Permisologia.MostraPermisosMod(.CodUsua, My.Settings.CodNivl, 7)
            ModPerm8 = Permisologia.MostraPermisosMod(.CodUsua, My.Settings.CodNivl, 8)
            ModPerm9 = Permisologia.MostraPermisosMod(.CodUsua, My.Settings.CodNivl, 10)
        End With

        ' Only the exact string "1" shows a panel. "0", an empty string or Nothing all hide it.
        If ModPerm1 = "1" Then Panel1.Visible = True Else Panel1.Visible = False
        If ModPerm2 = "1" Then Panel2.Visible = True Else Panel2.Visible = False
        If ModPerm3 = "1" Then Panel3.Visible = True Else Panel3.Visible = False
        If ModPerm4 = "1" Then Panel4.Visible = True Else Panel4.Visible = False
        If ModPerm5 = "1" Then Panel5.Visible = True Else Panel5.Visible = False
        If ModPerm6 = "1" Then Panel6.Visible = True Else Panel6.Visible = False
        If ModPerm7 = "1" Then Panel7.Visible = True Else Panel7.Visible = False
        If ModPerm8 = "1" Then Panel8.Visible = True Else Panel8.Visible = False
        If ModPerm9 = "1" Then Panel9.Visible = True Else Panel9.Visible = False

        ' The stacking order follows the order of Me.Controls, not the panel numbers. Only panels
        ' placed directly on the form are visited. Because Ctl is declared As Object, Visible,
        ' Name and Location are resolved by late binding at run time.
        For Each Ctl As Object In Me.Controls
            If TypeOf Ctl Is Panel AndAlso Ctl.Visible = True Then
                ' The name filter keeps any other Panel directly on the form from being moved or
                ' counted in the height.
                If Ctl.Name = "Panel1" Or
                    Ctl.Name = "Panel2" Or
                    Ctl.Name = "Panel3" Or
                    Ctl.Name = "Panel4" Or
                    Ctl.Name = "Panel5" Or
                    Ctl.Name = "Panel6" Or
                    Ctl.Name = "Panel7" Or
                    Ctl.Name = "Panel8" Or
                    Ctl.Name = "Panel9" Then
                    Ctl.Location = New Point(SVX, SVY)
                    ' The height is assigned before HO grows, so after the last panel it equals
                    ' the bottom of that panel's slot and not one step more.
                    Me.Height = HO
                    SVY = SVY + HS
                    HO = HO + HS
                End If
            End If
        Next Ctl
    End Sub
    ''' <summary>
    ''' Disables the 16 license-gated buttons, 1 to 12 and 15 to 18. Button13 and Button14, which
    ''' open Form4, are not included, so they stay clickable even with an expired license and only
    ''' their permission check applies.
    ''' </summary>
    Public Sub Desactivar()
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False
        Button5.Enabled = False
        Button6.Enabled = False
        Button7.Enabled = False
        Button8.Enabled = False
        Button9.Enabled = False
        Button10.Enabled = False
        Button11.Enabled = False
        Button12.Enabled = False
        Button15.Enabled = False
        Button16.Enabled = False
        Button17.Enabled = False
        Button18.Enabled = False
    End Sub
    ''' <summary>
    ''' Mirrors Desactivar on the same 16 buttons. Button13 and Button14 are again left untouched.
    ''' </summary>
    Public Sub Activar()
        Button1.Enabled = True
        Button2.Enabled = True
        Button3.Enabled = True
        Button4.Enabled = True
        Button5.Enabled = True
        Button6.Enabled = True
        Button7.Enabled = True
        Button8.Enabled = True
        Button9.Enabled = True
        Button10.Enabled = True
        Button11.Enabled = True
        Button12.Enabled = True
        Button15.Enabled = True
        Button16.Enabled = True
        Button17.Enabled = True
        Button18.Enabled = True
    End Sub

    ''' <summary>
    ''' Each module is drawn as two adjacent buttons. Hovering either one recolors its partner so
    ''' the pair highlights together. MouseMove fires repeatedly while the pointer moves,
    ''' reassigning the same color each time.
    ''' </summary>
    Private Sub Button3_MouseMove(sender As Object, e As MouseEventArgs) Handles Button3.MouseMove
        Button4.BackColor = Color.CadetBlue
    End Sub

    ''' <summary>
    ''' Returns the partner to DarkCyan, the resting color restored by every MouseLeave handler in
    ''' this form.
    ''' </summary>
    Private Sub Button3_MouseLeave(sender As Object, e As EventArgs) Handles Button3.MouseLeave
        Button4.BackColor = Color.DarkCyan
    End Sub
    Private Sub Button4_MouseMove(sender As Object, e As MouseEventArgs) Handles Button4.MouseMove
        Button3.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button4_MouseLeave(sender As Object, e As EventArgs) Handles Button4.MouseLeave
        Button3.BackColor = Color.DarkCyan
    End Sub

    ''' <summary>
    ''' The permission is read again at click time instead of relying on the panel state from load,
    ''' so a module stays blocked even when its button is enabled. The sound plays in the
    ''' background, so navigation does not wait for it.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim ModPerm1 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 1)
        If ModPerm1 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            ' Opens the default instance of Form15 and hides this menu instead of closing it.
            ' Closing would raise Form11_Closing and take Form1 down too.
            Form15.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Same behaviour as Button3_Click, so clicking either half of the pair opens module 1.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim ModPerm1 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 1)
        If ModPerm1 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form15.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Hover pairing for the module 3 buttons, the same pattern as Button3 and Button4.
    ''' </summary>
    Private Sub Button9_MouseMove(sender As Object, e As MouseEventArgs) Handles Button9.MouseMove
        Button10.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button9_MouseLeave(sender As Object, e As EventArgs) Handles Button9.MouseLeave
        Button10.BackColor = Color.DarkCyan
    End Sub

    Private Sub Button10_MouseMove(sender As Object, e As MouseEventArgs) Handles Button10.MouseMove
        Button9.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button10_MouseLeave(sender As Object, e As EventArgs) Handles Button10.MouseLeave
        Button9.BackColor = Color.DarkCyan
    End Sub

    ''' <summary>
    ''' Module 3 opens PerFormPpal under the same check, sound and hide sequence as the other
    ''' modules.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Dim ModPerm3 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 3)
        If ModPerm3 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            PerFormPpal.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Second half of the module 3 pair, identical to Button9_Click.
    ''' </summary>
    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        Dim ModPerm3 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 3)
        If ModPerm3 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            PerFormPpal.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Hover pairing for the module 4 buttons.
    ''' </summary>
    Private Sub Button11_MouseMove(sender As Object, e As MouseEventArgs) Handles Button11.MouseMove
        Button12.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button11_MouseLeave(sender As Object, e As EventArgs) Handles Button11.MouseLeave
        Button12.BackColor = Color.DarkCyan
    End Sub

    Private Sub Button12_MouseMove(sender As Object, e As MouseEventArgs) Handles Button12.MouseMove
        Button11.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button12_MouseLeave(sender As Object, e As EventArgs) Handles Button12.MouseLeave
        Button11.BackColor = Color.DarkCyan
    End Sub

    ''' <summary>
    ''' Module 4 opens Form2.
    ''' </summary>
    Private Sub Button11_Click(sender As Object, e As EventArgs) Handles Button11.Click
        Dim ModPerm4 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 4)
        If ModPerm4 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form2.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Second half of the module 4 pair, identical to Button11_Click.
    ''' </summary>
    Private Sub Button12_Click(sender As Object, e As EventArgs) Handles Button12.Click
        Dim ModPerm4 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 4)
        If ModPerm4 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form2.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Hover pairing for Button13 and Button14, the one pair that Activar and Desactivar never
    ''' change.
    ''' </summary>
    Private Sub Button13_MouseMove(sender As Object, e As MouseEventArgs) Handles Button13.MouseMove
        Button14.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button13_MouseLeave(sender As Object, e As EventArgs) Handles Button13.MouseLeave
        Button14.BackColor = Color.DarkCyan
    End Sub

    Private Sub Button14_MouseMove(sender As Object, e As MouseEventArgs) Handles Button14.MouseMove
        Button13.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button14_MouseLeave(sender As Object, e As EventArgs) Handles Button14.MouseLeave
        Button13.BackColor = Color.DarkCyan
    End Sub

    ''' <summary>
    ''' Module 6 opens Form4. Since this button is never disabled by the license checks, this
    ''' permission test is its only gate.
    ''' </summary>
    Private Sub Button13_Click(sender As Object, e As EventArgs) Handles Button13.Click
        Dim ModPerm6 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 6)
        If ModPerm6 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form4.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Second half of the module 6 pair, identical to Button13_Click.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        Dim ModPerm6 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 6)
        If ModPerm6 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form4.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Hover pairing for the module 5 buttons.
    ''' </summary>
    Private Sub Button15_MouseMove(sender As Object, e As MouseEventArgs) Handles Button15.MouseMove
        Button16.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button15_MouseLeave(sender As Object, e As EventArgs) Handles Button15.MouseLeave
        Button16.BackColor = Color.DarkCyan
    End Sub

    Private Sub Button16_MouseMove(sender As Object, e As MouseEventArgs) Handles Button16.MouseMove
        Button15.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button16_MouseLeave(sender As Object, e As EventArgs) Handles Button16.MouseLeave
        Button15.BackColor = Color.DarkCyan
    End Sub

    ''' <summary>
    ''' Module 5 opens Form9. The button-to-module mapping is not sequential, so check the code
    ''' number passed here when adding or moving a module.
    ''' </summary>
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        Dim ModPerm5 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 5)
        If ModPerm5 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form9.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Second half of the module 5 pair, identical to Button15_Click.
    ''' </summary>
    Private Sub Button16_Click(sender As Object, e As EventArgs) Handles Button16.Click
        Dim ModPerm5 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 5)
        If ModPerm5 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form9.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Hover pairing for the module 2 buttons.
    ''' </summary>
    Private Sub Button17_MouseMove(sender As Object, e As MouseEventArgs) Handles Button17.MouseMove
        Button18.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button17_MouseLeave(sender As Object, e As EventArgs) Handles Button17.MouseLeave
        Button18.BackColor = Color.DarkCyan
    End Sub

    Private Sub Button18_MouseMove(sender As Object, e As MouseEventArgs) Handles Button18.MouseMove
        Button17.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button18_MouseLeave(sender As Object, e As EventArgs) Handles Button18.MouseLeave
        Button17.BackColor = Color.DarkCyan
    End Sub

    ''' <summary>
    ''' Module 2 opens Form10.
    ''' </summary>
    Private Sub Button17_Click(sender As Object, e As EventArgs) Handles Button17.Click
        Dim ModPerm2 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 2)
        If ModPerm2 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form10.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Second half of the module 2 pair, identical to Button17_Click.
    ''' </summary>
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        Dim ModPerm2 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 2)
        If ModPerm2 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form10.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Hover pairing for the module 7 buttons.
    ''' </summary>
    Private Sub Button1_MouseMove(sender As Object, e As MouseEventArgs) Handles Button1.MouseMove
        Button2.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button1_MouseLeave(sender As Object, e As EventArgs) Handles Button1.MouseLeave
        Button2.BackColor = Color.DarkCyan
    End Sub

    Private Sub Button2_MouseMove(sender As Object, e As MouseEventArgs) Handles Button2.MouseMove
        Button1.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button2_MouseLeave(sender As Object, e As EventArgs) Handles Button2.MouseLeave
        Button1.BackColor = Color.DarkCyan
    End Sub

    ''' <summary>
    ''' Module 7 opens Form7.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim ModPerm7 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 7)
        If ModPerm7 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form7.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Second half of the module 7 pair, identical to Button1_Click.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim ModPerm7 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 7)
        If ModPerm7 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form7.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Hover pairing for the module 8 buttons.
    ''' </summary>
    Private Sub Button5_MouseMove(sender As Object, e As MouseEventArgs) Handles Button5.MouseMove
        Button6.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button5_MouseLeave(sender As Object, e As EventArgs) Handles Button5.MouseLeave
        Button6.BackColor = Color.DarkCyan
    End Sub

    Private Sub Button6_MouseMove(sender As Object, e As MouseEventArgs) Handles Button6.MouseMove
        Button5.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button6_MouseLeave(sender As Object, e As EventArgs) Handles Button6.MouseLeave
        Button5.BackColor = Color.DarkCyan
    End Sub

    ''' <summary>
    ''' Module 8 opens Form18.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        Dim ModPerm8 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 8)
        If ModPerm8 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form18.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Second half of the module 8 pair, identical to Button5_Click.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim ModPerm8 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 8)
        If ModPerm8 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            Form18.Show()
            Me.Hide()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Hover pairing for the buttons that open the report dialog.
    ''' </summary>
    Private Sub Button7_MouseMove(sender As Object, e As MouseEventArgs) Handles Button7.MouseMove
        Button8.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button7_MouseLeave(sender As Object, e As EventArgs) Handles Button7.MouseLeave
        Button8.BackColor = Color.DarkCyan
    End Sub

    Private Sub Button8_MouseMove(sender As Object, e As MouseEventArgs) Handles Button8.MouseMove
        Button7.BackColor = Color.CadetBlue
    End Sub

    Private Sub Button8_MouseLeave(sender As Object, e As EventArgs) Handles Button8.MouseLeave
        Button7.BackColor = Color.DarkCyan
    End Sub

    ''' <summary>
    ''' This pair checks module code 10, the same code that controls Panel9's visibility in OculBTN,
    ''' not code 9.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Dim ModPerm9 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 10)
        If ModPerm9 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            ' Unlike the other modules, this one opens modally. ShowDialog blocks until
            ' ReportesTip2 is dismissed, and this menu stays on screen instead of being hidden.
            ReportesTip2.ShowDialog()
            ReportesTip2.Close()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Second half of the report pair, identical to Button7_Click, including module code 10.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim ModPerm9 As String = Permisologia.MostraPermisosMod(My.Settings.CodUsua, My.Settings.CodNivl, 10)
        If ModPerm9 = "1" Then
            My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
            ReportesTip2.ShowDialog()
            ReportesTip2.Close()
        Else
            MsgBox("Permiso no autorizado a este modulo consulte a su Supervisor", MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Runs whenever this menu is closed, plays the navigation sound and then closes Form1 as well,
    ''' so leaving the menu also closes that form. Other handlers use Hide to avoid reaching this
    ''' path.
    ''' </summary>
    Private Sub Form11_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        My.Computer.Audio.Play(My.Resources.Windows_Navigation_Start, AudioPlayMode.Background)
        Form1.Close()
    End Sub
End Class
