''' <summary>
''' Integration tests that run against a SQL Server database through Conex. They check that
''' connecting succeeds without messages, and that a connection string with Clave replaced fails
''' with one message. They check that installation creates the expected objects, and that
''' reinstalling raises no message and leaves the schema unchanged. They also check that reads
''' return SQL Server types.
''' </summary>
Public Class ServidorPruebas
    Inherits PruebaUI

    <Fact>
    Public Sub LaConexionEntraConElUsuarioDeDemostracionYFallaConOtraClave()
        Dim Cadena As String = Servidor()
        Assert.Empty(Mensajes(Sub() Assert.True(Conex.Conexion())))
        Conex.ConxSQL = Replace(Cadena, Clave, "Otra")
        Assert.Equal({"Sin conexión a base de datos"}, Mensajes(Sub() Assert.False(Conex.Conexion())))
        Servidor()
    End Sub

    ''' <summary>
    ''' Builds a schema snapshot as one string: each sysobjects name/xtype, then "|", then each
    ''' table.column, all joined by ";". Ordering by name lets two snapshots of an unchanged schema
    ''' compare equal.
    ''' </summary>
    Private Function Catalogo() As String
        Return String.Join(";", Consultar("SELECT name, xtype FROM sysobjects ORDER BY name").Rows.Cast(Of DataRow).
                                    Select(Function(R) R(0) & "/" & R(1))) & "|" &
               String.Join(";", Consultar("SELECT TABLE_NAME, COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS ORDER BY TABLE_NAME, COLUMN_NAME").
                                    Rows.Cast(Of DataRow).Select(Function(R) R(0) & "." & R(1)))
    End Function

    <Fact>
    Public Sub LaInstalacionCreaElComplementoYRepetirlaNoCambiaNada()
        Instalado()
        Dim Antes As String = Catalogo()
        ' In sysobjects, U marks a user table and P a stored procedure; dotted entries are
        ' table.column pairs.
        For Each Objeto As String In {"TALNORIOConfig/U", "TALNORIOPerMod/U", "TALNORIODespa/U", "SP_DMX_PROXCORREL/P",
                                      "SAFACT.StatusDesp", "SAITEMFAC.CantEnt", "SAPROD.PrecioI1", "SSUSRS.TALNORIOPrevNivl"}
            Assert.Contains(Objeto, Antes)
        Next
        ' Exactly one TALNORIOInstal row may exist for this station.
        Assert.Equal(1, Consultar("SELECT * FROM TALNORIO.dbo.TALNORIOInstal WHERE Estacion='" & Conex.Estacion & "'").Rows.Count)
        Assert.Empty(Mensajes(Sub() Instalacion.Programar(New ProgressBar(), New Label(), New Panel())))
        Assert.Equal(Antes, Catalogo())
    End Sub

    <Fact>
    Public Sub LasLecturasVuelvenConLosTiposDeSqlServer()
        Instalado()
        Dim Conf As DataTable = Conex.MostrarSACONF()
        Assert.IsType(Of Byte())(Conf.Rows(0)("Imagen"))
        Dim Factor As Decimal = Conf.Rows(0)("Factor")
        ' The fourth GetBits element holds the scale in bits 16 to 23, so a value of 4 means
        ' Factor came back with four decimal places, such as 1.5 read as 1.5000.
        Assert.Equal(4, Decimal.GetBits(Factor)(3) >> 16 And &HFF)
        Auditoria.InsertarRegAudi("ADMIN", "Prueba", "X", "Y", "Pruebas")
        Assert.Equal(GetType(Date), Auditoria.MostrarAuditoria("", "", "").Columns("FechaT").DataType)
    End Sub

End Class
