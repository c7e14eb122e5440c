' Holds one especialidade of an edital, written as an especialidade element. It links the edital
' number to a cargo and gives vacancies, homologation date and expected pay.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="especialidade")>
Public Class Especialidade

    Public Property idRetorno As Integer
    Public Property numeroEdital As String
    Public Property numeroEspecialidade As String

    Public Property tipoQuadro As String
    Public Property codigoCargo As String
    Public Property dataInicioVigenciaCargo As String

    Public Property descricaoEspecialidade As String
    Public Property quantidadeVagasOferecidas As Integer
    Public Property dataHomologacao As String
    ''' <summary>
    ''' This value is written in invariant culture. For example, 3500.75 becomes 3500.75 in the XML.
    ''' </summary>
    Public Property valorPrevisaoVencimento As Decimal
    Public Property descricaoHabilitacao As String
End Class
End Namespace
