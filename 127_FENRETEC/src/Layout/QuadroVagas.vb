' Holds one quadro de vagas row, written as a quadroVagas element. idRetorno is kept as an Integer
' but exposed as text, and the vacancy counts are plain strings.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="quadroVagas")>
Public Class QuadroVagas

    Private idRetornoField As Integer

    ''' <summary>
    ''' The setter parses with CInt, and the getter prints with CStr. For example, " 007 " is stored
    ''' as 7 and read back as "7". Before any assignment it reads "0". Text that is not numeric
    ''' throws on assignment.
    ''' </summary>
    Public Property idRetorno As String
        Get
            Return CStr(idRetornoField)
        End Get
        Set(value As String)
            idRetornoField = CInt(value)
        End Set
    End Property

    Public Property tipoQuadro As String
    Public Property codigoCargo As String
    Public Property dataInicioVigenciaCargo As String
    Public Property quantidadeVagasOcupadas As String
    Public Property quantidadeFixadaLei As String
End Class
End Namespace
