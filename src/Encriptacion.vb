Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Cifra los campos del archivo de conexiones y la llave RNC. La salida es Base64: sin "|" ni
''' saltos de línea, que son los separadores del archivo.
''' </summary>
Module Encriptacion

    Private ReadOnly Llave As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes("TALNORIO.Conexiones"))

    Public Function Encriptar(Texto As String) As String
        Using Aes As Aes = Aes.Create()
            Aes.Key = Llave
            Aes.GenerateIV()
            Dim Datos As Byte() = Encoding.UTF8.GetBytes(If(Texto, ""))
            Dim Cifrado As Byte() = Aes.CreateEncryptor().TransformFinalBlock(Datos, 0, Datos.Length)
            Return Convert.ToBase64String(Aes.IV.Concat(Cifrado).ToArray())
        End Using
    End Function

    Public Function Desencriptar(Texto As String) As String
        If String.IsNullOrEmpty(Texto) Then Return ""
        Dim Datos As Byte() = Convert.FromBase64String(Texto)
        Using Aes As Aes = Aes.Create()
            Aes.Key = Llave
            Aes.IV = Datos.Take(16).ToArray()
            Return Encoding.UTF8.GetString(Aes.CreateDecryptor().TransformFinalBlock(Datos, 16, Datos.Length - 16))
        End Using
    End Function

End Module
