' Builds the data for the fiscal-targets statement of primary and nominal results, and exposes it
' as a COM object registered under the ProgId CPRel.clsSICONFI_RREO_ANEXO06. A caller first runs
' InitDatabase with an INI path so the shared globals object sets up the database. It then calls
' GerarRelatorio, which picks a routine by the fiscal year in glbExercicio and hands that routine
' every argument unchanged. The instance fields below hold state that lasts between these calls:
' period and unit codes, spreadsheet cursor values, running totals and result containers. The
' read-only properties only read those fields, so they give 0 until a routine has set them.
Imports System.Runtime.InteropServices
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

<ProgId("CPRel.clsSICONFI_RREO_ANEXO06"), _
 VB6AnnotationAttribute(GlobalClass:=True), _
 VB6ObjectAttribute("CPRel.clsSICONFI_RREO_ANEXO06")> _
Partial Public Class clsSICONFI_RREO_ANEXO06

#Region "Variáveis"
    ''' <summary>
    ''' The line service is built once per instance with a False argument and then reused by every
    ''' call on this object.
    ''' </summary>
    Private locAnexo06LinhaSrv As Anexo06LinhaServico = New Anexo06LinhaServico(False)
    ''' <summary>
    ''' Stays Nothing until a routine assigns it, so any loop over the lines needs the list loaded
    ''' first.
    ''' </summary>
    Private locListaAnexo06Linha As ICollection(Of Anexo06LinhaViewModel)
    ''' <summary>
    ''' Starts at 0 for a new instance and is not reset by anything shown here, so a second run on
    ''' the same object begins from whatever value the first run left.
    ''' </summary>
    Private locIndice As Integer = 0
    Private objIAGlobals As New clsIAGlobals
    Private clsRreoAnexo07 As cls_RREO_Anexo07 = New cls_RREO_Anexo07
    'Dados relatório:
    Private glfDtMesFinal As Short
    Private glfDtMesInicial As Short
    Private glfCdRelatorio As Short
    Private glfCdUG As Short
    Private glfUGRPPS As String = ""
    Private glfChkMilharesValue As Short
    Private glfMilhares As Short

    'Variáveis EXCEL
    Private glfMascaraXLS As Short
    Private glfNrSaltoLinhas As Short
    Private glfQuadroXLS As Short
    Private glfNivel1 As Short
    Private glfNivel2 As Short
    Private glfCalculaIRRF As Short
    Private glfFonteXLS As Short
    Private glfReceitaDespesa As Short '1-Receita 2-Despesa
    Private glfLinhaAtualXLS As Short
    Private glfLinhaProxXLS As Short
    Private glfLinha As String = ""
    Private glfDsComentario1 As String = ""
    Private glfDsComentario2 As String = ""
    Private glfDsComentario3 As String = ""
    Private glfIdImprimeRodape As String = ""
    Private glfDsUG As String = ""
    'Aplicações
    Private glfVlPrevistaAplic As Decimal
    Private glfVlBimestreAplic As Decimal
    Private glfVlPeriodoAplic As Decimal
    Private glfVlAnteriorAplic As Decimal
    'Receitas CP
    Private glfVlPrevista As Decimal
    Private glfVlBimestre As Decimal
    Private glfVlPeriodo As Decimal
    Private glfVlAnterior As Decimal
    'Despesas CP
    Private glfVlNaoProcAtu As Decimal
    Private glfVlNaoProcAnt As Decimal
    'Totais
    Private glfVlTotalDespesaOrcada As Decimal
    Private glfVlTotalDespesaBimestre As Decimal
    Private glfVlTotalDespesaPeriodo As Decimal
    Private glfVlTotalDespesaAnterior As Decimal
    Private glfvlEmpenhadoPeriodo As Decimal
    Private glfvlEmpenhadoAnterior As Decimal
    Private glfvlLiquidadoPeriodo As Decimal
    Private glfvlLiquidadoAnterior As Decimal
    Private glfVlTotalDespesaLiquidadoPeriodo As Decimal
    Private glfVlTotalDespesaLiquidadoAnterior As Decimal
    Private glfVlTotalDespesaEmpenhadoPeriodo As Decimal
    Private glfVlTotalDespesaEmpenhadoAnterior As Decimal
    Private glfVlTotalNaoProcAtu As Decimal
    Private glfVlTotalNaoProcAnt As Decimal
    Private glfVlTotalReceitaPrevista As Decimal
    Private glfVlTotalReceitaBimestre As Decimal
    Private glfVlTotalReceitaPeriodo As Decimal
    Private glfVlTotalReceitaAnterior As Decimal
    'Dados planilha:
    Private glfLinhaXLS As Integer
    'glfGeracaoRelatorio: variavel utilizada no procedimento ReceitasAte2017 para indicar que o relatorio nao deve
    'ser impresso quando há valores de sb.
    Private glfGeracaoRelatorio As Boolean
    'Demonstrativo do resultado primário e nominal - Metas Fiscais (20.a 20.c - ate 2017):
    Private glfVlSaldoAnterior As Decimal
    Private glfVlSaldoAtual As Decimal
    Private glfvlPagoPeriodo As Decimal
    'Despesas de Exercicios Anteriores
    Private glfvlRPProcessadoPago As Decimal
    Private glfvlRPNaoProcLiquidado As Decimal
    Private glfvlRPNaoProcPago As Decimal
    'Variaveis DAORecordset:
    Private snfReceita As VBLibrary.DAORecordset
    Private snfReceitaII As VBLibrary.DAORecordset
    Private snfReceitaCapital As VBLibrary.DAORecordset
    Private snfDespesa As VBLibrary.DAORecordset
    Private snfPrevidenciaria As VBLibrary.DAORecordset
    Private snfOutras As VBLibrary.DAORecordset
    'Variaveis utilizadas pela interface sicomprev:
    Private glfReceitasPrimarias As New clsContainer
    Private glfDespesasPrimarias As New clsContainer
    Private glfMetasFiscais As New clsContainer
    ''' <summary>
    ''' Two Decimal fields are declared on this line, and both start at 0.
    ''' ObterValorResultadoPrimarioAteBim and ObterValorResultadoNominalAteBim read them directly.
    ''' </summary>
    Private glfResultadoPrimarioAteBim, glfResultadoNominalAteBim As Decimal
    ''' <summary>
    ''' glfResultadoPrimarioMetaFixada is the value that ObterValorResultadoPrimarioMetaVlrCorrente
    ''' returns. The nominal target has no property here, so it stays internal to the class.
    ''' </summary>
    Private glfResultadoPrimarioMetaFixada, glfResultadoNominalMetaFixada As Decimal
    'Valores retornados no Anexo07 (Sicomprev 2018):
    Private glfValoresReceitas As New clsContainer
    Private glfValoresDespesas As New clsContainer
    Private glfValoresContabeis As New clsContainer

