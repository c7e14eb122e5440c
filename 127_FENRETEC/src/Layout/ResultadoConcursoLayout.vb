' Holds one approved candidate from a contest result, written as a resultadoConcurso element. It
' pairs inscription and ranking numbers with the cargo, the CPF and the final grade.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="resultadoConcurso")>
Public Class ResultadoConcursoLayout

    Public Property idRetorno As Integer
    Public Property numeroEdital As String
    Public Property numeroEspecialidade As Integer
    Public Property numeroInscricao As Long

    Public Property tipoQuadro As Integer
    Public Property codigoCargo As String
    Public Property dataInicioVigenciaCargo As String
    Public Property numeroCPF As String

    Public Property nomeAprovado As String
    Public Property numeroClassificacao As Long
    Public Property dataDesabilitacao As String
    Public Property indicativoPortadorDeficiencia As String
    ''' <summary>
    ''' The grade is a Decimal written in invariant culture. For example, 87.25 appears as 87.25.
    ''' </summary>
    Public Property notaFinalAprovado As Decimal
End Class
End Namespace
