' Holds the criteria for one query as settable properties with no logic of their own; callers set
' what they need and the rest keep the defaults below: 0 for numeric keys, Nothing for the
' nullable ones and 999 for the two enum codes.
Imports [AS].Comum

Public Class clsFiltroEsfinge
    Public Property CodigoRegistroInformacao As String
    Public Property CodigoAssunto As clsESfingeEnumerator.enuAssuntoTCE
    Public Property CodigoSituacaoTransmissao As clsESfingeEnumerator.enuSituacaoTransmissaoConsulta
    ''' <summary>
    ''' The string is converted at runtime; read day-first or month-first it gives 1 January 2021
    ''' either way, so the default does not depend on culture.
    ''' </summary>
    Public Property DataInicial As Date = "01/01/2021"
    Public Property DataFinal As Date
    Public Property UG As Integer
    Public Property UGTce As Nullable(Of Integer)
    Public Property TipoConsultaDispensa As clsESfingeEnumerator.enuTipoConsultaDispensa
    Public Property DispensaInexigibilidadeAPartir4000 As Boolean
    Public Property AnoProcesso As Int16 = 0
    Public Property IdProcesso As Int32 = 0
    Public Property NumeroProcesso As Int32 = 0
    Public Property UgProcesso As Int16?
    Public Const INDEFINIDO As Integer = 999
    ''' <summary>
    ''' Starts at 999, the value of INDEFINIDO, not at the enum's zero member; CodigoTipoModalidade
    ''' does the same.
    ''' </summary>
    Public Property CodigoTipoProcesso As enuTipoProcesso = 999
    Public Property CodigoTipoModalidade As enuTipoModalidade = 999
    Public Property AnoContrato As Int16 = 0
    Public Property UgContrato As Int16?
    Public Property NumeroContrato As Int32 = 0
    Public Property NumeroAditivo As Int32 = 0

    Public Property ConsideraData As Boolean = True

    Public Property NomeTabelaTemporariaSituacao As String

    Public Property CodigoUsuarioResponsavel As Integer = 0

End Class
