' Carries the parameters for an MG Anexo 14 report run: the management unit, report number, fiscal
' year and date range, paging and option flags, several integer selectors, and the ini, PDF,
' executable-directory and Stimulsoft file paths.
Imports System

Public Class RelAnexo14MGDto

    Public Sub New()

    End Sub

    Public Property CodigoUnidadeGestora As String
    Public Property NumeroRelatorio As Int32
    Public Property DescricaoUnidadeGestora As String
    Public Property Exercicio As Int32

    Public Property DataInicial As DateTime
    Public Property DataFinal As DateTime

    Public Property IdEncerramento As Boolean
    Public Property NrPaginaInicial As Int32
    Public Property PrefixoBase As String

    ''' <summary>
    ''' Unlike the Boolean flags nearby, these selectors are Int32, so they can carry more than two
    ''' values.
    ''' </summary>
    Public Property ListaAtivoPassivo As Int32
    Public Property ListaContaCompensacao As Int32
    Public Property ListarMovAnual As Boolean

    Public Property ListarMovPeriodo As Boolean
    Public Property SuperavirDeficitFinanceiro As Int32
    Public Property AtributoSuperavitFinanceiro As Int32
    Public Property NrNivel As Int32
    Public Property ConsideraMovIntraOFSS As Int32
    Public Property TipoAgrupamento As Int32

    Public Property Ini As String
    Public Property CaminhoPdf As String
    Public Property DiretorioExecutavel As String
    Public Property ArquivoStimulsoft As String

End Class
