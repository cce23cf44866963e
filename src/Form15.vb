' Holds the state of a Windows Forms window: paging counters, an image position, and item values
' in two parallel field sets. The fields ending in _I are Decimal or String, and those ending in
' _A are all String. There are also default tax values and Boolean flags. The constructor builds
' the designer controls, and Dispose releases the component container before the base form cleans
' up.
Imports System.Security.Cryptography
Imports Newtonsoft.Json

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Form15
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Private xImg, yImg As Integer
    ''' <summary>
    ''' Initializers like these zeros run during construction, before InitializeComponent inside
    ''' New.
    ''' </summary>
    Dim Pag As Integer = 0
    Dim CantPag As Integer = 0
    Dim NuevoItem As Integer
    Dim NuevoItemExis As Integer
    ''' <summary>
    ''' The _I set keeps quantities and weights as Decimal, while the matching _A fields hold them
    ''' as String, so copying or comparing across the sets needs a conversion.
    ''' </summary>
    Private FactorC, Existen_I, ExUnidad_I, Minimo_I, Maximo_I As Decimal
    Private Peso_I, Tara_I, Volumen_I As Decimal
    Private FechaAct_I, CodInst_I, PuestoI_I, UndVol_I As String
    Private CostPro_I, CostAct_I, CostAnt_I As String
    Private CostProI_I, CostActI_I, CostAntI_I As String
    Private Precio1_I, Precio2_I, Precio3_I As String
    Private PrecioU1_I, PrecioU2_I, PrecioU3_I As String
    Private PrecioI1_I, PrecioI2_I, PrecioI3_I As String
    Private PrecioIU1_I, PrecioIU2_I, PrecioIU3_I As String
    Private Utilidad1, Utilidad2, Utilidad3 As String
    Private UtilidadU1, UtilidadU2, UtilidadU3 As String
    Private PrecioImp1, PrecioImp2, PrecioImp3 As String
    Private PrecioImpU1, PrecioImpU2, PrecioImpU3 As String
    Private IMAG1, IMAG2 As System.Drawing.Image
    Dim Camb_CodItem As Integer = 0
    Dim CODTAXxDEF As String
    Dim MTOTAXxDEF As Decimal
    Dim DESTAXxDEF As String
    Dim CodItem_A As String
    Dim UND_A, UND_U_A, UND_V_A As String
    Dim Descrip1_A, Descrip2_A, Descrip3_A As String
    Dim Peso_A, Tara_A, Factor_A, CantEmpaq_A, Volumen_A As String
    Dim Existen_A, ExUnidad_A, Minimo_A, Maximo_A As String
    Dim FechaAct_A, CodInst_A, PuestoI_A As String
    Dim CostPro_A, CostAct_A, CostAnt_A As String
    Dim CostProI_A, CostActI_A, CostAntI_A As String
    Dim Precio1_A, Precio2_A, Precio3_A As String
    Dim PrecioU1_A, PrecioU2_A, PrecioU3_A As String
    Dim PrecioI1_A, PrecioI2_A, PrecioI3_A As String
    Dim PrecioIU1_A, PrecioIU2_A, PrecioIU3_A As String
    Dim Marca_A, Referencia_A As String
    Dim CodTaxs1_A, CodTaxs2_A, EsActivo1_A, EsActivo2_A As String
    Dim UsaBalan1_A, UsaBalan2_A, EsDecim1_A, EsDecim2_A As String
    Dim EsEmpaq1_A, EsEmpaq2_A As String
    Dim TipoCorrel As String

    ''' <summary>
    ''' These flags start False until code sets them.
    ''' </summary>
    Private ModExisten As Boolean
    Private DuplicaRef As Boolean
    Private ModItemProd, ModItemServ As Boolean

    ''' <summary>
    ''' InitializeComponent must run before any control on the form is used.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' Managed components are released only on an explicit Dispose, and only when the
            ' designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
