' Forwards question operations to one CDPregunta instance and returns its results unchanged:
' listing by format or section, reading, creating, editing, copying, and placing questions in
' sections. Two helpers, GetIdSeccion and GetIdPregunta, work without the data layer and cut fixed
' 36-character pieces out of a composite id string. ObtenerPreguntas is the only forwarder that
' alters an argument, turning a null name into an empty string.
Imports DataAccessLayer.DataAccessLayer

Public Class CBPregunta

    Dim objCDPregunta As New CDPregunta

    Public Function ObtenerGenero(ByVal PTID As String, ByVal CodigoProyecto As Integer) As DataTable
        Return objCDPregunta.GetGenero(PTID, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Returns the 36 characters starting at offset 37, that is, the piece after a leading
    ''' 36-character block and one separator character. Ids shorter than 108 characters give an
    ''' empty string. A 108-character id therefore yields a section here but an empty question id
    ''' from GetIdPregunta, which needs 109. A Nothing id throws on .Length.
    ''' </summary>
    Public Function GetIdSeccion(ByVal id As String) As String
        Dim respuesta As String = ""
        If (id.Length >= 108) Then respuesta = id.Substring(37, 36)
        Return respuesta
    End Function

    Public Function GetIdPregunta(ByVal id As String) As String
        Dim respuesta As String = ""
        ' Takes 36 characters starting at offset 73, which is 37 + 36, right after the piece
        ' GetIdSeccion reads. Ids shorter than 109 characters give an empty string.
        If (id.Length >= 109) Then respuesta = id.Substring(73, 36)
        Return respuesta
    End Function

    ''' <summary>
    ''' This and the next method have similar names but call different data-layer queries
    ''' (GetTodasPreguntasxFormato and GetTodasPreguntasPorFormato); both take the format id as a
    ''' Guid.
    ''' </summary>
    Public Function GetTodasPreguntasxFormato(ByVal IdFormato As Guid) As DataTable
        Return objCDPregunta.GetTodasPreguntasxFormato(IdFormato)
    End Function

    Public Function GetTodasPreguntasPorFormato(ByVal IdFormato As Guid) As DataTable
        Return objCDPregunta.GetTodasPreguntasPorFormato(IdFormato)
    End Function

    Public Function CopiarPregunta(ByVal IdPregunta As String, ByVal IdFormatoDestino As String, ByVal IdSeccionDestino As String, ByVal IdUsuario As String) As Integer
        Return objCDPregunta.CopiarPregunta(IdPregunta, IdFormatoDestino, IdSeccionDestino, IdUsuario)
    End Function

    Public Function ObtenerPregunta(ByVal IdPregunta As String) As DataTable
        Return objCDPregunta.GetPregunta(IdPregunta)
    End Function

    ''' <summary>
    ''' IdCombo is nullable here, so an edit can pass no combo, whereas AgregarPregunta requires an
    ''' Integer IdCombo.
    ''' </summary>
    Public Function EditarPregunta(ByVal IdPregunta As String, ByVal Nemotecnico As String, ByVal Glosa As String, ByVal Instrucciones As String, ByVal Obligatorio As Integer, ByVal OpcRpta As String, ByVal Longitud As String, ByVal Decimales As String, ByVal Condicional As String, ByVal Usuario As String, ByVal Personalizado As Integer, ByVal NumCol As Integer, ByVal Minimo As String, ByVal Maximo As String, ByVal Steps As String, ByVal Escala As String, ByVal IdCombo As Integer?) As Integer
        Return objCDPregunta.EditarPregunta(IdPregunta, Nemotecnico, Glosa, Instrucciones, Obligatorio, OpcRpta, Longitud, Decimales, Condicional, Usuario, Personalizado, NumCol, Minimo, Maximo, Steps, Escala, IdCombo)

    End Function

    ''' <summary>
    ''' The argument order differs from EditarPregunta: NumCol comes right after OpcRpta, and
    ''' RutaImagen is included. Positional calls must follow this signature.
    ''' </summary>
    Public Function AgregarPregunta(ByVal IdFormato As String, ByVal IdSeccion As String, ByVal Nemotecnico As String,
     ByVal Glosa As String, ByVal Instrucciones As String, ByVal Obligatorio As Integer, ByVal OpcRpta As String, ByVal NumCol As Integer,
     ByVal Longitud As String, ByVal Decimales As String, ByVal RutaImagen As String, ByVal Usuario As String,
     ByVal Condicional As String, ByVal Personalizado As Integer, ByVal Minimo As String, ByVal Maximo As String, ByVal Steps As String, ByVal Escala As String, ByVal IdCombo As Integer) As Integer
        Return objCDPregunta.InsertarPregunta(IdFormato, IdSeccion, Nemotecnico,
          Glosa, Instrucciones, Obligatorio, OpcRpta, NumCol, Longitud, Decimales, RutaImagen, Usuario, Condicional, Personalizado, Minimo, Maximo, Steps, Escala, IdCombo)

    End Function

    Public Function ObtenerNemotecnico(ByVal IdFormato As String) As String
        Return objCDPregunta.ObtenerNemotecnico(IdFormato)
    End Function

    Public Function ObtenerOpcionResp() As DataTable
        Return objCDPregunta.GetOpcionRespuesta()
    End Function

    Public Function ObtenerPreguntas(ByVal nombre As String, CodigoProyecto As Integer) As DataTable
        If (nombre Is Nothing) Then nombre = ""
        Return objCDPregunta.GetPreguntas(nombre, CodigoProyecto)
    End Function

    ''' <summary>
    ''' Placement of a question in a section is keyed by format, section and question ids passed as
    ''' strings, and Orden sets its position; the admin listing further down takes Guids instead.
    ''' </summary>
    Public Function EditarPreguntaSeccion(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String, ByVal Orden As Integer) As Integer
        Return objCDPregunta.EditarPreguntaSeccion(idFormato, idSeccion, idPregunta, Orden)
    End Function

    Public Function EliminarPreguntaSeccion(ByVal idFormato As String, ByVal idSeccion As String, ByVal idPregunta As String) As Integer
        Return objCDPregunta.EliminarPreguntaSeccion(idFormato, idSeccion, idPregunta)
    End Function

    Public Function ObtenerPreguntasPorSeccion(ByVal IdFormato As String, ByVal IdSeccion As String) As DataTable
        Return objCDPregunta.GetPreguntasPorSeccion(IdFormato, IdSeccion)
    End Function

    Public Function ObtenerPreguntasPorSeccionAdmin(ByVal IdFormato As Guid, ByVal IdSeccion As Guid) As DataTable
        Return objCDPregunta.GetPreguntasPorSeccionAdmin(IdFormato, IdSeccion)
    End Function

End Class