#End Region

#Region "Ids relatório Lei de responsabilidade fiscal - Rreo-anexo 06"
'ids para calcular os valores das metas fiscais:
    Public Const glfIdReceitasCorrentes As Integer = 1
    Public Const glfIdImpostosTaxas As Integer = 5
    Public Const glfIdContribuicoes As Integer = 60
    Public Const glfIdTransferenciasCorrentes As Integer = 97
    Public Const glfDemaisReceitasCorrentes As Integer = 145
    Public Const glfReceitasPrimariasCorrentes As Integer = 163
    Public Const glfIdReceitasDeCapital As Integer = 165
    Public Const glfIdReceitasPrimariasDeCapital As Integer = 290
    Public Const glfIdReceitaPrimariaTotal As Integer = 300
    ''' <summary>
    ''' Expense ids use their own numbering. glfIdDespesasCorrentes is 5, the same value as
    ''' glfIdImpostosTaxas, so an id only has meaning together with whether a revenue or an expense
    ''' line is being read.
    ''' </summary>
    Public Const glfIdDespesasCorrentes As Integer = 5
    Public Const glfIdPessoalEncargosSociais As Integer = 10
    Public Const glfIdOutrasDespesasCorrentes As Integer = 30
    Public Const glfIdDespesasPrimariasCorrentes As Integer = 40
    Public Const glfIdDespesasDeCapital As Integer = 50
    Public Const glfIdDespesasPrimariasDeCapital As Integer = 120
    Public Const glfIdReservaDeContigencia As Integer = 130
    Public Const glfIdDespesaPrimariaTotal As Integer = 140
    Public Const glfIdJurosEncargosAtivos As Integer = 170
    Public Const glfIdJurosEncargosPassivos As Integer = 175
    Public Const glfIdDeducoes As Integer = 210
    Public Const glfIdDividaConsolidada As Integer = 200
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Returns the stored field without computing anything, so it gives 0 before GerarRelatorio has
    ''' run.
    ''' </summary>
    Public ReadOnly Property ObterValorResultadoPrimarioAteBim() As Decimal
        Get
            Return glfResultadoPrimarioAteBim
        End Get
    End Property

    Public ReadOnly Property ObterValorResultadoNominalAteBim() As Decimal
        Get
            Return glfResultadoNominalAteBim
        End Get
    End Property

    ''' <summary>
    ''' Reads glfResultadoPrimarioMetaFixada, the fixed primary-result target, and not a value
    ''' recomputed at call time.
    ''' </summary>
    Public ReadOnly Property ObterValorResultadoPrimarioMetaVlrCorrente() As Decimal
        Get
            Return glfResultadoPrimarioMetaFixada
        End Get
    End Property
#End Region

#Region "InitDatabase"
    ''' <summary>
    ''' Passes the INI path and fixed flags to clsIAGlobals for database setup. It always returns
    ''' Nothing, so callers get no status from the return value.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String) As Object
        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.Nenhum, True)
        Return Nothing
    End Function
