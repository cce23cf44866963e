''' <summary>
''' Holds a set of independent text values and one byte array so they can be passed around together
''' as a single object. Each property just reads or writes its own private field, with no validation
''' or conversion. The only exception is Imagen, which converts its input to a byte array. Calls can
''' happen in any order, and setting one property never changes another.
''' </summary>
Public Class Propiedades
    ''' <summary>
    ''' Every field starts as Nothing, so a getter called before its setter returns Nothing; no
    ''' setter trims, validates or rejects empty strings.
    ''' </summary>
    Private _CONTRASEÑA As String
    Private _USUARIO As String
    Private _CADENA As String
    Private _CAMPO As String
    Private _CONF As String
    Private _FDESDE As String
    Private _FHASTA As String
    Private _NUMEROD As String
    Private _TIPOFAC As String
    Private _FILTRO As String
    Private _NUMERON As String
    Private _NIVEL As String
    Private _CODNIVAS As String
    Private _CODPRE As String
    Private _CODPROD As String
    Private _CODVEND As String
    ''' <summary>
    ''' This is the only field that is not a string, and it is exposed through the Object-typed
    ''' Imagen property.
    ''' </summary>
    Private _IMAGEN As Byte()

    Public Property Contraseña As String
        Get
            Return _CONTRASEÑA
        End Get
        Set(value As String)
            _CONTRASEÑA = value
        End Set
    End Property

    Public Property Usuario As String
        Get
            Return _USUARIO
        End Get
        Set(value As String)
            _USUARIO = value
        End Set
    End Property

    Public Property Campo As String
        Get
            Return _CAMPO
        End Get
        Set(value As String)
            _CAMPO = value
        End Set
    End Property

    Public Property Conf As String
        Get
            Return _CONF
        End Get
        Set(value As String)
            _CONF = value
        End Set
    End Property

    Public Property Cadena As String
        Get
            Return _CADENA
        End Get
        Set(value As String)
            _CADENA = value
        End Set
    End Property

    ''' <summary>
    ''' Fdesde and Fhasta are stored as plain text; nothing here parses them or checks how one
    ''' relates to the other.
    ''' </summary>
    Public Property Fdesde As String
        Get
            Return _FDESDE
        End Get
        Set(value As String)
            _FDESDE = value
        End Set
    End Property

    Public Property Fhasta As String
        Get
            Return _FHASTA
        End Get
        Set(value As String)
            _FHASTA = value
        End Set
    End Property

    Public Property NumeroD As String
        Get
            Return _NUMEROD
        End Get
        Set(value As String)
            _NUMEROD = value
        End Set
    End Property

    Public Property TipoFac As String
        Get
            Return _TIPOFAC
        End Get
        Set(value As String)
            _TIPOFAC = value
        End Set
    End Property

    Public Property Filtro As String
        Get
            Return _FILTRO
        End Get
        Set(value As String)
            _FILTRO = value
        End Set
    End Property

    Public Property NumeroN As String
        Get
            Return _NUMERON
        End Get
        Set(value As String)
            _NUMERON = value
        End Set
    End Property

    Public Property Nivel As String
        Get
            Return _NIVEL
        End Get
        Set(value As String)
            _NIVEL = value
        End Set
    End Property

    Public Property CodPre As String
        Get
            Return _CODPRE
        End Get
        Set(value As String)
            _CODPRE = value
        End Set
    End Property

    Public Property CodNivAs As String
        Get
            Return _CODNIVAS
        End Get
        Set(value As String)
            _CODNIVAS = value
        End Set
    End Property

    Public Property CodProd As String
        Get
            Return _CODPROD
        End Get
        Set(value As String)
            _CODPROD = value
        End Set
    End Property

    Public Property CodVend As String
        Get
            Return _CODVEND
        End Get
        Set(value As String)
            _CODVEND = value
        End Set
    End Property

    ''' <summary>
    ''' The property is typed Object so callers can pass an untyped value. The getter returns the
    ''' stored array reference itself, so a caller who edits the returned bytes changes the value
    ''' held here.
    ''' </summary>
    Public Property Imagen As Object
        Get
            Return _IMAGEN
        End Get
        Set(value As Object)
            ' CType passes Nothing through and accepts a Byte array. Any other type, such as a
            ' String, throws InvalidCastException and leaves the previous array in place.
            _IMAGEN = CType(value, Byte())
        End Set
    End Property
End Class
