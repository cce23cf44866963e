''' <summary>
''' Valores que los formularios se pasan entre sí: el modo o la respuesta de un diálogo
''' (BotonPres), la línea y el registro de un documento, y el serial en curso.
''' </summary>
Module PreciosUnit
    Public BotonPres As String = ""
    Public NroLinea As String = ""
    Public NroUnico As String = ""
    Public CodSerial As String = ""
End Module