#End Region

#Region "GerarRelatorio - Demonstrativo de resultado primário e nominal - Metas Fiscais (até 2 dígitos)"
    ''-----------------------------------------------------------------------------------
    '' Método: GerarRelatorio
    ''
    '' Objetivo: Procedimento para gerar os dados para o relatório
    ''-----------------------------------------------------------------------------------
    ''
    Public Sub GerarRelatorio(ByVal parCdRelatorio As Short, ByVal parCdUG As Short, _
                              ByVal parDsUG As String, ByVal parUGRPPS As String, ByVal pardtMesInicial As Short, _
                              ByVal pardtMesFinal As Short, _
                              ByVal parDsMeCaption As String, ByVal parChkMilharesValue As Short, _
                              ByVal parGeracaoRelatorio As Boolean, _
                              Optional parClsReceitasPrimarias As clsContainer = Nothing, _
                              Optional parClsDespesasPrimarias As clsContainer = Nothing, _
                              Optional parClsMetasFiscais As clsContainer = Nothing)

        ' The year alone chooses the routine. For example, glbExercicio 2017 or any earlier year
        ' goes to GerarRelatorio_Ate2017, while 2018 goes to GerarRelatorio_Apartir_2018. Both
        ' routines receive the same twelve arguments in the same order.
        If glbExercicio <= 2017 Then
            GerarRelatorio_Ate2017(parCdRelatorio, parCdUG, parDsUG, parUGRPPS, pardtMesInicial, pardtMesFinal, parDsMeCaption, parChkMilharesValue, parGeracaoRelatorio, parClsReceitasPrimarias, parClsDespesasPrimarias, parClsMetasFiscais)
        Else
            ' Optional containers that the caller leaves out arrive here as Nothing and are
            ' forwarded as Nothing. The chosen routine therefore gets no container to fill unless
            ' the caller supplied one.
            GerarRelatorio_Apartir_2018(parCdRelatorio, parCdUG, parDsUG, parUGRPPS, pardtMesInicial, pardtMesFinal, parDsMeCaption, parChkMilharesValue, parGeracaoRelatorio, parClsReceitasPrimarias, parClsDespesasPrimarias, parClsMetasFiscais)
        End If


    End Sub
#End Region

End Class
