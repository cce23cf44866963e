''' <summary>
''' Checks two start-up behaviours. The welcome dialog must close by itself within a time window.
''' The connections file must round-trip through Conex, keeping the password text out of the file on
''' disk and reading back values that contain pipes or accents unchanged.
''' </summary>
Public Class InicioPruebas
    Inherits PruebaUI

    <Fact>
    Public Sub LaBienvenidaSeCierraSolaTrasSusTreintaTics()
        Dim Reloj As Stopwatch = Stopwatch.StartNew()
        EnUI(Sub() Formas.Bienvenida.ShowDialog())
        Assert.InRange(Reloj.Elapsed.TotalSeconds, 2.5, 20)
    End Sub

    <Fact>
    Public Sub ElArchivoDeConexionesGuardaCifradoYSeLeeIgual()
        If File.Exists(Conex.Dir_ConexApp) Then File.Delete(Conex.Dir_ConexApp)
        Conex.CrearDirectorioConexiones()
        Dim DT As DataTable = Conex.MostrarConexiones()
        Assert.Equal(0, DT.Rows.Count)
        DT.Rows.Add("Empresa | Uno", "127.0.0.1", "EMPRESADEMO", "sa", "Clave|Secreta", "Data Source=127.0.0.1", "Venezuela", "TALNORIO", "1")
        DT.Rows.Add("Otra", "srv", "BD2", "u", "", "Data Source=srv", "República Dominicana", "OTRA", "0")
        Conex.GuardarTablaEnTxT(DT)

        Dim Texto As String = File.ReadAllText(Conex.Dir_ConexApp)
        Assert.DoesNotContain("Secreta", Texto)
        Assert.Equal(3, Texto.Split({Environment.NewLine}, StringSplitOptions.None).Length)
        Dim Leida As DataTable = Conex.MostrarConexiones()
        Assert.Equal({"Empresa | Uno", "Clave|Secreta", "República Dominicana"},
                     {Leida.Rows(0)("Descrip"), Leida.Rows(0)("Pass"), Leida.Rows(1)("Pais")})
        ' Of the two saved rows, MostrarConexionesAPP must return only one, while
        ' MostrarConexiones above returned both.
        Assert.Equal(1, Conex.MostrarConexionesAPP().Rows.Count)
    End Sub

End Class
