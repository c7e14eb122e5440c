' Holds one record of a candidate declining posse, written as a desistenciaPosse element. The
' edital, especialidade and cargo fields identify the position.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="desistenciaPosse")>
Public Class DesistenciaPosse

    Public Property idRetorno As Integer
    Public Property numeroEdital As String
    Public Property numeroEspecialidade As String
    ''' <summary>
    ''' Here this is a Long, while Especialidade keeps numeroEspecialidade as text.
    ''' </summary>
    Public Property numeroInscricao As Long

    Public Property tipoQuadro As String
    Public Property codigoCargo As String
    Public Property dataInicioVigenciaCargo As String

    Public Property dataDesistencia As String
End Class
End Namespace
