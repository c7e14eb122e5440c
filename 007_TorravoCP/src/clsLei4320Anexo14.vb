' Builds the Anexo 14 balance sheet for one management unit or unit group in three forms: an ADO
' recordset, a semicolon-separated SICOM file with the "BP" name, and a report shown on screen or
' saved as a PDF. Each path first loads balance data into shared class fields and merges
' previous-year balances into the current rows by cdNivelContabil. It then lays that data out as
' numbered rows and columns or register lines. Every call overwrites the shared fields, so calls
' on one instance must not overlap, and the layout routines must run only after the containers
' they read are filled.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports SULibrary
Imports VBLibrary
Imports SUControls
Imports CR_Relatorios
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports Torravo.SU

<ProgId("CPRel.clsLei4320Anexo14")> <VB6Annotation(GlobalClass:=True)> <VB6Object("CPRel.clsLei4320Anexo14")>
Public Class clsLei4320Anexo14

    ''' <summary>
    ''' Output grid that RecordSetAnexo14 converts. Each row is one cell keyed by nrLinha and
    ''' nrColuna: column 1 holds the current-year value in vlExercicioAtual and column 2 holds the
    ''' previous-year value in vlExercicioAnterior, and vlValor carries the value shown.
    ''' InitContainer or TCE_ES_InitContainerRetorno creates it, subPreencheContainer fills it and
    ''' DestroyContainer releases it.
    ''' </summary>
    Dim glfContainer As clsContainer

    ''' <summary>
    ''' Set only by funInicializa_AnoAnterior. It is True when the previous year's Parametros row
    ''' has idPlanoPadrao equal to 3, and False when DIRETORIOBASES lists no base for the previous
    ''' year.
    ''' </summary>
    Dim glfUsaPCASP_AnoAnterior As Boolean

    ''' <summary>
    ''' Potential-acts data. Callers read it by field name (vlSaldoAtual_8111 …
    ''' vlSaldoAnterior_8129) from its current row: register 60 of the SICOM file and the atos rows
    ''' of the ES layouts. RecordSetAnexo14 and subGerarAnexo14 fill it through
    ''' funAnexo14MontaSQL_AtosPotenciais.
    ''' </summary>
    Dim glfDadosAtos As clsContainer
    ''' <summary>
    ''' Totals data with fields such as vlAtivoFinAtual and vlPassivoPermAnterior. Registers 30 to
    ''' 50 read it, and so do the financial/permanent rows that the ES layouts add after their main
    ''' loop.
    ''' </summary>
    Dim glfDadosTotais As clsContainer
    ''' <summary>
    ''' One row per accounting level with vlSaldoAtual and vlSaldoAnterior, merged from the current
    ''' and previous bases. The ES layout routines delete each row they copy.
    ''' funCalculaPatrimonioLiquido appends the 237100 and 237102 rows. Treat it as valid for one
    ''' pass only.
    ''' </summary>
    Dim glfDadosPatrimoniais As clsContainer
    ''' <summary>
    ''' Previous-year rows loaded by subGerarAnexo14 only when the previous exercise exists. Its
    ''' vlSaldoAnterior values are copied into glfDadosPatrimoniais, or appended there as new rows
    ''' when the level is missing from the current year.
    ''' </summary>
    Dim glfDadosPatrimoniaisAnterior As clsContainer

    Dim glfMapaBalancoPatrimonialSICOM As clsContainer
    ''' <summary>
    ''' Surplus/deficit detail. FunGerarCSVAnexo14 walks it from the first row to EOF and writes one
    ''' register 71 line per row, and a second pass with column 2 before 2017.
    ''' </summary>
    Dim glfDadosSuperavitDeficitFinanceiro As clsContainer
    ''' <summary>
    ''' Total surplus/deficit read once for register 70, with column 1 for the current year and
    ''' column 2 for the previous year.
    ''' </summary>
    Dim glfDadosTotalSuperavitDeficit As clsContainer
    ''' <summary>
    ''' Global helper used only by InitDatabase to open the connections that the shared SQL routines
    ''' rely on.
    ''' </summary>
    Dim objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Creates the six-field grid empty. RecordSetAnexo14 calls it on the non-ES path, so that path
    ''' returns a recordset that has these columns and no rows. Keep the field list the same as
    ''' TCE_ES_InitContainerRetorno, because both grids go through the same
    ''' clsContainerToADORecordSet conversion.
    ''' </summary>
    Private Sub InitContainer()

        glfContainer = New clsContainer
        glfContainer.AddField("nrLinha", enuContainerDataType.gldFAInteger)
        glfContainer.AddField("nrColuna", enuContainerDataType.gldFAInteger)
        glfContainer.AddField("vlValor", enuContainerDataType.gldFACurrency)
        glfContainer.AddField("dsLinha", enuContainerDataType.gldFAString)
        glfContainer.AddField("vlExercicioAtual", enuContainerDataType.gldFACurrency)
        glfContainer.AddField("vlExercicioAnterior", enuContainerDataType.gldFACurrency)
        glfContainer.DeleteAll()
    End Sub

    ''' <summary>
    ''' Registers every field mapping the BP file needs, one helper per register family (10, 20, 30,
    ''' 40, 50, 60, 70, 71). FunGerarCSVAnexo14 calls it on a freshly initialised mapping object
    ''' right before it asks funRetornaRegistro for those registers. A register missing here
    ''' therefore yields a line without its fields.
    ''' </summary>
    Private Sub InitContainerBPSICOM(ByVal parMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM)
        InicializaCamposLayoutRegistro10(parMapeamentoArquivoSICOM)
        InicializaCamposLayoutRegistro20(parMapeamentoArquivoSICOM)
        InicializaCamposLayoutRegistro30(parMapeamentoArquivoSICOM)
        InicializaCamposLayoutRegistro40(parMapeamentoArquivoSICOM)
        InicializaCamposLayoutRegistro50(parMapeamentoArquivoSICOM)
        InicializaCamposLayoutRegistro60(parMapeamentoArquivoSICOM)
        InicializaCamposLayoutRegistro70(parMapeamentoArquivoSICOM)
        InicializaCamposLayoutRegistro71(parMapeamentoArquivoSICOM)
    End Sub

    ''' <summary>
    ''' Asset register 10. Each entry ties a cdNivelContabilNaoFormatado code to one output field,
    ''' or several codes joined with "+" to one field. FunGerarCSVAnexo14 reads these against
    ''' glfDadosPatrimoniais using vlSaldoAtual, and using vlSaldoAnterior for the pre-2017
    ''' previous-year line. Several entries depend on glbExercicio, so the field set of register 10
    ''' differs by year.
    ''' </summary>
    Private Sub InicializaCamposLayoutRegistro10(ByVal parMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM)
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "11100", "vlAtivoCircuCaixaEquiCaixa", 10, 0, "", "")
        ' From 2021 levels 11200 and 11300 go to two separate fields. Before 2021 the
        ' "11200+11300" form maps both codes onto the single field vlAtivoCircuCrediCurtoPrazo, so
        ' the layout has one field fewer.
        If glbExercicio >= 2021 Then
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "11200", "vlAtivoCircuCrediCurtoPrazo", 10, 0, "", "")
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "11300", "vlAtivoCircuDemaisCrediCurtoPrazo", 10, 0, "", "")
        Else
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "11200+11300", "vlAtivoCircuCrediCurtoPrazo", 10, 0, "", "")
        End If
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "11400", "vlAtivoCircuInvestAplicacaoCurtoPrazo", 10, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "11500", "vlAtivoCircuEstoques", 10, 0, "", "")
        ' Level 11600 is mapped only from 2017 on; earlier years have no
        ' vlAtivoNaoCircuMantidoVenda field at all.
        If glbExercicio >= 2017 Then
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "11600", "vlAtivoNaoCircuMantidoVenda", 10, 0, "", "")
        End If
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "11900", "vlAtivoCircuVPDAntecipada", 10, 0, "", "")
        ' From 2019 the five long-term codes 12110 to 12190 map together to one vlAtivoNaoCircuRLP
        ' field. Before 2019 they are spread over four fields, with 12110 and 12120 sharing
        ' vlAtivoNaoCircuCrediLongoPrazo.
        If glbExercicio >= 2019 Then
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "12110+12120+12130+12140+12190", "vlAtivoNaoCircuRLP", 10, 0, "", "")
        Else
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "12110+12120", "vlAtivoNaoCircuCrediLongoPrazo", 10, 0, "", "")
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "12130", "vlAtivoNaoCircuInvesTempoLongoPrazo", 10, 0, "", "")
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "12140", "vlAtivoNaoCircuEstoques", 10, 0, "", "")
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "12190", "vlAtivoNaoCircuVPDAntecipada", 10, 0, "", "")
        End If

        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "12200", "vlAtivoNaoCircuInvestimentos", 10, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "12300", "vlAtivoNaoCircuImobilizado", 10, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "12400", "vlAtivoNaoCircuIntagivel", 10, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "10000", "vlTotalAtivo", 10, 0, "", "")
    End Sub

    ''' <summary>
    ''' Liabilities and equity register 20, mapped against glfDadosPatrimoniais the same way as
    ''' register 10. FunAjustarExercicioAnterior rebuilds the current-year line of this register
    ''' instead of writing it as returned, so a change to the order or count of these entries also
    ''' changes which field that function adjusts.
    ''' </summary>
    Private Sub InicializaCamposLayoutRegistro20(ByVal parMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM)
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "21100", "vlPassivoCirculaTrabPreviCurtoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "21200", "vlPassivoCirculaEmpreFinanCurtoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "21300", "vlPassivoCirculaFornecedoresCurtoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "21400", "vlPassivoCirculaObrigaFiscaisCurtoPrazo", 20, 0, "", "")
        If glbExercicio >= 2021 Then
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "21500", "vlPassivoCirculaTransfFiscalCurtoPrazo", 20, 0, "", "")
        Else
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "21500", "vlPassivoCirculaObrigacoesOutrosEntes", 20, 0, "", "")
        End If
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "21700", "vlPassivoCirculaProvisoesCurtoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "21800+21900", "vlPassivoCirculaDemaisObrigaCurtoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "22100", "vlPassivoNaoCirculaTrabPreviLongoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "22200", "vlPassivoNaoCirculaEmpreFinanLongoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "22300", "vlPassivoNaoCirculaFornecedoresLongoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "22400", "vlPassivoNaoCirculaObrigaFiscaisLongoPrazo", 20, 0, "", "")
        If glbExercicio >= 2021 Then
            parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "22500", "vlPassivoNaoCirculaTransfFiscalLongoPrazo", 20, 0, "", "")
        End If
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "22700", "vlPassivoNaoCirculaProvisoesLongoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "22800", "vlPassivoNaoCirculaDemaisObrigaLongoPrazo", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "22900", "vlPassivoNaoCirculaResulDiferido", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "23100", "vlPatriLiquidoCapitalSocial", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "23200", "vlPatriLiquidoAdianFuturoCapital", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "23300", "vlPatriLiquidoReservaCapital", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "23400", "vlPatriLiquidoAjustAvaliacao", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "23500", "vlPatriLiquidoReservaLucros", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "23600", "vlPatriLiquidoDemaisReservas", 20, 0, "", "")
        ' Codes 237100 and 237102 do not come from the loaded balance levels.
        ' funCalculaPatrimonioLiquido inserts rows into glfDadosPatrimoniais that carry exactly
        ' these values in cdNivelContabilNaoFormatado. Renaming either code here means changing
        ' the matching literal there as well.
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "237100", "vlPatriLiquidoResultExercicio", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "237102", "vlPatriLiquidoResultAcumExerAnteriores", 20, 0, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "23900", "vlPatriLiquidoAcoesCotas", 20, 0, "", "")
        ' The total-liability field combines the three top groups 21000, 22000 and 23000 through
        ' the same "+" form used for the asset codes.
        parMapeamentoArquivoSICOM.AdicionarMapaDados("cdNivelContabilNaoFormatado", "21000+22000+23000", "vlTotalPassivo", 20, 0, "", "")
    End Sub

    ''' <summary>
    ''' From register 30 on, the first argument names a field of the container passed to
    ''' funRetornaRegistro (glfDadosTotais for 30 to 50), and the code filter is empty. The fifth
    ''' argument, 1 or 2, matches the column number FunGerarCSVAnexo14 passes. Each output field
    ''' therefore appears twice: once fed from the current-year field and once from the
    ''' previous-year field.
    ''' </summary>
    Private Sub InicializaCamposLayoutRegistro30(ByVal parMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM)
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlAtivoFinAtual", "", "vlAtivoFinanceiro", 30, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlAtivoPermAtual", "", "vlAtivoPermanente", 30, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlTotalAtivoFinanceiroPermanenteAtual", "", "vlTotalAtivoFinanceiroPermanente", 30, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlAtivoFinAnterior", "", "vlAtivoFinanceiro", 30, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlAtivoPermAnterior", "", "vlAtivoPermanente", 30, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlTotalAtivoFinanceiroPermanenteAnterior", "", "vlTotalAtivoFinanceiroPermanente", 30, 2, "", "")
    End Sub

    ''' <summary>
    ''' Register 40 repeats the register 30 pattern for financial and permanent liabilities. Column
    ''' 1 takes the *Atual fields of glfDadosTotais and column 2 the *Anterior fields.
    ''' </summary>
    Private Sub InicializaCamposLayoutRegistro40(ByVal parMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM)
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlPassivoFinAtual", "", "vlPassivoFinanceiro", 40, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlPassivoPermAtual", "", "vlPassivoPermanente", 40, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlTotalPassivoFinanceiroPermanenteAtual", "", "vlTotalPassivoFinanceiroPermanente", 40, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlPassivoFinAnterior", "", "vlPassivoFinanceiro", 40, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlPassivoPermAnterior", "", "vlPassivoPermanente", 40, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlTotalPassivoFinanceiroPermanenteAnterior", "", "vlTotalPassivoFinanceiroPermanente", 40, 2, "", "")
    End Sub

    ''' <summary>
    ''' Register 50 carries only the patrimonial balance: vlSaldoPatrimonialAtual for column 1 and
    ''' vlSaldoPatrimonialAnterior for column 2.
    ''' </summary>
    Private Sub InicializaCamposLayoutRegistro50(ByVal parMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM)
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoPatrimonialAtual", "", "vlSaldoPatrimonial", 50, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoPatrimonialAnterior", "", "vlSaldoPatrimonial", 50, 2, "", "")
    End Sub

    ''' <summary>
    ''' Register 60 maps the eight potential-act fields of glfDadosAtos. The four 811x fields are
    ''' assets and the four 812x fields are liabilities, mapped once per column to the same eight
    ''' output names.
    ''' </summary>
    Private Sub InicializaCamposLayoutRegistro60(ByVal parMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM)
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAtual_8111", "", "vlAtosPotenAtivosGaranContragaRecebida", 60, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAtual_8112", "", "vlAtosPotenAtivosDirConveOutrosInstrumentos", 60, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAtual_8113", "", "vlAtosPotenAtivosDireitosContratuais", 60, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAtual_8119", "", "vlAtosPotenAtivosOutrosAtos", 60, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAtual_8121", "", "vlAtosPotenPassivoGaranContragaConcedida", 60, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAtual_8122", "", "vlAtosPotenPassivoObrigConveOutrosInstrumentos", 60, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAtual_8123", "", "vlAtosPotenPassivoObrigacoesContratuais", 60, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAtual_8129", "", "vlAtosPotenPassivoOutrosAtos", 60, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAnterior_8111", "", "vlAtosPotenAtivosGaranContragaRecebida", 60, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAnterior_8112", "", "vlAtosPotenAtivosDirConveOutrosInstrumentos", 60, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAnterior_8113", "", "vlAtosPotenAtivosDireitosContratuais", 60, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAnterior_8119", "", "vlAtosPotenAtivosOutrosAtos", 60, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAnterior_8121", "", "vlAtosPotenPassivoGaranContragaConcedida", 60, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAnterior_8122", "", "vlAtosPotenPassivoObrigConveOutrosInstrumentos", 60, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAnterior_8123", "", "vlAtosPotenPassivoObrigacoesContratuais", 60, 2, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("vlSaldoAnterior_8129", "", "vlAtosPotenPassivoOutrosAtos", 60, 2, "", "")
    End Sub

    ''' <summary>
    ''' Register 70 takes saldoAtual for column 1 and saldoAnterior for column 2 from
    ''' glfDadosTotalSuperavitDeficit.
    ''' </summary>
    Private Sub InicializaCamposLayoutRegistro70(ByVal parMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM)
        parMapeamentoArquivoSICOM.AdicionarMapaDados("saldoAtual", "", "vlTotalSupDef", 70, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("saldoAnterior", "", "vlTotalSupDef", 70, 2, "", "")
    End Sub

    ''' <summary>
    ''' Register 71 pairs a resource code with its balance for each column. The code uses the "###"
    ''' pattern argument. FunGerarCSVAnexo14 emits one line per row of
    ''' glfDadosSuperavitDeficitFinanceiro, so the same mapping is applied to each row.
    ''' </summary>
    Private Sub InicializaCamposLayoutRegistro71(ByVal parMapeamentoArquivoSICOM As clsMapeamentoArquivoSICOM)
        parMapeamentoArquivoSICOM.AdicionarMapaDados("codigo", "", "codFontRecursos", 71, 1, "", "###")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("saldoAtual", "", "vlSaldoFonte", 71, 1, "", "")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("codigo", "", "codFontRecursos", 71, 2, "", "###")
        parMapeamentoArquivoSICOM.AdicionarMapaDados("saldoAnterior", "", "vlSaldoFonte", 71, 2, "", "")
    End Sub

    ''' <summary>
    ''' Releases only the output grid. The other shared containers are released by RecordSetAnexo14
    ''' itself or stay alive until the next call overwrites them.
    ''' </summary>
    Private Sub DestroyContainer()
        glfContainer = Nothing
    End Sub

    ''' <summary>
    ''' Hands the INI path to the shared global initializer with False as the second argument. The
    ''' routines here depend on the global connections and settings that initializer prepares;
    ''' funCalculaPatrimonioLiquido calls InitDatabase in the same way on clsLei4320Anexo15 before
    ''' using that class.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False)
    End Function

    ''' <summary>
    ''' Checks whether a previous-year base is listed and, when it is, opens its Parametros table to
    ''' set glfUsaPCASP_AnoAnterior. It returns True when no previous base is listed or when the
    ''' flag was read. It returns False when the second connection fails or when the first query
    ''' does not succeed. RecordSetAnexo14 stops and returns Nothing on False.
    ''' </summary>
    Private Function funInicializa_AnoAnterior() As Boolean
        Dim rstLocal As DAORecordset

        glbSQL = "SELECT dtExercicio FROM DIRETORIOBASES"
        glbSQL = glbSQL & " WHERE DTEXERCICIO = " & glbExercicio - 1

        ' The block runs only when the first query succeeds. Otherwise the function reaches End
        ' Function with no Return and yields the Boolean default, False.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.gldOpenSnapshot, glbPlataforma, rstLocal)) = 0 Then
            If Not rstLocal.EOF Then
                rstLocal.Close()
                ' The two-digit year is taken from glbExercicio and every occurrence of it in the
                ' prefix is swapped for the previous year. For example, with exercise 2023 the
                ' digits are 23, and a prefix "DB23_" becomes "DB22_" before "CPC.dbo.Parametros"
                ' is appended.
                Dim locAno As Short = Mid(glbExercicio, 3, 2)
                glbSQL = Replace(glbPrefixoSql, CStr(locAno), CStr(locAno - 1), 1, -1, CompareMethod.Binary) + "CPC.dbo.Parametros"
                ' A failed connection to the previous year's base shows the configuration hint and
                ' returns False. The caller then abandons the whole recordset.
                If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.gldOpenSnapshot, glbPlataforma, rstLocal) Then
                    supSMsgBox("Não foi possível efetuar a conexão com as bases do exercício de " & CStr(glbExercicio - 1) & "." & vbCrLf & "Verifique os parâmetros de Integração de Exercícios:  " & vbCrLf & "PL > Suporte > Parâmetros", 48)
                    Return False
                End If
                ' When Parametros has no row, glfUsaPCASP_AnoAnterior keeps whatever value it held
                ' before this call.
                If Not rstLocal.EOF Then
                    glfUsaPCASP_AnoAnterior = rstLocal("idPlanoPadrao").value = 3
                End If
            Else
                glfUsaPCASP_AnoAnterior = False
            End If
            ' The recordset is closed on both paths. Reaching this point returns True whether or
            ' not a previous-year base was listed.
            rstLocal.Close()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds the Anexo 14 recordset up to parAteMes for unit parUG, where 9999 means all units. It
    ''' loads current balances, replaces their previous-year column with the accumulated previous
    ''' base when that base exists, loads the acts and totals, and lays everything out into
    ''' glfContainer. An ES unit gets the year-specific layout; any other unit gets an empty grid.
    ''' Any early exit (Exit Try, caught exception, or failed year check) returns Nothing.
    ''' </summary>
    Public Function RecordSetAnexo14(ByVal parAteMes As Short, ByVal parUG As Integer, ByVal parAteNivel As Short, ByVal parConsideraMovimentacaoIntra As Boolean) As ADODB.Recordset
        Dim rstCursor As VBLibrary.DAORecordset
        Dim locNomeGrupoUG As String = ""
        Dim locMes As Short
        Dim locFechamento As Boolean
        Dim locPrefixoSQLAnterior As String = ""
        Dim locPrefixoSQLAcumulado As String = ""
        Dim existeParametroAcumulado As Boolean
        Dim locUltimoDiaMes As DateTime
        Dim glfDadosPatrimoniaisAcumulado As SULibrary.clsContainer

        Dim conversor As New SUControls.Utils.clsContainerToADORecordSet

        Try
            ' The closed-exercise check runs only for month 12, so other months keep locFechamento
            ' False.
            locFechamento = False
            ' The end date is the last day of parAteMes in glbExercicio; it is passed to the
            ' patrimonial, acts and totals loaders.
            locUltimoDiaMes = fugRetornaUltimoDiaMes(CDate("01/" & parAteMes & "/" & glbExercicio))

            If parAteMes = 12 Then
                locFechamento = fugExercicioEncerradoUG(Val(parUG), "")
            End If

            ' Unit 9999 becomes the literal "(9999)". TCE_ES_CalculaResultados tests for that
            ' exact string to skip its unit filter. A group code missing from GrupoUnidadeGestora
            ' falls back to the same literal.
            If parUG = 9999 Then
                locNomeGrupoUG = "(9999)"
            Else
                ' When the group lookup cannot run, Exit Try skips everything else, and the
                ' function returns Nothing because no value was assigned.
                If Not supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.gldOpenSnapshot, glbPlataforma) Then
                    Exit Try
                End If
                If glbSnapShot.EOF = False Then
                    locNomeGrupoUG = glbSnapShot("inGrupoUnidadeGestora").value
                Else
                    locNomeGrupoUG = "(9999)"
                End If
            End If
            ' The list is wrapped in parentheses unless it already contains one, so it can follow
            ' SQL IN directly. For example, "12,15" becomes "(12,15)", while "(12,15)" is kept as
            ' it is.
            locNomeGrupoUG = IIf((InStr(1, locNomeGrupoUG, "(", CompareMethod.Binary)), locNomeGrupoUG, "(" & locNomeGrupoUG & ")")

            '** Pode solicitar o encerramento do exercício ou a execução do acumulado estando no mês 12
            If locFechamento = True Then
                ' The month code passed to the loaders is 14 when the unit's exercise is closed,
                ' 13 for an open month 12, and the month itself otherwise. For example, parAteMes
                ' 12 with fugExercicioEncerradoUG returning False gives 13.
                locMes = 14
            ElseIf parAteMes = 12 Then
                locMes = 13
            Else
                locMes = parAteMes
            End If
            ' The current-year base prefix is glbPrefixoSql followed by "CPE" and the year. The ES
            ' layouts receive it as parBaseAtual.
            locPrefixoSQLAnterior = glbPrefixoSql & "CPE" & glbExercicio

            ' The current balances are loaded before the previous-year check, so a failed check
            ' discards this work through DestroyContainer and returns Nothing.
            glfDadosPatrimoniais = funAnexo14MontaSQL_Patrimonial(locPrefixoSQLAnterior, False, parAteMes, locMes, parUG, True, parConsideraMovimentacaoIntra, False, parAteNivel, fugObterNivelResultado_Patrimonial(), locNomeGrupoUG, locUltimoDiaMes, False, False)

            If funInicializa_AnoAnterior() = False Then
                DestroyContainer()
                Return Nothing
            End If
            ' Every previous-year balance is cleared, so only the accumulated base below can
            ' supply column 2. If that base is absent, every vlSaldoAnterior stays 0.
            glfDadosPatrimoniais.MoveFirst()
            While (glfDadosPatrimoniais.EOF = False)
                glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency = 0
                glfDadosPatrimoniais.MoveNext()
            End While

            '''' 13.03.2023
            Dim existeGrupoAcumulado As Boolean = True
            ' The accumulated prefix drops the last three characters of glbPrefixoSql, appends the
            ' two characters before the last one minus 1, then "_CPE" and the previous year. For
            ' example, "SRV.DB23_" in 2023 gives "SRV.DB" & "22" & "_CPE2022".
            locPrefixoSQLAcumulado = Left(glbPrefixoSql, Len(glbPrefixoSql) - 3) & CStr(Left(Right(glbPrefixoSql, 3), 2) - 1) & "_CPE" & glbExercicio - 1
            existeParametroAcumulado = False
            ' A one-row probe of ParametrosMovimento decides whether the accumulated base is
            ' usable. If the probe fails, existeParametroAcumulado stays False: no merge happens,
            ' and the totals loader and the ES layouts are told there is no previous base.
            If supConsultaSQL("SELECT TOP 1 1 FROM " & locPrefixoSQLAcumulado & ".dbo.ParametrosMovimento", 128, glbDatabaseMvtoODBC, rstCursor) Then
                rstCursor.Close()
                existeParametroAcumulado = True
            End If

            If existeParametroAcumulado Then
                ' For a specific unit, the group must also exist in the accumulated base.
                ' Otherwise existeGrupoAcumulado turns False and the previous-year column stays
                ' zero. A failed query here exits with Nothing.
                If parUG <> 9999 Then
                    '' Verifica se ug informada é um grupo - 10.02.2023
                    If Not supCreateRecordset("SELECT * FROM " & locPrefixoSQLAcumulado & ".dbo.GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & parUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.gldOpenSnapshot, glbPlataforma, rstCursor) Then
                        Exit Try
                    End If

                    existeGrupoAcumulado = Not rstCursor.EOF
                End If

                If existeGrupoAcumulado Then
                    ' This accumulated load always passes True for the intra-movement argument,
                    ' while the current-year load above passes the caller's
                    ' parConsideraMovimentacaoIntra.
                    glfDadosPatrimoniaisAcumulado = funAnexo14MontaSQL_Patrimonial(locPrefixoSQLAcumulado, True, parAteMes, locMes, parUG, True, True, False, parAteNivel, fugObterNivelResultado_Patrimonial(), locNomeGrupoUG, locUltimoDiaMes, False, False)
                    glfDadosPatrimoniaisAcumulado.MoveFirst()

                    glfDadosPatrimoniais.MoveFirst()
                    ' Only levels present in both containers receive a previous-year value. Levels
                    ' found only in the accumulated base are not added here, unlike the merge in
                    ' subGerarAnexo14, which appends them.
                    While (glfDadosPatrimoniaisAcumulado.EOF = False)
                        If glfDadosPatrimoniais.LocateWhere(" cdNivelContabil = '" & glfDadosPatrimoniaisAcumulado.FieldByName("cdNivelContabil").AsString & "'", True) Then
                            glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency = glfDadosPatrimoniaisAcumulado.FieldByName("vlSaldoAnterior").AsCurrency
                        End If
                        glfDadosPatrimoniaisAcumulado.MoveNext()
                    End While
                End If
            End If

            glfDadosPatrimoniais.Name = "Patrimonial_xml"
            glfDadosAtos = funAnexo14MontaSQL_AtosPotenciais(parUG, locMes, locNomeGrupoUG, locUltimoDiaMes)
            glfDadosAtos.Name = "Atos_XML"

            ' The fifth argument tells the totals loader whether an accumulated previous base
            ' exists. It is True whenever the ParametrosMovimento probe succeeded, even if the
            ' unit's group was missing there.
            If existeParametroAcumulado = False Then
                glfDadosTotais = funAnexo14Monta_Totais(parUG, locNomeGrupoUG, locMes, locUltimoDiaMes, False, False, parConsideraMovimentacaoIntra)
            Else
                '** No mês 12 o saldo anterior é a soma dos Saldos Atuais mais o saldo do exercício acumulado
                glfDadosTotais = funAnexo14Monta_Totais(parUG, locNomeGrupoUG, locMes, locUltimoDiaMes, True, False, parConsideraMovimentacaoIntra)
            End If
            glfDadosTotais.Name = "Totais_xml"

            'Chamada de Rotina de criação de container específico para leiaute dos relatóririos
            'do Espírito Santo
            If glbUFPrefeitura = "ES" Then
                If glbExercicio >= 2019 Then
                    TCE_ES_DetalhamentoAnexo14_2019(locPrefixoSQLAnterior, locPrefixoSQLAcumulado, locNomeGrupoUG, existeParametroAcumulado, parConsideraMovimentacaoIntra)
                ElseIf glbExercicio >= 2018 Then
                    TCE_ES_DetalhamentoAnexo14_2018(locPrefixoSQLAnterior, locPrefixoSQLAcumulado, locNomeGrupoUG, existeParametroAcumulado, parConsideraMovimentacaoIntra)
                ElseIf glbExercicio >= 2017 Then
                    TCE_ES_DetalhamentoAnexo14_2017(locPrefixoSQLAnterior, locPrefixoSQLAcumulado, locNomeGrupoUG, existeParametroAcumulado, parConsideraMovimentacaoIntra)
                Else
                    TCE_ES_DetalhamentoAnexo14_2016(locPrefixoSQLAnterior, locPrefixoSQLAcumulado, locNomeGrupoUG, existeParametroAcumulado, parConsideraMovimentacaoIntra)
                End If

            Else
                '*** Cria containers estaticos
                InitContainer()
            End If

            ' Conversion happens before the shared containers are cleared. After this point
            ' nothing in the instance refers to the grid, and the returned recordset is the only
            ' copy the caller gets.
            RecordSetAnexo14 = conversor.Convert(glfContainer, False)

            conversor = Nothing
            glfDadosPatrimoniais = Nothing
            glfDadosPatrimoniaisAcumulado = Nothing
            glfDadosAtos = Nothing
            glfDadosTotais = Nothing

            DestroyContainer()

        Catch objException As Exception
            ' The exception is only reported with Err.Description, and the function returns
            ' Nothing. The shared containers are left as they were at the failure point.
            supSMsgBox(Err.Description, 48)
        End Try

    End Function

    ''' <summary>
    ''' Creates the ES output grid with the same six fields as InitContainer and clears it. Clearing
    ''' is required because subPreencheContainer adds to existing cells, so leftover rows from an
    ''' earlier call would double the values.
    ''' </summary>
    Private Sub TCE_ES_InitContainerRetorno()
        glfContainer = New SULibrary.clsContainer
        glfContainer.AddField("nrLinha", enuContainerDataType.gldFAInteger)
        glfContainer.AddField("nrColuna", enuContainerDataType.gldFAInteger)
        glfContainer.AddField("vlValor", enuContainerDataType.gldFACurrency)
        glfContainer.AddField("dsLinha", enuContainerDataType.gldFAString)
        glfContainer.AddField("vlExercicioAtual", enuContainerDataType.gldFACurrency)
        glfContainer.AddField("vlExercicioAnterior", enuContainerDataType.gldFACurrency)
        glfContainer.DeleteAll()
    End Sub

    ''' <summary>
    ''' Normalises a unit code by parsing it as an invariant integer and printing it back. For
    ''' example, " 0012 " becomes "12". Empty or non-numeric text throws a FormatException.
    ''' </summary>
    Private Function funFormataCdUG(ByVal parCdUG As String) As String
        Return Integer.Parse(Trim(parCdUG), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Writes the SICOM BP file for unit parCdUG up to parAteMes. It fills the shared containers
    ''' through subGerarAnexo14, adds the equity result rows through funCalculaPatrimonioLiquido,
    ''' then writes registers 10, 20, 30, 40, 50, 60, 70 and 71 in that order through the mapping
    ''' from InitContainerBPSICOM. It returns False only when funCalculaPatrimonioLiquido fails.
    ''' parGerouExercicioAnterior tells the caller whether a previous exercise exists.
    ''' </summary>
    Public Function FunGerarCSVAnexo14(ByVal parAteMes As Short, ByVal parNivel As Short, ByVal parCdUG As String, ByVal parCaminho As String, ByVal parArquivoINI As String, ByRef parGerouExercicioAnterior As Boolean) As Boolean

        Dim locArquivoCSVAnexo14 As New clsArquivoCSV
        Dim locArquivoSICOM As New clsMapeamentoArquivoSICOM
        Dim locParametrosmovimento As Short
        Dim locRstCCGU As SULibrary.clsContainer
        Dim locMes As Short
        Dim locExisteExercicio As Boolean
        Dim locCcbas As String
        Dim locCCatu As String
        Dim locValorResultadoExerAnt As Double = 0

        ' Before 2017 every line carries a column marker after the register number ("1;" for
        ' current data, "2;" for previous data), and previous-year lines are written as well. From
        ' 2017 the marker is a single space and only current-year lines are written. For example,
        ' "10;1;…" before 2017 and "10; …" after.
        If glbExercicio < 2017 Then
            locCcbas = "1;"
            locCCatu = "2;"
        Else
            locCcbas = " "
            locCCatu = " "
        End If

        ' The code is normalised before it is used in SQL or in fugExercicioEncerradoUG. A
        ' non-numeric code throws here, before any file is opened.
        parCdUG = funFormataCdUG(parCdUG)

        locExisteExercicio = fugExisteExercicio(glbExercicio - 1)
        locParametrosmovimento = 0

        '** Armazena ate mes , para que possa ser alterado caso seja encerramento
        parGerouExercicioAnterior = locExisteExercicio

        ' The closed-exercise check runs only for month 12. Any nonzero result stored in
        ' locParametrosmovimento selects month code 14 below.
        If Val(parAteMes) = 12 Then
            locParametrosmovimento = fugExercicioEncerradoUG(Val(parCdUG), "")
        End If

        If locParametrosmovimento Then
            locMes = 14
        Else
            If Val(parAteMes) = 12 Then
                locMes = 13
            Else
                locMes = parAteMes
            End If
        End If

        ' locMes is the month code (13 or 14 for December) and parAteMes is the real month.
        ' subGerarAnexo14 uses them differently: the code goes to the balance loaders, and the
        ' real month goes to the surplus queries.
        subGerarAnexo14(locMes, parAteMes, parNivel, parCdUG, locValorResultadoExerAnt)

        ' This must run after subGerarAnexo14, because it appends the 237100 and 237102 rows to
        ' glfDadosPatrimoniais that register 20 reads. A False result stops before the file is
        ' created.
        If Not funCalculaPatrimonioLiquido(parCdUG, parArquivoINI, parAteMes, locValorResultadoExerAnt) Then
            Return False
        End If
        ' The mapping is initialised with a zero text and a number pattern before any field is
        ' registered. InitContainerBPSICOM must follow immediately so that every register is known
        ' before the first funRetornaRegistro call.
        locArquivoSICOM.Inicializar("0,00", "###########0.00")
        InitContainerBPSICOM(locArquivoSICOM)

        Dim locAjustandSaldoAnterior As String
        locArquivoCSVAnexo14.Inicializar(parCaminho, "BP", "")

        ' Register 10 takes vlSaldoAtual from the patrimonial rows with column 0, so the
        ' code-keyed entries of InicializaCamposLayoutRegistro10 are used.
        locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("10;" & locCcbas & "" & locArquivoSICOM.funRetornaRegistro(10, "vlSaldoAtual", glfDadosPatrimoniais, 0))
        ' The current-year register 20 goes through FunAjustarExercicioAnterior, which may add a
        ' previous-exercise adjustment to one of its fields, instead of being written as
        ' funRetornaRegistro returns it.
        locAjustandSaldoAnterior = FunAjustarExercicioAnterior(locArquivoSICOM, parAteMes, parCdUG)
        locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("20;" & locCcbas & "" & locAjustandSaldoAnterior)
        ' Previous-year registers 10 and 20 are written only before 2017 and only when a previous
        ' exercise exists. They read the same patrimonial rows using vlSaldoAnterior.
        If locExisteExercicio And glbExercicio < 2017 Then
            locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("10;" & locCCatu & "" & locArquivoSICOM.funRetornaRegistro(10, "vlSaldoAnterior", glfDadosPatrimoniais, 0))
            locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("20;" & locCCatu & "" & locArquivoSICOM.funRetornaRegistro(20, "vlSaldoAnterior", glfDadosPatrimoniais, 0))
        End If

        ' Registers 30, 40 and 50 read glfDadosTotais with column 1, which selects the *Atual
        ' mapping entries.
        locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("30;" & locCcbas & "" & locArquivoSICOM.funRetornaRegistro(30, "", glfDadosTotais, 1))
        locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("40;" & locCcbas & "" & locArquivoSICOM.funRetornaRegistro(40, "", glfDadosTotais, 1))
        locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("50;" & locCcbas & "" & locArquivoSICOM.funRetornaRegistro(50, "", glfDadosTotais, 1))
        If locExisteExercicio And glbExercicio < 2017 Then
            locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("30;" & locCCatu & "" & locArquivoSICOM.funRetornaRegistro(30, "", glfDadosTotais, 2))
            locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("40;" & locCCatu & "" & locArquivoSICOM.funRetornaRegistro(40, "", glfDadosTotais, 2))
            locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("50;" & locCCatu & "" & locArquivoSICOM.funRetornaRegistro(50, "", glfDadosTotais, 2))
        End If

        ' Register 60 reads the potential-act fields of glfDadosAtos with column 1.
        locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("60;" & locCcbas & "" & locArquivoSICOM.funRetornaRegistro(60, "", glfDadosAtos, 1))
        If locExisteExercicio And glbExercicio < 2017 Then
            locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("60;" & locCCatu & "" & locArquivoSICOM.funRetornaRegistro(60, "", glfDadosAtos, 2))
        End If

        ' Register 70 is one line. Register 71 follows with one line per surplus detail row, so
        ' the number of 71 lines equals the row count of glfDadosSuperavitDeficitFinanceiro.
        locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("70;" & locCcbas & "" & locArquivoSICOM.funRetornaRegistro(70, "", glfDadosTotalSuperavitDeficit, 1))
        glfDadosSuperavitDeficitFinanceiro.MoveFirst()
        While (glfDadosSuperavitDeficitFinanceiro.EOF = False)
            locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("71;" & locCcbas & "" & locArquivoSICOM.funRetornaRegistro(71, "", glfDadosSuperavitDeficitFinanceiro, 1))
            glfDadosSuperavitDeficitFinanceiro.MoveNext()
        End While
        If locExisteExercicio And glbExercicio < 2017 Then
            locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("70;" & locCCatu & "" & locArquivoSICOM.funRetornaRegistro(70, "", glfDadosTotalSuperavitDeficit, 2))
            glfDadosSuperavitDeficitFinanceiro.MoveFirst()
            While (glfDadosSuperavitDeficitFinanceiro.EOF = False)
                locArquivoCSVAnexo14.AdicionarLinhaNoArquivo("71;" & locCCatu & "" & locArquivoSICOM.funRetornaRegistro(71, "", glfDadosSuperavitDeficitFinanceiro, 2))
                glfDadosSuperavitDeficitFinanceiro.MoveNext()
            End While
        End If

        ' Success is reported once every line has been handed to the file object; the individual
        ' write calls are not checked.
        Return True
    End Function

    ''' <summary>
    ''' Adds the two equity result rows that register 20 needs. It takes the current result from the
    ''' Anexo 15 container's "Resultado_DEM_Atu" row and the previous-exercise result from a SQL
    ''' sum. It returns False only when Anexo 15 returns no container. The optional
    ''' parValorResultadoExerAnt argument is not read.
    ''' </summary>
    Private Function funCalculaPatrimonioLiquido(ByVal parcdUG As String, ByVal parArquivoINI As String, parMesAte As Short, Optional ByVal parValorResultadoExerAnt As Double = 0) As Boolean
        ' Option Strict Off lets the string code convert implicitly, so non-numeric text throws
        ' here.
        Dim locUG As Integer = parcdUG
        Dim lei4320anexo15 As New clsLei4320Anexo15
        ' The Anexo 15 object gets its own InitDatabase call with the same INI file before
        ' RetornarContainer is used.
        lei4320anexo15.InitDatabase(parArquivoINI)

        Dim locContainer As clsContainer = lei4320anexo15.RetornarContainer("1", "12", locUG, True, False)
        If locContainer Is Nothing Then
            Return False
        Else
            ' When the Anexo 15 container has no "Resultado_DEM_Atu" row, no 237100 row is
            ' inserted. The 237102 row below is still added.
            If locContainer.Locate("dsConta", "Resultado_DEM_Atu") Then
                ' The current result goes in as a new row with level code and unformatted code
                ' "237100", previous balance 0, and the Anexo 15 vlValor as current balance. The
                ' unformatted code is what the register 20 mapping looks up.
                subInsereLinhasDadosPatrimoniais(6, "237100", 6, 2, 3, "RESULTADO DO EXERCICIO", 0, locContainer.FieldByName("vlValor").AsCurrency, "237100")
            End If

            ' The previous-exercise result is summed with the query from
            ' FunMontarConsultarResultadoExercicioAnterior. supValorSQL receives 0 as its last
            ' argument, and the sum is stored under code "237102" as a current balance.
            Dim locValorResultadoExerAnt As Decimal = SULibrary.supValorSQL(FunMontarConsultarResultadoExercicioAnterior(parMesAte, parcdUG), 512, glbDatabaseMvtoODBC, "VlSaldoAtual", 0)
            subInsereLinhasDadosPatrimoniais(6, "237102", 6, 2, 3, "RESULTADO DO EXERCICIO ANTERIOR", 0, locValorResultadoExerAnt, "237102")

            Return True
        End If
    End Function

    ''' <summary>
    ''' Fills the shared containers for the SICOM file. It loads current balances, merges the
    ''' previous exercise into them (including levels that exist only there), reports the previous
    ''' result level through parValorResultadoExerAnt, and loads acts, totals and both surplus
    ''' containers. Errors are shown as a message and are not raised, so the caller continues with
    ''' whatever was filled.
    ''' </summary>
    Private Sub subGerarAnexo14(ByVal parMes As Short, parAteMes As Short, ByVal parNivel As Short, ByVal parCdUG As String, Optional ByRef parValorResultadoExerAnt As Double = 0)
        Dim locNomeGrupoUG As String = ""
        ' Both dates are fixed to December: of the current year and of the previous year, whatever
        ' parAteMes is. The previous-year check uses the year of the second date.
        Dim locUltimoDiaMes As DateTime = fugRetornaUltimoDiaMes(CDate("01/12/" & glbExercicio))
        Dim locUltimoDiaMesAnterior As DateTime = fugRetornaUltimoDiaMes(CDate("01/12/" & glbExercicio - 1))
        Dim locExisteExercicio As Boolean = fugExisteExercicio(Year(locUltimoDiaMesAnterior))

        Try
            ' If the group query cannot run, Exit Try skips all loading, and the shared containers
            ' keep the values from any earlier call.
            If Not supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parCdUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.gldOpenSnapshot, glbPlataforma) Then
                Exit Try
            End If
            If glbSnapShot.EOF = False Then
                locNomeGrupoUG = glbSnapShot("inGrupoUnidadeGestora").value
            Else
                ' Here an unknown group falls back to the unit code itself in parentheses, for
                ' example "(12)". RecordSetAnexo14 falls back to "(9999)" in the same case.
                locNomeGrupoUG = "(" & parCdUG & ")"
            End If
            locNomeGrupoUG = IIf((InStr(1, locNomeGrupoUG, "(", CompareMethod.Binary)), locNomeGrupoUG, "(" & locNomeGrupoUG & ")")

            '''' Patrimonial Ano Atual Gerencial X PCASP ->
            glfDadosPatrimoniais = funAnexo14MontaSQL_Patrimonial(glbPrefixoSql & "CPE" & glbExercicio, False, parAteMes, parMes, parCdUG, True, True, False, parNivel, fugObterNivelResultado_Patrimonial(), locNomeGrupoUG, locUltimoDiaMes, False, False)
            ' The previous exercise is read only when fugExisteExercicio finds it; otherwise every
            ' vlSaldoAnterior keeps what the current-year loader returned.
            If locExisteExercicio Then
                glfDadosPatrimoniaisAnterior = funAnexo14MontaSQL_Patrimonial(glbSQL, True, parAteMes, parMes, parCdUG, True, True, False, parNivel, fugObterNivelResultado_Patrimonial(), locNomeGrupoUG, locUltimoDiaMesAnterior, False, False)

                '** Adiciona as linhas Faltantes na Leitura do saldo do exercício anterior
                glfDadosPatrimoniaisAnterior.MoveFirst()
                glfDadosPatrimoniais.MoveFirst()
                ' Each previous-year level either overwrites vlSaldoAnterior on the matching
                ' current row or is appended as a new row with current balance 0 and no
                ' unformatted code. For example, level X with previous balance 500 and no current
                ' row becomes a new row with 500 and 0.
                While (glfDadosPatrimoniaisAnterior.EOF = False)
                    If glfDadosPatrimoniais.LocateWhere(" cdNivelContabil = '" & glfDadosPatrimoniaisAnterior.FieldByName("cdNivelContabil").AsString & "'", True) Then
                        glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency = glfDadosPatrimoniaisAnterior.FieldByName("vlSaldoAnterior").AsCurrency
                    Else
                        subInsereLinhasDadosPatrimoniais(glfDadosPatrimoniaisAnterior.FieldByName("Linha").AsString, glfDadosPatrimoniaisAnterior.FieldByName("cdNivelContabil").AsString, glfDadosPatrimoniaisAnterior.FieldByName("nrNivel").AsString, glfDadosPatrimoniaisAnterior.FieldByName("cdNivel1").AsString, glfDadosPatrimoniaisAnterior.FieldByName("cdNivel2").AsString, glfDadosPatrimoniaisAnterior.FieldByName("dsContaContabil").AsString, glfDadosPatrimoniaisAnterior.FieldByName("vlSaldoAnterior").AsCurrency, 0, "")
                    End If
                    glfDadosPatrimoniaisAnterior.MoveNext()

                    ' The current container's cursor goes back to the first row before the next
                    ' search.
                    glfDadosPatrimoniais.MoveFirst()
                End While

                '** Sinaliza o valor
                Dim locNivelResultadoExercicioAnterior As String
                ' The previous result level is built from the account mask: "2.3.7." plus the mask
                ' from its seventh character, with every "#" turned into 0. For example, the mask
                ' "#.#.#.#.#.##" gives "2.3.7.0.0.00".
                locNivelResultadoExercicioAnterior = Replace("2.3.7." & Mid(glbMascaraContabil, 7, Len(glbMascaraContabil)), "#", 0)
                If glfDadosPatrimoniaisAnterior.Locate("cdNivelContabil", locNivelResultadoExercicioAnterior) Then
                    ' The ByRef output receives that level's previous balance only when the level
                    ' is found; otherwise the caller's value is left unchanged.
                    parValorResultadoExerAnt = Convert.ToDouble(glfDadosPatrimoniaisAnterior.FieldByName("vlSaldoAnterior").AsCurrency)
                End If
                glfDadosPatrimoniaisAnterior.MoveFirst()
            End If
            glfDadosPatrimoniais.Name = "Patrimonial"

            '** Alterar a forma de Saldo Anterior - 02/02/2023
            '**      Analisando o Mês 12, se tiver calculo acumulado, passa o parametro locEncerramento = True
            '**  Somando tudo para o saldo anterior daquele período;
            glfDadosAtos = funAnexo14MontaSQL_AtosPotenciais(parCdUG, parMes, locNomeGrupoUG, locUltimoDiaMes)
            glfDadosAtos.Name = "Atos"
            ' The totals loader receives locExisteExercicio as its fifth argument and always True
            ' for intra movement.
            glfDadosTotais = funAnexo14Monta_Totais(parCdUG, locNomeGrupoUG, parMes, locUltimoDiaMes, locExisteExercicio, False, True)
            glfDadosTotais.Name = "Totais"

            ' The surplus detail uses the last day of the real month parAteMes and not the month
            ' code. The total surplus is given the month number itself.
            glfDadosSuperavitDeficitFinanceiro = funAnexo14MontaSQL_SuperavitDeficitFinanceiro(parCdUG, fugRetornaUltimoDiadoMes(parAteMes), 1, locNomeGrupoUG)
            glfDadosSuperavitDeficitFinanceiro.Name = "SuperavitDeficitFinanceiro"
            glfDadosTotalSuperavitDeficit = funAnexo14MontaSQL_TotalSuperavitDeficitFinanceiro(parCdUG, parAteMes, 1, locNomeGrupoUG)
            glfDadosTotalSuperavitDeficit.Name = "TotalSuperavitDeficitFinanceiro"

        Catch ex As Exception
            ' The error is translated and shown, and nothing is rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
        End Try

    End Sub

    ''' <summary>
    ''' Appends one row to glfDadosPatrimoniais with the given level, descriptive fields and both
    ''' balances. The cursor is left on the new row, and no duplicate check is made, so inserting a
    ''' level that already exists creates a second row for it.
    ''' </summary>
    Private Sub subInsereLinhasDadosPatrimoniais(ByVal parLinha As String, ByVal parcdNivelContabil As String, ByVal parnrNivel As String, ByVal parcdNivel1 As String, ByVal parcdNivel2 As String, ByVal pardsContaContabil As String, ByVal parvlSaldoAnterior As Decimal, ByVal parvlSaldoAtual As Decimal, ByVal parcdNivelContabilNaoFormatado As String)

        glfDadosPatrimoniais.Insert()
        glfDadosPatrimoniais.FieldByName("Linha").AsString = parLinha
        glfDadosPatrimoniais.FieldByName("cdNivelContabil").AsString = parcdNivelContabil
        glfDadosPatrimoniais.FieldByName("nrNivel").AsString = parnrNivel
        glfDadosPatrimoniais.FieldByName("cdNivel1").AsString = parcdNivel1
        glfDadosPatrimoniais.FieldByName("cdNivel2").AsString = parcdNivel2
        glfDadosPatrimoniais.FieldByName("dsContaContabil").AsString = pardsContaContabil
        glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency = parvlSaldoAnterior
        glfDadosPatrimoniais.FieldByName("vlSaldoAtual").AsCurrency = parvlSaldoAtual
        ' An empty unformatted code leaves that field untouched. This is how merged previous-year
        ' rows are inserted, while the two result rows get "237100" or "237102".
        If parcdNivelContabilNaoFormatado.Length > 0 Then
            glfDadosPatrimoniais.FieldByName("cdNivelContabilNaoFormatado").AsString = parcdNivelContabilNaoFormatado
        End If
    End Sub

    ''' <summary>
    ''' Produces the balance-sheet report for one unit. It configures the report variables, merges
    ''' current and previous balances, drops rows that are zero in both columns, attaches the
    ''' containers and then shows the report or writes BP_&lt;year&gt;.PDF under parCaminho. It
    ''' returns True only after every step succeeds. A failed signer setup, a failed group query or
    ''' any exception returns False.
    ''' </summary>
    Public Function FunGerarPDFAnexo14(ByVal parAteMes As Short, ByVal parNivel As Short, ByVal parCdUG As String, ByVal parCaminho As String) As Boolean
        Dim locRelatorioDesenvolvimento As clsRelatorioDesenvolvimento
        Dim locDataAte As DateTime
        Dim locDataDe As DateTime
        Dim locSQL As String = ""
        Dim locNomeGrupoUG As String = ""
        Dim locMes As Short
        Dim locParametrosmovimento As Short = 0
        Dim rtsLocalContainerAtuais As New SULibrary.clsContainer
        Dim rtsLocalContainerAnterior As New SULibrary.clsContainer
        Dim rtsLocalContainerAtos As New SULibrary.clsContainer
        Dim rtsLocalContainerTotais As New SULibrary.clsContainer

        ' The result starts as False, so every early exit (Exit Function, Exit Try or Catch)
        ' reports failure.
        FunGerarPDFAnexo14 = False

        '*** Verifica se será realizado o encerramento do exercicio.
        If Val(parAteMes) = 12 Then
            ' The closed-exercise check runs before the Try, using the code as passed in; the code
            ' is normalised only inside the Try.
            locParametrosmovimento = fugExercicioEncerradoUG(Val(parCdUG), "")
        End If

        Try
            ' Normalising inside the Try means a non-numeric code is reported through the error
            ' message, and the function returns False.
            parCdUG = funFormataCdUG(parCdUG)
            locRelatorioDesenvolvimento = fugCreateDevReport(179, "cpre368.mrt", parCdUG, VB6Methods.CDate6("01/01/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & parAteMes & "/" & glbExercicio)), "", enuOrientacao.gldRelPaisagem, False, 0, 0, #12/30/1899#)

            ' Without published signers the function leaves immediately and returns False. locSQL
            ' may already have been changed by this call.
            If Not FugPublicarAssinantesRelatorio(locRelatorioDesenvolvimento, 179, parCdUG, locSQL) Then
                Exit Function
            End If

            locRelatorioDesenvolvimento.ConfiguraVariavel("cdUG", parCdUG)
            ' The unit label pads the code to four digits with the "#0000" pattern. For example,
            ' "12" becomes "0012 - " followed by the unit description.
            locRelatorioDesenvolvimento.ConfiguraVariavel("dsUG", VB6Methods.Format6(parCdUG, "#0000", 0, 0) & " - " & fugBuscaDsUG(Val(parCdUG)))

            If Not supCreateRecordset("SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora where cdGrupoUnidadeGestora = " & parCdUG, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.gldOpenSnapshot, glbPlataforma) Then
                Exit Try
            End If
            If glbSnapShot.EOF = False Then
                locNomeGrupoUG = glbSnapShot("inGrupoUnidadeGestora").value
            Else
                locNomeGrupoUG = "(" & parCdUG & ")"
            End If
            locNomeGrupoUG = IIf((InStr(1, locNomeGrupoUG, "(", CompareMethod.Binary)), locNomeGrupoUG, "(" & locNomeGrupoUG & ")")
            locNomeGrupoUG = IIf((InStr(1, locNomeGrupoUG, "(", CompareMethod.Binary)), locNomeGrupoUG, "(" & locNomeGrupoUG & ")")

            ' inUG receives the parenthesised list, for example "(12)" or a group list such as
            ' "(12,15)".
            locRelatorioDesenvolvimento.ConfiguraVariavel("inUG", locNomeGrupoUG)
            locRelatorioDesenvolvimento.ConfiguraVariavel("dtExercicio", glbExercicio)

            ' The same month-code rule as the other entry points is used: 14 when the exercise is
            ' closed, 13 for an open December, otherwise the month. The chosen code is written to
            ' dtMes as well.
            If locParametrosmovimento Then
                locRelatorioDesenvolvimento.ConfiguraVariavel("dtMes", "14")
                locMes = 14
            ElseIf Val(parAteMes) = 12 Then
                locRelatorioDesenvolvimento.ConfiguraVariavel("dtMes", "13")
                locMes = 13
            Else
                locRelatorioDesenvolvimento.ConfiguraVariavel("dtMes", parAteMes)
                locMes = parAteMes
            End If
            locRelatorioDesenvolvimento.ConfiguraVariavel("chkMilhar", False)
            locRelatorioDesenvolvimento.ConfiguraVariavel("ListaContaSemSaldo", True)
            locRelatorioDesenvolvimento.ConfiguraVariavel("idEncerramento", Val(locParametrosmovimento))
            ' Months other than 1 and 12 get a range label. For example, parAteMes 5 gives
            ' "Janeiro à " followed by fugNomeMes(5), while 1 and 12 give the month name alone.
            locRelatorioDesenvolvimento.ConfiguraVariavel("dsPeriodo", IIf(InInt(parAteMes, "1,12") = False, "Janeiro à ", "") & fugNomeMes(parAteMes))
            locRelatorioDesenvolvimento.ConfiguraVariavel("nrPaginaInicial", 1)
            locRelatorioDesenvolvimento.ConfiguraVariavel("PrefixoPPA", glbPrefixoPPA + "PPA")

            Dim locCdNivelResultado As String = ""
            ' The result-level patterns depend on glbUsaPCASP. The SQL LIKE pattern in
            ' locCdNivelResultado is passed to both patrimonial loads below, so both years use the
            ' same plan.
            If glbUsaPCASP Then
                locRelatorioDesenvolvimento.ConfiguraVariavel("CdNivelResultado", "'2.3.7.%'")
                locCdNivelResultado = "'2.3.7.%'"
                locRelatorioDesenvolvimento.ConfiguraVariavel("CdNivelSuperavits", "'2.3.7.1.1.01.%'")
            Else
                locRelatorioDesenvolvimento.ConfiguraVariavel("CdNivelResultado", "'2.4.3.%'")
                locCdNivelResultado = "'2.4.3.%'"
                locRelatorioDesenvolvimento.ConfiguraVariavel("CdNivelSuperavits", "'2.4.3.1.1.01.%'")
            End If

            locRelatorioDesenvolvimento.ConfiguraVariavel("ConsideraMovIntraOFSS", "1")
            locRelatorioDesenvolvimento.ConfiguraVariavel("ListarExercicioAnterior", "1")
            locRelatorioDesenvolvimento.ConfiguraVariavel("ConsideraMovAnualAnterior", "1")
            locRelatorioDesenvolvimento.ConfiguraVariavel("ListaAtivoPassivo", True)
            locRelatorioDesenvolvimento.ConfiguraVariavel("ListaContaCompensacao", True)

            ' Both loads pass #12/30/1899#, the zero Date value, instead of a month end. The
            ' second load takes its base prefix from the shared glbSQL string.
            rtsLocalContainerAtuais = funAnexo14MontaSQL_Patrimonial(glbPrefixoSql & "CPE" & glbExercicio, False, parAteMes, locMes, parCdUG, True, True, False, parNivel, locCdNivelResultado, locNomeGrupoUG, #12/30/1899#, False, False)
            rtsLocalContainerAnterior = funAnexo14MontaSQL_Patrimonial(glbSQL, True, parAteMes, locMes, parCdUG, True, True, False, parNivel, locCdNivelResultado, locNomeGrupoUG, #12/30/1899#, False, False)

            '** Junta o saldo anterior ao atual e inclui as contas que só têm saldo anterior
            rtsLocalContainerAnterior.MoveFirst()
            rtsLocalContainerAtuais.MoveFirst()
            ' Each previous-year level either sets vlSaldoAnterior on the matching current row or
            ' is appended with its descriptive fields and current balance 0. The cursor is reset
            ' to the first row after each level.
            While (rtsLocalContainerAnterior.EOF = False)
                If rtsLocalContainerAtuais.LocateWhere(" cdNivelContabil = '" & rtsLocalContainerAnterior.FieldByName("cdNivelContabil").AsString & "'", True) Then
                    rtsLocalContainerAtuais.FieldByName("vlSaldoAnterior").AsCurrency = rtsLocalContainerAnterior.FieldByName("vlSaldoAnterior").AsCurrency
                Else
                    rtsLocalContainerAtuais.Insert()
                    rtsLocalContainerAtuais.FieldByName("Linha").AsString = rtsLocalContainerAnterior.FieldByName("Linha").AsString
                    rtsLocalContainerAtuais.FieldByName("cdNivelContabil").AsString = rtsLocalContainerAnterior.FieldByName("cdNivelContabil").AsString
                    rtsLocalContainerAtuais.FieldByName("nrNivel").AsString = rtsLocalContainerAnterior.FieldByName("nrNivel").AsString
                    rtsLocalContainerAtuais.FieldByName("cdNivel1").AsString = rtsLocalContainerAnterior.FieldByName("cdNivel1").AsString
                    rtsLocalContainerAtuais.FieldByName("cdNivel2").AsString = rtsLocalContainerAnterior.FieldByName("cdNivel2").AsString
                    rtsLocalContainerAtuais.FieldByName("dsContaContabil").AsString = rtsLocalContainerAnterior.FieldByName("dsContaContabil").AsString
                    rtsLocalContainerAtuais.FieldByName("vlSaldoAnterior").AsCurrency = rtsLocalContainerAnterior.FieldByName("vlSaldoAnterior").AsCurrency
                    rtsLocalContainerAtuais.FieldByName("vlSaldoAtual").AsCurrency = 0
                End If

                rtsLocalContainerAnterior.MoveNext()
                rtsLocalContainerAtuais.MoveFirst()
            End While

            '*** PCA LOOPING - Deletado o LOOPING, porque depois da Inserção do Saldo Anterior
            '*** em timeout, devido a questão da existencia de duas queries na montagen do Anexo 14
            '*** Depois de verificar que já existe com Saldo Atual, Não existe problema em inserir
            '*** Todos os campos sem Saldo Anterior. - 05/07/2021
            '*** Exclui as contas que não tem saldo anterior nem atual.
            rtsLocalContainerAtuais.MoveFirst()
            ' Rows that are zero in both columns are removed. MoveNext runs only when a row is
            ' kept, so after a Delete the loop tests the row the cursor then points at. The Count
            ' check ends the loop once the container is empty.
            While (rtsLocalContainerAtuais.EOF = False)
                If rtsLocalContainerAtuais.FieldByName("vlSaldoAnterior").AsCurrency = 0 And rtsLocalContainerAtuais.FieldByName("vlSaldoAtual").AsCurrency = 0 Then
                    rtsLocalContainerAtuais.Delete()
                    If rtsLocalContainerAtuais.Count = 0 Then
                        Exit While
                    End If
                Else
                    rtsLocalContainerAtuais.MoveNext()
                End If
            End While

            rtsLocalContainerAtuais.Name = "Patrimonial_xml"
            ' The containers are attached under keys ("Connection_xml", "AtosPontencias",
            ' "Totais_xml") that differ from their Name values. The report template refers to them
            ' by these keys.
            locRelatorioDesenvolvimento.AdicionaContainer("Connection_xml", rtsLocalContainerAtuais)
            rtsLocalContainerAtos = funAnexo14MontaSQL_AtosPotenciais(parCdUG, locMes, locNomeGrupoUG, #12/30/1899#)
            rtsLocalContainerAtos.Name = "Atos_XML"
            locRelatorioDesenvolvimento.AdicionaContainer("AtosPontencias", rtsLocalContainerAtos)
            rtsLocalContainerTotais = funAnexo14Monta_Totais(parCdUG, locNomeGrupoUG, locMes, #12/30/1899#, False, False, False)
            rtsLocalContainerTotais.Name = "Totais_xml"
            locRelatorioDesenvolvimento.AdicionaContainer("Totais_xml", rtsLocalContainerTotais)

            locDataDe = VB6Methods.CDate6("01/01/" & glbExercicio)
            locDataAte = fugRetornaUltimoDiaMes(CDate("01/" & parAteMes & "/" & glbExercicio))
            ' fugPublicaTB extends locSQL for the period from January 1 to the end of parAteMes,
            ' and the result becomes the report's Parametros.
            locSQL = fugPublicaTB(locSQL, glbExercicio, 4, 6, 13, locDataDe, locDataAte, parCdUG)

            locRelatorioDesenvolvimento.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

            locRelatorioDesenvolvimento.Parametros = locSQL
            ' An empty path shows the report. Otherwise the PDF is written as BP_ plus the year,
            ' for example "C:\saida\BP_2023.PDF" for parCaminho "C:\saida".
            If parCaminho = "" Then
                locRelatorioDesenvolvimento.MostraRelatorio()
            Else
                locRelatorioDesenvolvimento.GeraRelatorio(parCaminho & "\BP_" & CStr(glbExercicio) & ".PDF", "PDF")
            End If

            ' The containers are emptied only after the report has been shown or written.
            rtsLocalContainerAtuais.DeleteAll()
            rtsLocalContainerAtos.DeleteAll()
            rtsLocalContainerTotais.DeleteAll()
            rtsLocalContainerAtuais = Nothing
            rtsLocalContainerAtos = Nothing
            rtsLocalContainerTotais = Nothing

            FunGerarPDFAnexo14 = True
        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, False), 16)
        End Try
    End Function

    ''' <summary>
    ''' Espírito Santo layout from 2019. It walks the static level list and fills glfContainer per
    ''' row and column, summing patrimonial values where the level is loaded and running a SQL sum
    ''' where it is not. It then adds the asset and liability totals, drops zero cells and appends
    ''' one pair of rows per destination group from row 131. Last it adds the fixed
    ''' financial/permanent and potential-act rows. Rows are numbered for the 2019 static list and
    ''' must match it.
    ''' </summary>
    Private Sub TCE_ES_DetalhamentoAnexo14_2019(ByVal parBaseAtual As String, ByVal parBaseAnterior As String, ByVal parGrupoUG As String, ByVal parExisteBaseAnterior As Boolean, ByVal parConsideraIntra As Boolean)

        Dim ldblValorCelula As Decimal
        Dim locCampoNaContainer As String

        '** Preenchimento do Estático plano de Contas
        Dim locDataAte As DateTime
        Dim locCsItensPlanoConta As New SULibrary.clsContainer
        Dim locTamanhoCodigoNivel As Short
        Dim locNivelLinhaXML As String = ""

        Dim locNomeDoContainer As String
        Dim dblResultadosAtuais, dblResultadosAnteriores, dblSaldoPatr_Atual, dblSaldoPatr_Ant As Decimal
        Dim ttlAtivoFinAtu, ttlAtivoFinAnt, ttlPassivoFinAtu, ttlPassivoFinAnt, ttlAtivoOpeAtu, ttlAtivoOpeAnt, ttlPassivoOpeAtu, ttlPassivoOpeAnt, ttlAtivoTotAtu, ttlAtivoTotAnt, ttlPassivoTotAtu, ttlPassivoTotAnt, ttlSaldoPatrAtu, ttlSaldoPatrAtAnt As Decimal

        Dim ttlAtivo, ttlAtivoAnt, ttlPassivo, ttlPassivoAnt, ttlSaldoPatr, ttlSaldoPatrAnt As Double

        Dim ttlGradeAto As String
        Dim ttlAtosPotenciaisAtivos As String
        Dim ttlAtosPotenciaisPassivos As String

        Dim locLinhasDestinacao As Short
        Dim glfGruposDestinacao As SULibrary.clsContainer
        Dim locPossuiDestinacao As Boolean
        Dim locAtosPotenciaisAtivosAnteriores, locAtosPotenciaisPassivosAnteriores, locAtosPotenciaisAtivosAtuais, locAtosPotenciaisPassivosAtuais As Double

        Const locLinhaBase As Integer = 130

        '-- Inicio - Container -----------------------------------------------------------------------------------------------------------------------------------------------
        TCE_ES_InitContainerRetorno()

        Dim locNivelSuperavitFinanceiro As String = ""
        ' The account mask is taken as of January 1 of the exercise. Its digit count (dots
        ' removed) sets how far each list code is padded.
        locDataAte = VB6Methods.CDate6("01/01/" & glbExercicio)
        locNivelSuperavitFinanceiro = fugRetornaMascaraContaContabil(locDataAte)
        locTamanhoCodigoNivel = Len(Replace(locNivelSuperavitFinanceiro, ".", ""))

        ' The list gives each level code its target row. Several codes may share a row, and the
        ' values of those codes then accumulate in the same cell.
        subPreencheListaNiveis_2019(locCsItensPlanoConta)
        locCsItensPlanoConta.MoveFirst()
        While Not locCsItensPlanoConta.EOF
            ' Each list code is turned into a full masked level. Dots are removed, zeros are added
            ' up to the mask's digit count, and the mask is applied. For example, with a 12-digit
            ' mask "1.1.2" becomes "112000000000" before masking.
            locNivelLinhaXML = Replace(locCsItensPlanoConta.FieldByName("idNivel").AsString, ".", "")
            locNivelLinhaXML = locNivelLinhaXML & String$(locTamanhoCodigoNivel - Len(locNivelLinhaXML), "0")
            locNivelLinhaXML = supEditaMascara(locNivelLinhaXML, locNivelSuperavitFinanceiro)

            ' A level found in the loaded balances is copied from there, unless it belongs to
            ' 2.3.7 (result accounts), which always goes to the SQL branch so its sign can be
            ' flipped.
            If glfDadosPatrimoniais.Locate("cdNivelContabil", locNivelLinhaXML) And InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) = 0 Then
                '** Quando a conta de saldo Patrimonial não é o De Result. Ex de dez,de exerc anteriores caí neste looping
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 1, glfDadosPatrimoniais.FieldByName("vlSaldoAtual").AsCurrency, glfDadosPatrimoniais.FieldByName("dsContaContabil").AsString, glfDadosPatrimoniais.FieldByName("vlSaldoAtual").AsCurrency, 0)
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 2, glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency, glfDadosPatrimoniais.FieldByName("dsContaContabil").AsString, 0, glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency)

                ' The copied balance row is deleted, so a later list entry with the same level no
                ' longer finds it and falls to the SQL branch instead.
                glfDadosPatrimoniais.Delete()
            Else
                ' Levels not in the loaded balances are summed straight from the current base.
                ' Result levels (2.3.7) are negated. For example, a sum of -1500 is written to
                ' column 1 as 1500.
                dblSaldoPatr_Atual = TCE_ES_CalculaResultados(parBaseAtual, parGrupoUG, parConsideraIntra, locNivelLinhaXML)
                If InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) <> 0 Then
                    dblSaldoPatr_Atual = dblSaldoPatr_Atual * -1
                End If
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 1, dblSaldoPatr_Atual, locCsItensPlanoConta.FieldByName("dsContaContabil").AsString, dblSaldoPatr_Atual, 0)

                ' The previous-year cell is filled from the accumulated base only when it exists.
                ' Otherwise column 2 gets no value on this path.
                If parExisteBaseAnterior Then
                    dblSaldoPatr_Ant = TCE_ES_CalculaResultados(parBaseAnterior, parGrupoUG, parConsideraIntra, locNivelLinhaXML)
                    If InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) <> 0 Then
                        dblSaldoPatr_Ant = dblSaldoPatr_Ant * -1
                    End If

                    subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 2, dblSaldoPatr_Ant, locCsItensPlanoConta.FieldByName("dsContaContabil").AsString, 0, dblSaldoPatr_Ant)
                End If
            End If

            locCsItensPlanoConta.MoveNext()
        End While

        ' SaveIndex and LoadIndex surround each total update because subPreencheContainer moves
        ' the cursor to the target cell or to a new row. Restoring the position lets MoveNext
        ' continue from the row being summed.
        glfContainer.MoveFirst()
        While Not glfContainer.EOF
            glfContainer.SaveIndex()

            ' acumulando os valores dos Totais DE Ativos
            If glfContainer.FieldByName("nrLinha").AsInteger = 1 Or glfContainer.FieldByName("nrLinha").AsInteger = 16 Then
                ' Rows 1 and 16 are added into row 61, keeping each column separate. For example,
                ' row 1 column 1 = 800 and row 16 column 1 = 200 give row 61 column 1 = 1000.
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(61, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO ATIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(61, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO ATIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            ' Rows 70 and 87 are added into row 106.
            If glfContainer.FieldByName("nrLinha").AsInteger = 70 Or glfContainer.FieldByName("nrLinha").AsInteger = 87 Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(106, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(106, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            ' And binds tighter than Or, so this matches rows 107 through 113 plus row 118, which
            ' are summed into row 119.
            If glfContainer.FieldByName("nrLinha").AsInteger >= 107 And glfContainer.FieldByName("nrLinha").AsInteger <= 113 Or glfContainer.FieldByName("nrLinha").AsInteger = 118 Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(119, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(119, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            ' Row 120 adds up every row that went into 106 and into 119, but not those totals
            ' themselves, so each amount is counted once.
            If glfContainer.FieldByName("nrLinha").AsInteger = 70 Or glfContainer.FieldByName("nrLinha").AsInteger = 87 Or
               (glfContainer.FieldByName("nrLinha").AsInteger >= 107 And glfContainer.FieldByName("nrLinha").AsInteger <= 113 Or glfContainer.FieldByName("nrLinha").AsInteger = 118) Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(120, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(120, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If
            glfContainer.MoveNext()
        End While

        '* preenchimento da linha do container com vlValor = 0
        '-- PÓS TRATAMENTOS -------------------------------------------------------------------------------------------------------------------------------------------------
        While glfContainer.Locate("vlValor", 0)
            ' Every cell whose vlValor is exactly 0 is removed. This runs before the fixed rows
            ' and destination rows are added, so those are kept even when they are zero.
            glfContainer.Delete()
        End While
        ''--Campos Deduções
        Dim locContainerAtivoPassivo As New SULibrary.clsContainer
        ' The destination container starts empty, with these twelve fields.
        ' subGeraGruposDestinacaoPlanoContas fills it, and the loop below reads only Texto,
        ' ValorAtual, ValorAnterior, idOrdenacao and idGrupoDestinacao.
        locContainerAtivoPassivo.DeleteAll()
        locContainerAtivoPassivo.DeleteFields()
        locContainerAtivoPassivo.AddField("CdGrupo", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("CdSubGrupo", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("TipoLinha", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("Texto", SULibrary.enuContainerDataType.gldFAString)
        locContainerAtivoPassivo.AddField("ValorAtual", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("ValorAnterior", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("cdCategoriaFuncao", SULibrary.enuContainerDataType.gldFASTring)
        locContainerAtivoPassivo.AddField("idGrupoDestinacao", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("idOutrasDestinacao", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("VlQDDeducaoAtual", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("VlQDDeducaoAnt", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("idOrdenacao", SULibrary.enuContainerDataType.gldFAInteger)

        '*** Contruindo o container de Destinação das contas Contabeis
        Call subGeraGruposDestinacaoPlanoContas(locContainerAtivoPassivo, VB6Methods.CDate6("31/12/" & glbExercicio), parGrupoUG, parBaseAtual, parBaseAnterior, parExisteBaseAnterior, enumCdRelatoriosLei4320.Anexo14)

        ' Destination rows are numbered from 131, one number per group in idOrdenacao,
        ' idGrupoDestinacao order. For example, the third group gets row 133.
        Dim locLinhaDestinação As Short = 130
        locContainerAtivoPassivo.OrderBy("idOrdenacao,idGrupoDestinacao")
        locContainerAtivoPassivo.MoveFirst()
        While Not locContainerAtivoPassivo.EOF
            locLinhaDestinação = locLinhaDestinação + 1
            '** Valores da primeira coluna
            glfContainer.Insert()
            ' Each group produces two cells on the same row: column 1 with the current value and
            ' column 2 with the previous value. Each cell fills only its own exercise field.
            glfContainer.FieldByName("nrLinha").AsInteger = locLinhaDestinação
            glfContainer.FieldByName("nrColuna").AsInteger = 1
            glfContainer.FieldByName("vlValor").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAtual").AsCurrency
            glfContainer.FieldByName("dsLinha").AsString = locContainerAtivoPassivo.FieldByName("Texto").AsString
            glfContainer.FieldByName("vlExercicioAtual").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAtual").AsCurrency
            glfContainer.FieldByName("vlExercicioAnterior").AsCurrency = 0

            '** Valores da 2ª coluna
            glfContainer.Insert()
            glfContainer.FieldByName("nrLinha").AsInteger = locLinhaDestinação
            glfContainer.FieldByName("nrColuna").AsInteger = 2
            glfContainer.FieldByName("vlValor").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAnterior").AsCurrency
            glfContainer.FieldByName("dsLinha").AsString = locContainerAtivoPassivo.FieldByName("Texto").AsString
            glfContainer.FieldByName("vlExercicioAtual").AsCurrency = 0
            glfContainer.FieldByName("vlExercicioAnterior").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAnterior").AsCurrency

            locContainerAtivoPassivo.MoveNext()
        End While
        ' The grid is reordered by row and column after the destination rows are added. The fixed
        ' rows written afterwards go through subPreencheContainer.
        glfContainer.OrderBy("nrLinha,nrColuna")
        ''--Preenchimento das informações de Ativo e Passivo

        Dim ativoFin As String = "ATIVO FINANCEIRO"
        Dim passivoFin As String = "PASSIVO FINANCEIRO"
        Dim ativoPerm As String = "ATIVO PERMANENTE"
        Dim passivoPerm As String = "PASSIVO PERMANENTE"
        Dim totalAtIorII As String = "TOTAL DO ATIVO (I)"
        Dim totalAtIorIII As String = "TOTAL DO ATIVO (II)"
        Dim totalSaldoPatrimonial As String = "SALDO PATRIMONIAL (I-II)"

        Dim obrigacoesContratuais As String = "Obrigações Contratuais"
        Dim outrosAtosPotenciaisAtivos As String = "Outros Atos Potenciais Ativos"
        Dim outrosAtosPotenciaisPassivos As String = "Outros Atos Potenciais Passivos"

        '** Obtendo valores
        ttlAtivoFinAtu = glfDadosTotais.FieldByName("vlAtivoFinAtual").AsCurrency
        ' These totals are read from glfDadosTotais wherever its cursor currently stands; no
        ' MoveFirst is done here.
        ttlAtivoFinAnt = glfDadosTotais.FieldByName("vlAtivoFinAnterior").AsCurrency
        ttlPassivoFinAtu = glfDadosTotais.FieldByName("vlPassivoFinAtual").AsCurrency
        ttlPassivoFinAnt = glfDadosTotais.FieldByName("vlPassivoFinAnterior").AsCurrency
        ttlAtivoOpeAtu = glfDadosTotais.FieldByName("vlAtivoPermAtual").AsCurrency
        ttlAtivoOpeAnt = glfDadosTotais.FieldByName("vlAtivoPermAnterior").AsCurrency
        ttlPassivoOpeAtu = glfDadosTotais.FieldByName("vlPassivoPermAtual").AsCurrency
        ttlPassivoOpeAnt = glfDadosTotais.FieldByName("vlPassivoPermAnterior").AsCurrency
        ' Each total is the financial part plus the permanent part, and the patrimonial balance is
        ' assets minus liabilities. For example, assets 1000 + 500 = 1500 and liabilities 300 +
        ' 200 = 500 give a balance of 1000.
        ttlAtivoTotAtu = ttlAtivoFinAtu + ttlAtivoOpeAtu
        ttlAtivoTotAnt = ttlAtivoFinAnt + ttlAtivoOpeAnt
        ttlPassivoTotAtu = ttlPassivoFinAtu + ttlPassivoOpeAtu
        ttlPassivoTotAnt = ttlPassivoFinAnt + ttlPassivoOpeAnt
        ttlSaldoPatrAtu = ttlAtivoTotAtu - ttlPassivoTotAtu
        ttlSaldoPatrAtAnt = ttlAtivoTotAnt - ttlPassivoTotAnt

        ''inserindo valores Funções
        subPreencheContainer(62, 1, Math.Abs(ttlAtivoFinAtu), ativoFin, 0, 0)
        ' The component rows show absolute values, while the totals use the signed values. For
        ' example, a financial asset of -100 shows as 100, but -100 still enters the row 64 total.
        subPreencheContainer(62, 2, Math.Abs(ttlAtivoFinAnt), ativoFin, 0, 0)

        subPreencheContainer(63, 1, Math.Abs(ttlAtivoOpeAtu), ativoPerm, 0, 0)
        subPreencheContainer(63, 2, Math.Abs(ttlAtivoOpeAnt), ativoPerm, 0, 0)

        ' Rows 64, 123 and 124 take the signed totals and the balance computed above.
        subPreencheContainer(64, 1, ttlAtivoTotAtu, totalAtIorII, 0, 0)
        subPreencheContainer(64, 2, ttlAtivoTotAnt, totalAtIorII, 0, 0)

        subPreencheContainer(121, 1, Math.Abs(ttlPassivoFinAtu), passivoFin, 0, 0)
        subPreencheContainer(121, 2, Math.Abs(ttlPassivoFinAnt), passivoFin, 0, 0)

        subPreencheContainer(122, 1, Math.Abs(ttlPassivoOpeAtu), passivoPerm, 0, 0)
        subPreencheContainer(122, 2, Math.Abs(ttlPassivoOpeAnt), passivoPerm, 0, 0)

        subPreencheContainer(123, 1, ttlPassivoTotAtu, totalAtIorIII, 0, 0)
        subPreencheContainer(123, 2, ttlPassivoTotAnt, totalAtIorIII, 0, 0)

        subPreencheContainer(124, 1, ttlSaldoPatrAtu, totalSaldoPatrimonial, 0, 0)
        subPreencheContainer(124, 2, ttlSaldoPatrAtAnt, totalSaldoPatrimonial, 0, 0)

        'inserindo valores Atos Potenciais
        ttlGradeAto = "Atos Potenciais Ativos"
        ' These labels are only the dsLinha texts of the fixed rows. ttlAtosPotenciaisAtivos holds
        ' the text shown on the liability total at row 125.
        ttlAtosPotenciaisAtivos = "Atos Potenciais Passivos"
        Dim GarantiaContraga As String = "Garantias e Contragarantias Recebidas"
        Dim GarantiaContraga1 As String = "Garantias e Contragarantias Concedidas"
        Dim DireitoConveni As String = "Direitos Conveniados e Outros Instrumentos Congêneres"
        Dim DireitoConveni1 As String = "Obrigações Conveniadas e Outros Instrumentos Congêneres"
        Dim Direitocontra As String = "Direitos Contratuais"

        ' Asset acts sum the four 811x fields and liability acts sum the four 812x fields. For
        ' example, 100, 0, 50 and 25 give 175 for row 65 column 1.
        locAtosPotenciaisAtivosAtuais = glfDadosAtos.FieldByName("vlSaldoAtual_8111").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8112").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8113").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8119").AsCurrency
        locAtosPotenciaisAtivosAnteriores = glfDadosAtos.FieldByName("vlSaldoAnterior_8111").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8112").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8113").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8119").AsCurrency
        locAtosPotenciaisPassivosAtuais = glfDadosAtos.FieldByName("vlSaldoAtual_8121").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8122").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8123").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8129").AsCurrency
        locAtosPotenciaisPassivosAnteriores = glfDadosAtos.FieldByName("vlSaldoAnterior_8121").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8122").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8123").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8129").AsCurrency

        'totais de Atos Potenciais Ativos atual e anterior
        subPreencheContainer(65, 1, locAtosPotenciaisAtivosAtuais, ttlGradeAto, 0, 0)
        ' Rows 66 to 69 show the asset act fields one by one, and rows 126 to 129 the liability
        ' ones, each with its current value in column 1 and previous value in column 2.
        subPreencheContainer(65, 2, locAtosPotenciaisAtivosAnteriores, ttlGradeAto, 0, 0)

        'Garantias e contragarantias recebidas atual e anterior
        subPreencheContainer(66, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8111").AsCurrency, GarantiaContraga, 0, 0)
        subPreencheContainer(66, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8111").AsCurrency, GarantiaContraga, 0, 0)

        'Direitos Conveniados atual e anterior
        subPreencheContainer(67, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8112").AsCurrency, DireitoConveni, 0, 0)
        subPreencheContainer(67, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8112").AsCurrency, DireitoConveni, 0, 0)

        'Direitos Contratuais atual e anterior
        subPreencheContainer(68, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8113").AsCurrency, Direitocontra, 0, 0)
        subPreencheContainer(68, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8113").AsCurrency, Direitocontra, 0, 0)

        'Outros Atos Pontencias Ativos atual e anterior
        subPreencheContainer(69, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8119").AsCurrency, outrosAtosPotenciaisAtivos, 0, 0)
        subPreencheContainer(69, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8119").AsCurrency, outrosAtosPotenciaisAtivos, 0, 0)

        'Totais de Atos Potenciais Passivos atual e anterior
        subPreencheContainer(125, 1, locAtosPotenciaisPassivosAtuais, ttlAtosPotenciaisAtivos, 0, 0)
        subPreencheContainer(125, 2, locAtosPotenciaisPassivosAnteriores, ttlAtosPotenciaisAtivos, 0, 0)

        'Garantias e contragarantias Concedidas atual e anterior
        subPreencheContainer(126, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8121").AsCurrency, GarantiaContraga1, 0, 0)
        subPreencheContainer(126, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8121").AsCurrency, GarantiaContraga1, 0, 0)

        'Obrigações Conveniadas atual e anterior
        subPreencheContainer(127, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8122").AsCurrency, DireitoConveni1, 0, 0)
        subPreencheContainer(127, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8122").AsCurrency, DireitoConveni1, 0, 0)

        'Obrigações Contratuais atual e anterior
        subPreencheContainer(128, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8123").AsCurrency, obrigacoesContratuais, 0, 0)
        subPreencheContainer(128, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8123").AsCurrency, obrigacoesContratuais, 0, 0)

        'Outros Atos Potenciais Passivos atual e anterior
        subPreencheContainer(129, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8129").AsCurrency, outrosAtosPotenciaisPassivos, 0, 0)
        subPreencheContainer(129, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8129").AsCurrency, outrosAtosPotenciaisPassivos, 0, 0)
    End Sub

    ''' <summary>
    ''' Espírito Santo layout for 2018. It follows the 2019 routine step by step, but every fixed
    ''' row sits one number lower (total asset 60, liability totals 105, 118 and 119, fixed rows 61
    ''' to 68 and 120 to 128) to match the 2018 level list.
    ''' </summary>
    Private Sub TCE_ES_DetalhamentoAnexo14_2018(ByVal parBaseAtual As String, ByVal parBaseAnterior As String, ByVal parGrupoUG As String, ByVal parExisteBaseAnterior As Boolean, ByVal parConsideraIntra As Boolean)

        Dim ldblValorCelula As Decimal
        Dim locCampoNaContainer As String

        '** Preenchimento do Estático plano de Contas
        Dim locDataAte As DateTime
        Dim locCsItensPlanoConta As New SULibrary.clsContainer
        Dim locTamanhoCodigoNivel As Short
        Dim locNivelLinhaXML As String = ""

        Dim locNomeDoContainer As String
        Dim dblResultadosAtuais, dblResultadosAnteriores, dblSaldoPatr_Atual, dblSaldoPatr_Ant As Decimal
        Dim ttlAtivoFinAtu, ttlAtivoFinAnt, ttlPassivoFinAtu, ttlPassivoFinAnt, ttlAtivoOpeAtu, ttlAtivoOpeAnt, ttlPassivoOpeAtu, ttlPassivoOpeAnt, ttlAtivoTotAtu, ttlAtivoTotAnt, ttlPassivoTotAtu, ttlPassivoTotAnt, ttlSaldoPatrAtu, ttlSaldoPatrAtAnt As Decimal

        Dim ttlAtivo, ttlAtivoAnt, ttlPassivo, ttlPassivoAnt, ttlSaldoPatr, ttlSaldoPatrAnt As Double

        Dim ttlGradeAto As String
        Dim ttlAtosPotenciaisAtivos As String
        Dim ttlAtosPotenciaisPassivos As String

        Dim locLinhasDestinacao As Short
        Dim glfGruposDestinacao As SULibrary.clsContainer
        Dim locPossuiDestinacao As Boolean
        Dim locAtosPotenciaisAtivosAnteriores, locAtosPotenciaisPassivosAnteriores, locAtosPotenciaisAtivosAtuais, locAtosPotenciaisPassivosAtuais As Double

        Const locLinhaBase As Integer = 130

        '-- Inicio - Container -----------------------------------------------------------------------------------------------------------------------------------------------
        TCE_ES_InitContainerRetorno()

        Dim locNivelSuperavitFinanceiro As String = ""
        locDataAte = VB6Methods.CDate6("01/01/" & glbExercicio)
        locNivelSuperavitFinanceiro = fugRetornaMascaraContaContabil(locDataAte)
        locTamanhoCodigoNivel = Len(Replace(locNivelSuperavitFinanceiro, ".", ""))
        ' The 2019 list is chosen when the exercise is 2019 or later; otherwise the 2018 list,
        ' whose row numbers match the totals used below.
        If (glbExercicio >= 2019) Then
            subPreencheListaNiveis_2019(locCsItensPlanoConta)
        Else
            subPreencheListaNiveis_2018(locCsItensPlanoConta)
        End If
        locCsItensPlanoConta.MoveFirst()
        While Not locCsItensPlanoConta.EOF
            locNivelLinhaXML = Replace(locCsItensPlanoConta.FieldByName("idNivel").AsString, ".", "")
            locNivelLinhaXML = locNivelLinhaXML & String$(locTamanhoCodigoNivel - Len(locNivelLinhaXML), "0")
            locNivelLinhaXML = supEditaMascara(locNivelLinhaXML, locNivelSuperavitFinanceiro)

            If glfDadosPatrimoniais.Locate("cdNivelContabil", locNivelLinhaXML) And InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) = 0 Then
                '** Quando a conta de saldo Patrimonial não é o De Result. Ex de dez,de exerc anteriores caí neste looping
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 1, glfDadosPatrimoniais.FieldByName("vlSaldoAtual").AsCurrency, glfDadosPatrimoniais.FieldByName("dsContaContabil").AsString, glfDadosPatrimoniais.FieldByName("vlSaldoAtual").AsCurrency, 0)
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 2, glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency, glfDadosPatrimoniais.FieldByName("dsContaContabil").AsString, 0, glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency)

                glfDadosPatrimoniais.Delete()
            Else
                dblSaldoPatr_Atual = TCE_ES_CalculaResultados(parBaseAtual, parGrupoUG, parConsideraIntra, locNivelLinhaXML)
                If InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) <> 0 Then
                    dblSaldoPatr_Atual = dblSaldoPatr_Atual * -1
                End If
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 1, dblSaldoPatr_Atual, locCsItensPlanoConta.FieldByName("dsContaContabil").AsString, dblSaldoPatr_Atual, 0)

                If parExisteBaseAnterior Then
                    dblSaldoPatr_Ant = TCE_ES_CalculaResultados(parBaseAnterior, parGrupoUG, parConsideraIntra, locNivelLinhaXML)
                    If InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) <> 0 Then
                        dblSaldoPatr_Ant = dblSaldoPatr_Ant * -1
                    End If

                    subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 2, dblSaldoPatr_Ant, locCsItensPlanoConta.FieldByName("dsContaContabil").AsString, 0, dblSaldoPatr_Ant)
                End If
            End If

            locCsItensPlanoConta.MoveNext()
        End While

        glfContainer.MoveFirst()
        While Not glfContainer.EOF
            glfContainer.SaveIndex()

            ' acumulando os valores dos Totais DE Ativos
            If glfContainer.FieldByName("nrLinha").AsInteger = 1 Or glfContainer.FieldByName("nrLinha").AsInteger = 16 Then
                ' Rows 1 and 16 are summed into row 60 here. In 2019 that total is row 61.
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(60, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO ATIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(60, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO ATIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            ' Liability groups 69 and 86 are summed into row 105, and rows 106 to 112 plus 117
            ' into row 118. Row 119 sums every one of those rows, as in the 2019 layout.
            If glfContainer.FieldByName("nrLinha").AsInteger = 69 Or glfContainer.FieldByName("nrLinha").AsInteger = 86 Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(105, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(105, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            If glfContainer.FieldByName("nrLinha").AsInteger >= 106 And glfContainer.FieldByName("nrLinha").AsInteger <= 112 Or glfContainer.FieldByName("nrLinha").AsInteger = 117 Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(118, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(118, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            If glfContainer.FieldByName("nrLinha").AsInteger = 69 Or glfContainer.FieldByName("nrLinha").AsInteger = 86 Or
               (glfContainer.FieldByName("nrLinha").AsInteger >= 106 And glfContainer.FieldByName("nrLinha").AsInteger <= 112 Or glfContainer.FieldByName("nrLinha").AsInteger = 117) Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(119, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(119, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If
            glfContainer.MoveNext()
        End While

        '* preenchimento da linha do container com vlValor = 0
        '-- PÓS TRATAMENTOS -------------------------------------------------------------------------------------------------------------------------------------------------
        While glfContainer.Locate("vlValor", 0)
            glfContainer.Delete()
        End While
        ''--Campos Deduções
        Dim locContainerAtivoPassivo As New SULibrary.clsContainer
        locContainerAtivoPassivo.DeleteAll()
        locContainerAtivoPassivo.DeleteFields()
        locContainerAtivoPassivo.AddField("CdGrupo", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("CdSubGrupo", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("TipoLinha", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("Texto", SULibrary.enuContainerDataType.gldFAString)
        locContainerAtivoPassivo.AddField("ValorAtual", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("ValorAnterior", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("cdCategoriaFuncao", SULibrary.enuContainerDataType.gldFASTring)
        locContainerAtivoPassivo.AddField("idGrupoDestinacao", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("idOutrasDestinacao", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("VlQDDeducaoAtual", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("VlQDDeducaoAnt", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("idOrdenacao", SULibrary.enuContainerDataType.gldFAInteger)

        '*** Contruindo o container de Destinação das contas Contabeis
        Call subGeraGruposDestinacaoPlanoContas(locContainerAtivoPassivo, VB6Methods.CDate6("31/12/" & glbExercicio), parGrupoUG, parBaseAtual, parBaseAnterior, parExisteBaseAnterior, enumCdRelatoriosLei4320.Anexo14)

        Dim locLinhaDestinação As Short = 130
        locContainerAtivoPassivo.OrderBy("idOrdenacao,idGrupoDestinacao")
        locContainerAtivoPassivo.MoveFirst()
        While Not locContainerAtivoPassivo.EOF
            locLinhaDestinação = locLinhaDestinação + 1
            '** Valores da primeira coluna
            glfContainer.Insert()
            glfContainer.FieldByName("nrLinha").AsInteger = locLinhaDestinação
            glfContainer.FieldByName("nrColuna").AsInteger = 1
            glfContainer.FieldByName("vlValor").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAtual").AsCurrency
            glfContainer.FieldByName("dsLinha").AsString = locContainerAtivoPassivo.FieldByName("Texto").AsString
            glfContainer.FieldByName("vlExercicioAtual").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAtual").AsCurrency
            glfContainer.FieldByName("vlExercicioAnterior").AsCurrency = 0

            '** Valores da 2ª coluna
            glfContainer.Insert()
            glfContainer.FieldByName("nrLinha").AsInteger = locLinhaDestinação
            glfContainer.FieldByName("nrColuna").AsInteger = 2
            glfContainer.FieldByName("vlValor").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAnterior").AsCurrency
            glfContainer.FieldByName("dsLinha").AsString = locContainerAtivoPassivo.FieldByName("Texto").AsString
            glfContainer.FieldByName("vlExercicioAtual").AsCurrency = 0
            glfContainer.FieldByName("vlExercicioAnterior").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAnterior").AsCurrency

            locContainerAtivoPassivo.MoveNext()
        End While
        glfContainer.OrderBy("nrLinha,nrColuna")
        ''--Preenchimento das informações de Ativo e Passivo

        Dim ativoFin As String = "ATIVO FINANCEIRO"
        Dim passivoFin As String = "PASSIVO FINANCEIRO"
        Dim ativoPerm As String = "ATIVO PERMANENTE"
        Dim passivoPerm As String = "PASSIVO PERMANENTE"
        Dim totalAtIorII As String = "TOTAL DO ATIVO (I)"
        Dim totalAtIorIII As String = "TOTAL DO ATIVO (II)"
        Dim totalSaldoPatrimonial As String = "SALDO PATRIMONIAL (I-II)"

        Dim obrigacoesContratuais As String = "Obrigações Contratuais"
        Dim outrosAtosPotenciaisAtivos As String = "Outros Atos Potenciais Ativos"
        Dim outrosAtosPotenciaisPassivos As String = "Outros Atos Potenciais Passivos"

        '** Obtendo valores
        ttlAtivoFinAtu = glfDadosTotais.FieldByName("vlAtivoFinAtual").AsCurrency
        ttlAtivoFinAnt = glfDadosTotais.FieldByName("vlAtivoFinAnterior").AsCurrency
        ttlPassivoFinAtu = glfDadosTotais.FieldByName("vlPassivoFinAtual").AsCurrency
        ttlPassivoFinAnt = glfDadosTotais.FieldByName("vlPassivoFinAnterior").AsCurrency
        ttlAtivoOpeAtu = glfDadosTotais.FieldByName("vlAtivoPermAtual").AsCurrency
        ttlAtivoOpeAnt = glfDadosTotais.FieldByName("vlAtivoPermAnterior").AsCurrency
        ttlPassivoOpeAtu = glfDadosTotais.FieldByName("vlPassivoPermAtual").AsCurrency
        ttlPassivoOpeAnt = glfDadosTotais.FieldByName("vlPassivoPermAnterior").AsCurrency
        ttlAtivoTotAtu = ttlAtivoFinAtu + ttlAtivoOpeAtu
        ttlAtivoTotAnt = ttlAtivoFinAnt + ttlAtivoOpeAnt
        ttlPassivoTotAtu = ttlPassivoFinAtu + ttlPassivoOpeAtu
        ttlPassivoTotAnt = ttlPassivoFinAnt + ttlPassivoOpeAnt
        ttlSaldoPatrAtu = ttlAtivoTotAtu - ttlPassivoTotAtu
        ttlSaldoPatrAtAnt = ttlAtivoTotAnt - ttlPassivoTotAnt

        ''inserindo valores Funções
        subPreencheContainer(61, 1, Math.Abs(ttlAtivoFinAtu), ativoFin, 0, 0)
        ' The financial, permanent and total rows are 61 to 63 for assets and 120 to 123 for
        ' liabilities and balance.
        subPreencheContainer(61, 2, Math.Abs(ttlAtivoFinAnt), ativoFin, 0, 0)

        subPreencheContainer(62, 1, Math.Abs(ttlAtivoOpeAtu), ativoPerm, 0, 0)
        subPreencheContainer(62, 2, Math.Abs(ttlAtivoOpeAnt), ativoPerm, 0, 0)

        subPreencheContainer(63, 1, ttlAtivoTotAtu, totalAtIorII, 0, 0)
        subPreencheContainer(63, 2, ttlAtivoTotAnt, totalAtIorII, 0, 0)

        subPreencheContainer(120, 1, Math.Abs(ttlPassivoFinAtu), passivoFin, 0, 0)
        subPreencheContainer(120, 2, Math.Abs(ttlPassivoFinAnt), passivoFin, 0, 0)

        subPreencheContainer(121, 1, Math.Abs(ttlPassivoOpeAtu), passivoPerm, 0, 0)
        subPreencheContainer(121, 2, Math.Abs(ttlPassivoOpeAnt), passivoPerm, 0, 0)

        subPreencheContainer(122, 1, ttlPassivoTotAtu, totalAtIorIII, 0, 0)
        subPreencheContainer(122, 2, ttlPassivoTotAnt, totalAtIorIII, 0, 0)

        subPreencheContainer(123, 1, ttlSaldoPatrAtu, totalSaldoPatrimonial, 0, 0)
        subPreencheContainer(123, 2, ttlSaldoPatrAtAnt, totalSaldoPatrimonial, 0, 0)

        'inserindo valores Atos Potenciais
        ttlGradeAto = "Atos Potenciais Ativos"
        ttlAtosPotenciaisAtivos = "Atos Potenciais Passivos"
        Dim GarantiaContraga As String = "Garantias e Contragarantias Recebidas"
        Dim GarantiaContraga1 As String = "Garantias e Contragarantias Concedidas"
        Dim DireitoConveni As String = "Direitos Conveniados e Outros Instrumentos Congêneres"
        Dim DireitoConveni1 As String = "Obrigações Conveniadas e Outros Instrumentos Congêneres"
        Dim Direitocontra As String = "Direitos Contratuais"

        locAtosPotenciaisAtivosAtuais = glfDadosAtos.FieldByName("vlSaldoAtual_8111").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8112").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8113").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8119").AsCurrency
        locAtosPotenciaisAtivosAnteriores = glfDadosAtos.FieldByName("vlSaldoAnterior_8111").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8112").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8113").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8119").AsCurrency
        locAtosPotenciaisPassivosAtuais = glfDadosAtos.FieldByName("vlSaldoAtual_8121").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8122").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8123").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8129").AsCurrency
        locAtosPotenciaisPassivosAnteriores = glfDadosAtos.FieldByName("vlSaldoAnterior_8121").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8122").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8123").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8129").AsCurrency

        'totais de Atos Potenciais Ativos atual e anterior
        subPreencheContainer(64, 1, locAtosPotenciaisAtivosAtuais, ttlGradeAto, 0, 0)
        ' The potential-act rows are 64 to 68 for assets and 124 to 128 for liabilities.
        subPreencheContainer(64, 2, locAtosPotenciaisAtivosAnteriores, ttlGradeAto, 0, 0)

        'Garantias e contragarantias recebidas atual e anterior
        subPreencheContainer(65, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8111").AsCurrency, GarantiaContraga, 0, 0)
        subPreencheContainer(65, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8111").AsCurrency, GarantiaContraga, 0, 0)

        'Direitos Conveniados atual e anterior
        subPreencheContainer(66, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8112").AsCurrency, DireitoConveni, 0, 0)
        subPreencheContainer(66, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8112").AsCurrency, DireitoConveni, 0, 0)

        'Direitos Contratuais atual e anterior
        subPreencheContainer(67, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8113").AsCurrency, Direitocontra, 0, 0)
        subPreencheContainer(67, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8113").AsCurrency, Direitocontra, 0, 0)

        'Outros Atos Pontencias Ativos atual e anterior
        subPreencheContainer(68, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8119").AsCurrency, outrosAtosPotenciaisAtivos, 0, 0)
        subPreencheContainer(68, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8119").AsCurrency, outrosAtosPotenciaisAtivos, 0, 0)

        'Totais de Atos Potenciais Passivos atual e anterior
        subPreencheContainer(124, 1, locAtosPotenciaisPassivosAtuais, ttlAtosPotenciaisAtivos, 0, 0)
        subPreencheContainer(124, 2, locAtosPotenciaisPassivosAnteriores, ttlAtosPotenciaisAtivos, 0, 0)

        'Garantias e contragarantias Concedidas atual e anterior
        subPreencheContainer(125, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8121").AsCurrency, GarantiaContraga1, 0, 0)
        subPreencheContainer(125, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8121").AsCurrency, GarantiaContraga1, 0, 0)

        'Obrigações Conveniadas atual e anterior
        subPreencheContainer(126, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8122").AsCurrency, DireitoConveni1, 0, 0)
        subPreencheContainer(126, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8122").AsCurrency, DireitoConveni1, 0, 0)

        'Obrigações Contratuais atual e anterior
        subPreencheContainer(127, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8123").AsCurrency, obrigacoesContratuais, 0, 0)
        subPreencheContainer(127, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8123").AsCurrency, obrigacoesContratuais, 0, 0)

        'Outros Atos Potenciais Passivos atual e anterior
        subPreencheContainer(128, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8129").AsCurrency, outrosAtosPotenciaisPassivos, 0, 0)
        subPreencheContainer(128, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8129").AsCurrency, outrosAtosPotenciaisPassivos, 0, 0)
    End Sub

    ''' <summary>
    ''' Espírito Santo layout for 2017. It uses the 2017 list, and its fixed rows are two numbers
    ''' lower than the 2019 ones: total asset 59, liability totals 104, 117 and 118, fixed rows 60
    ''' to 67 and 119 to 127.
    ''' </summary>
    Private Sub TCE_ES_DetalhamentoAnexo14_2017(ByVal parBaseAtual As String, ByVal parBaseAnterior As String, ByVal parGrupoUG As String, ByVal parExisteBaseAnterior As Boolean, ByVal parConsideraIntra As Boolean)

        Dim ldblValorCelula As Decimal
        Dim locCampoNaContainer As String

        '** Preenchimento do Estático plano de Contas
        Dim locDataAte As DateTime
        Dim locCsItensPlanoConta As New SULibrary.clsContainer
        Dim locTamanhoCodigoNivel As Short
        Dim locNivelLinhaXML As String = ""

        Dim locNomeDoContainer As String
        Dim dblResultadosAtuais, dblResultadosAnteriores, dblSaldoPatr_Atual, dblSaldoPatr_Ant As Decimal
        Dim ttlAtivoFinAtu, ttlAtivoFinAnt, ttlPassivoFinAtu, ttlPassivoFinAnt, ttlAtivoOpeAtu, ttlAtivoOpeAnt, ttlPassivoOpeAtu, ttlPassivoOpeAnt, ttlAtivoTotAtu, ttlAtivoTotAnt, ttlPassivoTotAtu, ttlPassivoTotAnt, ttlSaldoPatrAtu, ttlSaldoPatrAtAnt As Decimal

        Dim ttlAtivo, ttlAtivoAnt, ttlPassivo, ttlPassivoAnt, ttlSaldoPatr, ttlSaldoPatrAnt As Double

        Dim ttlGradeAto As String
        Dim ttlAtosPotenciaisAtivos As String
        Dim ttlAtosPotenciaisPassivos As String

        Dim locLinhasDestinacao As Short
        Dim glfGruposDestinacao As SULibrary.clsContainer
        Dim locPossuiDestinacao As Boolean
        Dim locAtosPotenciaisAtivosAnteriores, locAtosPotenciaisPassivosAnteriores, locAtosPotenciaisAtivosAtuais, locAtosPotenciaisPassivosAtuais As Double

        Const locLinhaBase As Integer = 130

        '-- Inicio - Container -----------------------------------------------------------------------------------------------------------------------------------------------
        TCE_ES_InitContainerRetorno()

        Dim locNivelSuperavitFinanceiro As String = ""
        locDataAte = VB6Methods.CDate6("01/01/" & glbExercicio)
        locNivelSuperavitFinanceiro = fugRetornaMascaraContaContabil(locDataAte)
        locTamanhoCodigoNivel = Len(Replace(locNivelSuperavitFinanceiro, ".", ""))

        subPreencheListaNiveis_2017(locCsItensPlanoConta)
        locCsItensPlanoConta.MoveFirst()
        While Not locCsItensPlanoConta.EOF
            locNivelLinhaXML = Replace(locCsItensPlanoConta.FieldByName("idNivel").AsString, ".", "")
            locNivelLinhaXML = locNivelLinhaXML & String$(locTamanhoCodigoNivel - Len(locNivelLinhaXML), "0")
            locNivelLinhaXML = supEditaMascara(locNivelLinhaXML, locNivelSuperavitFinanceiro)

            If glfDadosPatrimoniais.Locate("cdNivelContabil", locNivelLinhaXML) And InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) = 0 Then
                '** Quando a conta de saldo Patrimonial não é o De Result. Ex de dez,de exerc anteriores caí neste looping
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 1, glfDadosPatrimoniais.FieldByName("vlSaldoAtual").AsCurrency, glfDadosPatrimoniais.FieldByName("dsContaContabil").AsString, glfDadosPatrimoniais.FieldByName("vlSaldoAtual").AsCurrency, 0)
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 2, glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency, glfDadosPatrimoniais.FieldByName("dsContaContabil").AsString, 0, glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency)

                glfDadosPatrimoniais.Delete()
            Else
                dblSaldoPatr_Atual = TCE_ES_CalculaResultados(parBaseAtual, parGrupoUG, parConsideraIntra, locNivelLinhaXML)
                If InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) <> 0 Then
                    dblSaldoPatr_Atual = dblSaldoPatr_Atual * -1
                End If
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 1, dblSaldoPatr_Atual, locCsItensPlanoConta.FieldByName("dsContaContabil").AsString, dblSaldoPatr_Atual, 0)

                If parExisteBaseAnterior Then
                    dblSaldoPatr_Ant = TCE_ES_CalculaResultados(parBaseAnterior, parGrupoUG, parConsideraIntra, locNivelLinhaXML)
                    If InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) <> 0 Then
                        dblSaldoPatr_Ant = dblSaldoPatr_Ant * -1
                    End If

                    subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 2, dblSaldoPatr_Ant, locCsItensPlanoConta.FieldByName("dsContaContabil").AsString, 0, dblSaldoPatr_Ant)
                End If
            End If

            locCsItensPlanoConta.MoveNext()
        End While

        glfContainer.MoveFirst()
        While Not glfContainer.EOF
            glfContainer.SaveIndex()

            ' acumulando os valores dos Totais DE Ativos
            If glfContainer.FieldByName("nrLinha").AsInteger = 1 Or glfContainer.FieldByName("nrLinha").AsInteger = 16 Then
                ' Rows 1 and 16 go into row 59. Rows 68 and 85 go into 104. Rows 105 to 111 plus
                ' 116 go into 117. Row 118 adds up all of those source rows.
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(59, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO ATIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(59, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO ATIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            If glfContainer.FieldByName("nrLinha").AsInteger = 68 Or glfContainer.FieldByName("nrLinha").AsInteger = 85 Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(104, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(104, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            If glfContainer.FieldByName("nrLinha").AsInteger >= 105 And glfContainer.FieldByName("nrLinha").AsInteger <= 111 Or glfContainer.FieldByName("nrLinha").AsInteger = 116 Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(117, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(117, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            If glfContainer.FieldByName("nrLinha").AsInteger = 68 Or glfContainer.FieldByName("nrLinha").AsInteger = 85 Or
               (glfContainer.FieldByName("nrLinha").AsInteger >= 105 And glfContainer.FieldByName("nrLinha").AsInteger <= 111 Or glfContainer.FieldByName("nrLinha").AsInteger = 116) Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(118, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(118, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If
            glfContainer.MoveNext()
        End While

        '* preenchimento da linha do container com vlValor = 0
        '-- PÓS TRATAMENTOS -------------------------------------------------------------------------------------------------------------------------------------------------
        While glfContainer.Locate("vlValor", 0)
            glfContainer.Delete()
        End While
        ''--Campos Deduções
        Dim locContainerAtivoPassivo As New SULibrary.clsContainer
        locContainerAtivoPassivo.DeleteAll()
        locContainerAtivoPassivo.DeleteFields()
        locContainerAtivoPassivo.AddField("CdGrupo", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("CdSubGrupo", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("TipoLinha", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("Texto", SULibrary.enuContainerDataType.gldFAString)
        locContainerAtivoPassivo.AddField("ValorAtual", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("ValorAnterior", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("cdCategoriaFuncao", SULibrary.enuContainerDataType.gldFASTring)
        locContainerAtivoPassivo.AddField("idGrupoDestinacao", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("idOutrasDestinacao", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("VlQDDeducaoAtual", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("VlQDDeducaoAnt", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("idOrdenacao", SULibrary.enuContainerDataType.gldFAInteger)

        '*** Contruindo o container de Destinação das contas Contabeis
        Call subGeraGruposDestinacaoPlanoContas(locContainerAtivoPassivo, VB6Methods.CDate6("31/12/" & glbExercicio), parGrupoUG, parBaseAtual, parBaseAnterior, parExisteBaseAnterior, enumCdRelatoriosLei4320.Anexo14)

        Dim locLinhaDestinação As Short = 130
        locContainerAtivoPassivo.OrderBy("idOrdenacao,idGrupoDestinacao")
        locContainerAtivoPassivo.MoveFirst()
        While Not locContainerAtivoPassivo.EOF
            locLinhaDestinação = locLinhaDestinação + 1
            '** Valores da primeira coluna
            glfContainer.Insert()
            glfContainer.FieldByName("nrLinha").AsInteger = locLinhaDestinação
            glfContainer.FieldByName("nrColuna").AsInteger = 1
            glfContainer.FieldByName("vlValor").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAtual").AsCurrency
            glfContainer.FieldByName("dsLinha").AsString = locContainerAtivoPassivo.FieldByName("Texto").AsString
            glfContainer.FieldByName("vlExercicioAtual").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAtual").AsCurrency
            glfContainer.FieldByName("vlExercicioAnterior").AsCurrency = 0

            '** Valores da 2ª coluna
            glfContainer.Insert()
            glfContainer.FieldByName("nrLinha").AsInteger = locLinhaDestinação
            glfContainer.FieldByName("nrColuna").AsInteger = 2
            glfContainer.FieldByName("vlValor").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAnterior").AsCurrency
            glfContainer.FieldByName("dsLinha").AsString = locContainerAtivoPassivo.FieldByName("Texto").AsString
            glfContainer.FieldByName("vlExercicioAtual").AsCurrency = 0
            glfContainer.FieldByName("vlExercicioAnterior").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAnterior").AsCurrency

            locContainerAtivoPassivo.MoveNext()
        End While
        glfContainer.OrderBy("nrLinha,nrColuna")
        ''--Preenchimento das informações de Ativo e Passivo

        Dim ativoFin As String = "ATIVO FINANCEIRO"
        Dim passivoFin As String = "PASSIVO FINANCEIRO"
        Dim ativoPerm As String = "ATIVO PERMANENTE"
        Dim passivoPerm As String = "PASSIVO PERMANENTE"
        Dim totalAtIorII As String = "TOTAL DO ATIVO (I)"
        Dim totalAtIorIII As String = "TOTAL DO ATIVO (II)"
        Dim totalSaldoPatrimonial As String = "SALDO PATRIMONIAL (I-II)"

        Dim obrigacoesContratuais As String = "Obrigações Contratuais"
        Dim outrosAtosPotenciaisAtivos As String = "Outros Atos Potenciais Ativos"
        Dim outrosAtosPotenciaisPassivos As String = "Outros Atos Potenciais Passivos"

        '** Obtendo valores
        ttlAtivoFinAtu = glfDadosTotais.FieldByName("vlAtivoFinAtual").AsCurrency
        ttlAtivoFinAnt = glfDadosTotais.FieldByName("vlAtivoFinAnterior").AsCurrency
        ttlPassivoFinAtu = glfDadosTotais.FieldByName("vlPassivoFinAtual").AsCurrency
        ttlPassivoFinAnt = glfDadosTotais.FieldByName("vlPassivoFinAnterior").AsCurrency
        ttlAtivoOpeAtu = glfDadosTotais.FieldByName("vlAtivoPermAtual").AsCurrency
        ttlAtivoOpeAnt = glfDadosTotais.FieldByName("vlAtivoPermAnterior").AsCurrency
        ttlPassivoOpeAtu = glfDadosTotais.FieldByName("vlPassivoPermAtual").AsCurrency
        ttlPassivoOpeAnt = glfDadosTotais.FieldByName("vlPassivoPermAnterior").AsCurrency
        ttlAtivoTotAtu = ttlAtivoFinAtu + ttlAtivoOpeAtu
        ttlAtivoTotAnt = ttlAtivoFinAnt + ttlAtivoOpeAnt
        ttlPassivoTotAtu = ttlPassivoFinAtu + ttlPassivoOpeAtu
        ttlPassivoTotAnt = ttlPassivoFinAnt + ttlPassivoOpeAnt
        ttlSaldoPatrAtu = ttlAtivoTotAtu - ttlPassivoTotAtu
        ttlSaldoPatrAtAnt = ttlAtivoTotAnt - ttlPassivoTotAnt

        ''inserindo valores Funções
        subPreencheContainer(60, 1, Math.Abs(ttlAtivoFinAtu), ativoFin, 0, 0)
        ' The financial, permanent and total rows are 60 to 62 and 119 to 122 in this layout.
        subPreencheContainer(60, 2, Math.Abs(ttlAtivoFinAnt), ativoFin, 0, 0)

        subPreencheContainer(61, 1, Math.Abs(ttlAtivoOpeAtu), ativoPerm, 0, 0)
        subPreencheContainer(61, 2, Math.Abs(ttlAtivoOpeAnt), ativoPerm, 0, 0)

        subPreencheContainer(62, 1, ttlAtivoTotAtu, totalAtIorII, 0, 0)
        subPreencheContainer(62, 2, ttlAtivoTotAnt, totalAtIorII, 0, 0)

        subPreencheContainer(119, 1, Math.Abs(ttlPassivoFinAtu), passivoFin, 0, 0)
        subPreencheContainer(119, 2, Math.Abs(ttlPassivoFinAnt), passivoFin, 0, 0)

        subPreencheContainer(120, 1, Math.Abs(ttlPassivoOpeAtu), passivoPerm, 0, 0)
        subPreencheContainer(120, 2, Math.Abs(ttlPassivoOpeAnt), passivoPerm, 0, 0)

        subPreencheContainer(121, 1, ttlPassivoTotAtu, totalAtIorIII, 0, 0)
        subPreencheContainer(121, 2, ttlPassivoTotAnt, totalAtIorIII, 0, 0)

        subPreencheContainer(122, 1, ttlSaldoPatrAtu, totalSaldoPatrimonial, 0, 0)
        subPreencheContainer(122, 2, ttlSaldoPatrAtAnt, totalSaldoPatrimonial, 0, 0)

        'inserindo valores Atos Potenciais
        ttlGradeAto = "Atos Potenciais Ativos"
        ttlAtosPotenciaisAtivos = "Atos Potenciais Passivos"
        Dim GarantiaContraga As String = "Garantias e Contragarantias Recebidas"
        Dim GarantiaContraga1 As String = "Garantias e Contragarantias Concedidas"
        Dim DireitoConveni As String = "Direitos Conveniados e Outros Instrumentos Congêneres"
        Dim DireitoConveni1 As String = "Obrigações Conveniadas e Outros Instrumentos Congêneres"
        Dim Direitocontra As String = "Direitos Contratuais"

        locAtosPotenciaisAtivosAtuais = glfDadosAtos.FieldByName("vlSaldoAtual_8111").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8112").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8113").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8119").AsCurrency
        locAtosPotenciaisAtivosAnteriores = glfDadosAtos.FieldByName("vlSaldoAnterior_8111").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8112").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8113").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8119").AsCurrency
        locAtosPotenciaisPassivosAtuais = glfDadosAtos.FieldByName("vlSaldoAtual_8121").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8122").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8123").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8129").AsCurrency
        locAtosPotenciaisPassivosAnteriores = glfDadosAtos.FieldByName("vlSaldoAnterior_8121").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8122").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8123").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8129").AsCurrency

        'totais de Atos Potenciais Ativos atual e anterior
        subPreencheContainer(63, 1, locAtosPotenciaisAtivosAtuais, ttlGradeAto, 0, 0)
        ' The potential-act rows are 63 to 67 for assets and 123 to 127 for liabilities.
        subPreencheContainer(63, 2, locAtosPotenciaisAtivosAnteriores, ttlGradeAto, 0, 0)

        'Garantias e contragarantias recebidas atual e anterior
        subPreencheContainer(64, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8111").AsCurrency, GarantiaContraga, 0, 0)
        subPreencheContainer(64, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8111").AsCurrency, GarantiaContraga, 0, 0)

        'Direitos Conveniados atual e anterior
        subPreencheContainer(65, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8112").AsCurrency, DireitoConveni, 0, 0)
        subPreencheContainer(65, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8112").AsCurrency, DireitoConveni, 0, 0)

        'Direitos Contratuais atual e anterior
        subPreencheContainer(66, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8113").AsCurrency, Direitocontra, 0, 0)
        subPreencheContainer(66, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8113").AsCurrency, Direitocontra, 0, 0)

        'Outros Atos Pontencias Ativos atual e anterior
        subPreencheContainer(67, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8119").AsCurrency, outrosAtosPotenciaisAtivos, 0, 0)
        subPreencheContainer(67, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8119").AsCurrency, outrosAtosPotenciaisAtivos, 0, 0)

        'Totais de Atos Potenciais Passivos atual e anterior
        subPreencheContainer(123, 1, locAtosPotenciaisPassivosAtuais, ttlAtosPotenciaisAtivos, 0, 0)
        subPreencheContainer(123, 2, locAtosPotenciaisPassivosAnteriores, ttlAtosPotenciaisAtivos, 0, 0)

        'Garantias e contragarantias Concedidas atual e anterior
        subPreencheContainer(124, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8121").AsCurrency, GarantiaContraga1, 0, 0)
        subPreencheContainer(124, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8121").AsCurrency, GarantiaContraga1, 0, 0)

        'Obrigações Conveniadas atual e anterior
        subPreencheContainer(125, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8122").AsCurrency, DireitoConveni1, 0, 0)
        subPreencheContainer(125, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8122").AsCurrency, DireitoConveni1, 0, 0)

        'Obrigações Contratuais atual e anterior
        subPreencheContainer(126, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8123").AsCurrency, obrigacoesContratuais, 0, 0)
        subPreencheContainer(126, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8123").AsCurrency, obrigacoesContratuais, 0, 0)

        'Outros Atos Potenciais Passivos atual e anterior
        subPreencheContainer(127, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8129").AsCurrency, outrosAtosPotenciaisPassivos, 0, 0)
        subPreencheContainer(127, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8129").AsCurrency, outrosAtosPotenciaisPassivos, 0, 0)
    End Sub

    ''' <summary>
    ''' Espírito Santo layout for 2016 and earlier. Its list starts the long-term group at row 15,
    ''' so asset totals come from rows 1 and 15 into 58, liability groups 67 and 83 go into 101, and
    ''' equity rows 102 to 108 plus 113 go into 114. Row 115 sums all of those. The fixed rows
    ''' interleave assets and liabilities (59 to 66 and 116 to 124).
    ''' </summary>
    Private Sub TCE_ES_DetalhamentoAnexo14_2016(ByVal parBaseAtual As String, ByVal parBaseAnterior As String, ByVal parGrupoUG As String, ByVal parExisteBaseAnterior As Boolean, ByVal parConsideraIntra As Boolean)

        Dim ldblValorCelula As Decimal
        Dim locCampoNaContainer As String

        '** Preenchimento do Estático plano de Contas
        Dim locDataAte As DateTime
        Dim locCsItensPlanoConta As New SULibrary.clsContainer
        Dim locTamanhoCodigoNivel As Short
        Dim locNivelLinhaXML As String = ""

        Dim locNomeDoContainer As String
        Dim dblResultadosAtuais, dblResultadosAnteriores, dblSaldoPatr_Atual, dblSaldoPatr_Ant As Decimal
        Dim ttlAtivoFinAtu, ttlAtivoFinAnt, ttlPassivoFinAtu, ttlPassivoFinAnt, ttlAtivoOpeAtu, ttlAtivoOpeAnt, ttlPassivoOpeAtu, ttlPassivoOpeAnt, ttlAtivoTotAtu, ttlAtivoTotAnt, ttlPassivoTotAtu, ttlPassivoTotAnt, ttlSaldoPatrAtu, ttlSaldoPatrAtAnt As Decimal

        Dim ttlAtivo, ttlAtivoAnt, ttlPassivo, ttlPassivoAnt, ttlSaldoPatr, ttlSaldoPatrAnt As Double

        Dim ttlGradeAto As String
        Dim ttlAtosPotenciaisAtivos As String
        Dim ttlAtosPotenciaisPassivos As String

        Dim locLinhasDestinacao As Short
        Dim glfGruposDestinacao As SULibrary.clsContainer
        Dim locPossuiDestinacao As Boolean
        Dim locAtosPotenciaisAtivosAnteriores, locAtosPotenciaisPassivosAnteriores, locAtosPotenciaisAtivosAtuais, locAtosPotenciaisPassivosAtuais As Double

        Const locLinhaBase As Integer = 129

        '-- Inicio - Container -----------------------------------------------------------------------------------------------------------------------------------------------
        TCE_ES_InitContainerRetorno()

        Dim locNivelSuperavitFinanceiro As String = ""
        locDataAte = VB6Methods.CDate6("01/01/" & glbExercicio)
        locNivelSuperavitFinanceiro = fugRetornaMascaraContaContabil(locDataAte)
        locTamanhoCodigoNivel = Len(Replace(locNivelSuperavitFinanceiro, ".", ""))

        subPreencheListaNiveis_2016(locCsItensPlanoConta)
        locCsItensPlanoConta.MoveFirst()
        While Not locCsItensPlanoConta.EOF
            locNivelLinhaXML = Replace(locCsItensPlanoConta.FieldByName("idNivel").AsString, ".", "")
            locNivelLinhaXML = locNivelLinhaXML & String$(locTamanhoCodigoNivel - Len(locNivelLinhaXML), "0")
            locNivelLinhaXML = supEditaMascara(locNivelLinhaXML, locNivelSuperavitFinanceiro)

            If glfDadosPatrimoniais.Locate("cdNivelContabil", locNivelLinhaXML) And InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) = 0 Then
                '** Quando a conta de saldo Patrimonial não é o De Result. Ex de dez,de exerc anteriores caí neste looping
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 1, glfDadosPatrimoniais.FieldByName("vlSaldoAtual").AsCurrency, glfDadosPatrimoniais.FieldByName("dsContaContabil").AsString, glfDadosPatrimoniais.FieldByName("vlSaldoAtual").AsCurrency, 0)
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 2, glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency, glfDadosPatrimoniais.FieldByName("dsContaContabil").AsString, 0, glfDadosPatrimoniais.FieldByName("vlSaldoAnterior").AsCurrency)

                glfDadosPatrimoniais.Delete()
            Else
                dblSaldoPatr_Atual = TCE_ES_CalculaResultados(parBaseAtual, parGrupoUG, parConsideraIntra, locNivelLinhaXML)
                If InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) <> 0 Then
                    dblSaldoPatr_Atual = dblSaldoPatr_Atual * -1
                End If
                subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 1, dblSaldoPatr_Atual, locCsItensPlanoConta.FieldByName("dsContaContabil").AsString, dblSaldoPatr_Atual, 0)

                If parExisteBaseAnterior Then
                    dblSaldoPatr_Ant = TCE_ES_CalculaResultados(parBaseAnterior, parGrupoUG, parConsideraIntra, locNivelLinhaXML)
                    If InStr(locNivelLinhaXML, "2.3.7.", CompareMethod.Binary) <> 0 Then
                        dblSaldoPatr_Ant = dblSaldoPatr_Ant * -1
                    End If

                    subPreencheContainer(CShort(locCsItensPlanoConta.FieldByName("nrLinha").AsInteger), 2, dblSaldoPatr_Ant, locCsItensPlanoConta.FieldByName("dsContaContabil").AsString, 0, dblSaldoPatr_Ant)
                End If
            End If

            locCsItensPlanoConta.MoveNext()
        End While

        glfContainer.MoveFirst()
        While Not glfContainer.EOF
            glfContainer.SaveIndex()

            ' acumulando os valores dos Totais DE Ativos
            If glfContainer.FieldByName("nrLinha").AsInteger = 1 Or glfContainer.FieldByName("nrLinha").AsInteger = 15 Then
                ' In the 2016 list the second asset group is row 15, not 16, so rows 1 and 15 are
                ' added into row 58.
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(58, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO ATIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(58, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO ATIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            ' Liability groups 67 and 83 go into row 101. Equity rows 102 to 108 plus 113 go into
            ' row 114. Row 115 combines all of them.
            If glfContainer.FieldByName("nrLinha").AsInteger = 67 Or glfContainer.FieldByName("nrLinha").AsInteger = 83 Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(101, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(101, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            If glfContainer.FieldByName("nrLinha").AsInteger >= 102 And glfContainer.FieldByName("nrLinha").AsInteger <= 108 Or glfContainer.FieldByName("nrLinha").AsInteger = 113 Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(114, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(114, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If

            If glfContainer.FieldByName("nrLinha").AsInteger = 67 Or glfContainer.FieldByName("nrLinha").AsInteger = 83 Or
               (glfContainer.FieldByName("nrLinha").AsInteger >= 102 And glfContainer.FieldByName("nrLinha").AsInteger <= 108 Or glfContainer.FieldByName("nrLinha").AsInteger = 113) Then
                If glfContainer.FieldByName("nrColuna").AsInteger = 1 Then subPreencheContainer(115, 1, glfContainer.FieldByName("vlExercicioAtual").AsCurrency, "TOTAL DO PASSIVO", glfContainer.FieldByName("vlExercicioAtual").AsCurrency, 0) Else subPreencheContainer(115, 2, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency, "TOTAL DO PASSIVO", 0, glfContainer.FieldByName("vlExercicioAnterior").AsCurrency)
                glfContainer.LoadIndex()
            End If
            glfContainer.MoveNext()
        End While

        '* preenchimento da linha do container com vlValor = 0
        '-- PÓS TRATAMENTOS -------------------------------------------------------------------------------------------------------------------------------------------------
        While glfContainer.Locate("vlValor", 0)
            glfContainer.Delete()
        End While
        ''--Campos Deduções
        Dim locContainerAtivoPassivo As New SULibrary.clsContainer
        locContainerAtivoPassivo.DeleteAll()
        locContainerAtivoPassivo.DeleteFields()
        locContainerAtivoPassivo.AddField("CdGrupo", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("CdSubGrupo", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("TipoLinha", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("Texto", SULibrary.enuContainerDataType.gldFAString)
        locContainerAtivoPassivo.AddField("ValorAtual", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("ValorAnterior", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("cdCategoriaFuncao", SULibrary.enuContainerDataType.gldFASTring)
        locContainerAtivoPassivo.AddField("idGrupoDestinacao", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("idOutrasDestinacao", SULibrary.enuContainerDataType.gldFAInteger)
        locContainerAtivoPassivo.AddField("VlQDDeducaoAtual", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("VlQDDeducaoAnt", SULibrary.enuContainerDataType.gldFACurrency)
        locContainerAtivoPassivo.AddField("idOrdenacao", SULibrary.enuContainerDataType.gldFAInteger)

        '*** Contruindo o container de Destinação das contas Contabeis
        Call subGeraGruposDestinacaoPlanoContas(locContainerAtivoPassivo, VB6Methods.CDate6("31/12/" & glbExercicio), parGrupoUG, parBaseAtual, parBaseAnterior, True, enumCdRelatoriosLei4320.Todos)

        Dim locLinhaDestinação As Short = 130
        locContainerAtivoPassivo.OrderBy("idOrdenacao,idGrupoDestinacao")
        locContainerAtivoPassivo.MoveFirst()
        While Not locContainerAtivoPassivo.EOF
            locLinhaDestinação = locLinhaDestinação + 1
            '** Valores da primeira coluna
            glfContainer.Insert()
            glfContainer.FieldByName("nrLinha").AsInteger = locLinhaDestinação
            glfContainer.FieldByName("nrColuna").AsInteger = 1
            glfContainer.FieldByName("vlValor").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAtual").AsCurrency
            glfContainer.FieldByName("dsLinha").AsString = locContainerAtivoPassivo.FieldByName("Texto").AsString
            glfContainer.FieldByName("vlExercicioAtual").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAtual").AsCurrency
            glfContainer.FieldByName("vlExercicioAnterior").AsCurrency = 0

            '** Valores da 2ª coluna
            glfContainer.Insert()
            glfContainer.FieldByName("nrLinha").AsInteger = locLinhaDestinação
            glfContainer.FieldByName("nrColuna").AsInteger = 2
            glfContainer.FieldByName("vlValor").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAnterior").AsCurrency
            glfContainer.FieldByName("dsLinha").AsString = locContainerAtivoPassivo.FieldByName("Texto").AsString
            glfContainer.FieldByName("vlExercicioAtual").AsCurrency = 0
            glfContainer.FieldByName("vlExercicioAnterior").AsCurrency = locContainerAtivoPassivo.FieldByName("ValorAnterior").AsCurrency

            locContainerAtivoPassivo.MoveNext()
        End While
        glfContainer.OrderBy("nrLinha,nrColuna")
        ''--Preenchimento das informações de Ativo e Passivo

        Dim ativoFin As String = "ATIVO FINANCEIRO"
        Dim passivoFin As String = "PASSIVO FINANCEIRO"
        Dim ativoPerm As String = "ATIVO PERMANENTE"
        Dim passivoPerm As String = "PASSIVO PERMANENTE"
        Dim totalAtIorII As String = "TOTAL DO ATIVO (I)"
        Dim totalAtIorIII As String = "TOTAL DO ATIVO (II)"
        Dim totalSaldoPatrimonial As String = "SALDO PATRIMONIAL (I-II)"

        Dim obrigacoesContratuais As String = "Obrigações Contratuais"
        Dim outrosAtosPotenciaisAtivos As String = "Outros Atos Potenciais Ativos"
        Dim outrosAtosPotenciaisPassivos As String = "Outros Atos Potenciais Passivos"

        '** Obtendo valores
        ttlAtivoFinAtu = glfDadosTotais.FieldByName("vlAtivoFinAtual").AsCurrency
        ttlAtivoFinAnt = glfDadosTotais.FieldByName("vlAtivoFinAnterior").AsCurrency
        ttlPassivoFinAtu = glfDadosTotais.FieldByName("vlPassivoFinAtual").AsCurrency
        ttlPassivoFinAnt = glfDadosTotais.FieldByName("vlPassivoFinAnterior").AsCurrency
        ttlAtivoOpeAtu = glfDadosTotais.FieldByName("vlAtivoPermAtual").AsCurrency
        ttlAtivoOpeAnt = glfDadosTotais.FieldByName("vlAtivoPermAnterior").AsCurrency
        ttlPassivoOpeAtu = glfDadosTotais.FieldByName("vlPassivoPermAtual").AsCurrency
        ttlPassivoOpeAnt = glfDadosTotais.FieldByName("vlPassivoPermAnterior").AsCurrency
        ttlAtivoTotAtu = ttlAtivoFinAtu + ttlAtivoOpeAtu
        ttlAtivoTotAnt = ttlAtivoFinAnt + ttlAtivoOpeAnt
        ttlPassivoTotAtu = ttlPassivoFinAtu + ttlPassivoOpeAtu
        ttlPassivoTotAnt = ttlPassivoFinAnt + ttlPassivoOpeAnt
        ttlSaldoPatrAtu = ttlAtivoTotAtu - ttlPassivoTotAtu
        ttlSaldoPatrAtAnt = ttlAtivoTotAnt - ttlPassivoTotAnt

        ''inserindo valores Funções
        subPreencheContainer(59, 1, Math.Abs(ttlAtivoFinAtu), ativoFin, 0, 0)
        ' The fixed rows are written in asset/liability pairs: 59 and 116 financial, 60 and 117
        ' permanent, 61 and 118 totals, 119 balance.
        subPreencheContainer(59, 2, Math.Abs(ttlAtivoFinAnt), ativoFin, 0, 0)

        subPreencheContainer(116, 1, Math.Abs(ttlPassivoFinAtu), passivoFin, 0, 0)
        subPreencheContainer(116, 2, Math.Abs(ttlPassivoFinAnt), passivoFin, 0, 0)

        subPreencheContainer(60, 1, Math.Abs(ttlAtivoOpeAtu), ativoPerm, 0, 0)
        subPreencheContainer(60, 2, Math.Abs(ttlAtivoOpeAnt), ativoPerm, 0, 0)

        subPreencheContainer(117, 1, Math.Abs(ttlPassivoOpeAtu), passivoPerm, 0, 0)
        subPreencheContainer(117, 2, Math.Abs(ttlPassivoOpeAnt), passivoPerm, 0, 0)

        subPreencheContainer(61, 1, ttlAtivoTotAtu, totalAtIorII, 0, 0)
        subPreencheContainer(61, 2, ttlAtivoTotAnt, totalAtIorII, 0, 0)

        subPreencheContainer(118, 1, ttlPassivoTotAtu, totalAtIorIII, 0, 0)
        subPreencheContainer(118, 2, ttlPassivoTotAnt, totalAtIorIII, 0, 0)

        subPreencheContainer(119, 1, ttlSaldoPatrAtu, totalSaldoPatrimonial, 0, 0)
        subPreencheContainer(119, 2, ttlSaldoPatrAtAnt, totalSaldoPatrimonial, 0, 0)

        'inserindo valores Atos Potenciais
        ttlGradeAto = "Atos Potenciais Ativos"
        ttlAtosPotenciaisAtivos = "Atos Potenciais Passivos"
        Dim GarantiaContraga As String = "Garantias e Contragarantias Recebidas"
        Dim GarantiaContraga1 As String = "Garantias e Contragarantias Concedidas"
        Dim DireitoConveni As String = "Direitos Conveniados e Outros Instrumentos Congêneres"
        Dim DireitoConveni1 As String = "Obrigações Conveniadas e Outros Instrumentos Congêneres"
        Dim Direitocontra As String = "Direitos Contratuais"

        locAtosPotenciaisAtivosAtuais = glfDadosAtos.FieldByName("vlSaldoAtual_8111").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8112").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8113").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8119").AsCurrency
        locAtosPotenciaisAtivosAnteriores = glfDadosAtos.FieldByName("vlSaldoAnterior_8111").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8112").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8113").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8119").AsCurrency
        locAtosPotenciaisPassivosAtuais = glfDadosAtos.FieldByName("vlSaldoAtual_8121").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8122").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8123").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAtual_8129").AsCurrency
        locAtosPotenciaisPassivosAnteriores = glfDadosAtos.FieldByName("vlSaldoAnterior_8121").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8122").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8123").AsCurrency + glfDadosAtos.FieldByName("vlSaldoAnterior_8129").AsCurrency

        'totais de Atos Potenciais Ativos atual e anterior
        subPreencheContainer(62, 1, locAtosPotenciaisAtivosAtuais, ttlGradeAto, 0, 0)
        ' The act totals go to rows 62 and 120. The individual acts follow in pairs: 63 and 121,
        ' 64 and 122, 65 and 123, 66 and 124.
        subPreencheContainer(62, 2, locAtosPotenciaisAtivosAnteriores, ttlGradeAto, 0, 0)

        'totais de Atos Potenciais Passivos atual e anterior
        subPreencheContainer(120, 1, locAtosPotenciaisPassivosAtuais, ttlAtosPotenciaisAtivos, 0, 0)
        subPreencheContainer(120, 2, locAtosPotenciaisPassivosAnteriores, ttlAtosPotenciaisAtivos, 0, 0)

        'Garantias e contragarantias recebidas atual e anterior
        subPreencheContainer(63, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8111").AsCurrency, GarantiaContraga, 0, 0)
        subPreencheContainer(63, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8111").AsCurrency, GarantiaContraga, 0, 0)

        'Garantias e contragarantias Concedidas atual e anterior
        subPreencheContainer(121, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8121").AsCurrency, GarantiaContraga1, 0, 0)
        subPreencheContainer(121, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8121").AsCurrency, GarantiaContraga1, 0, 0)

        'Direitos Conveniados atual e anterior
        subPreencheContainer(64, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8112").AsCurrency, DireitoConveni, 0, 0)
        subPreencheContainer(64, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8112").AsCurrency, DireitoConveni, 0, 0)

        'Obrigações Conveniadas atual e anterior
        subPreencheContainer(122, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8122").AsCurrency, DireitoConveni1, 0, 0)
        subPreencheContainer(122, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8122").AsCurrency, DireitoConveni1, 0, 0)

        'Direitos Contratuais atual e anterior
        subPreencheContainer(65, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8113").AsCurrency, Direitocontra, 0, 0)
        subPreencheContainer(65, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8113").AsCurrency, Direitocontra, 0, 0)

        'Obrigações Contratuais atual e anterior
        subPreencheContainer(123, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8123").AsCurrency, obrigacoesContratuais, 0, 0)
        subPreencheContainer(123, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8123").AsCurrency, obrigacoesContratuais, 0, 0)

        'Outros Atos Pontencias Ativos atual e anterior
        subPreencheContainer(66, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8119").AsCurrency, outrosAtosPotenciaisAtivos, 0, 0)
        subPreencheContainer(66, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8119").AsCurrency, outrosAtosPotenciaisAtivos, 0, 0)

        'Outros Atos Potenciais Passivos atual e anterior
        subPreencheContainer(124, 1, glfDadosAtos.FieldByName("vlSaldoAtual_8129").AsCurrency, outrosAtosPotenciaisPassivos, 0, 0)
        subPreencheContainer(124, 2, glfDadosAtos.FieldByName("vlSaldoAnterior_8129").AsCurrency, outrosAtosPotenciaisPassivos, 0, 0)
    End Sub

    ''' <summary>
    ''' Returns segment parnrNivel of a dotted level code by counting dots as it scans. It stops
    ''' once it passes that segment, and returns "0" when the segment is empty or "X". For example,
    ''' with "2.3.7.1.X.01", segment 1 gives "2", segment 5 gives "X" and so "0", and segment 6
    ''' gives "01".
    ''' </summary>
    Public Function funRetornaNivelLista(ByVal parNivel As String, ByVal parnrNivel As Short) As String
        Dim locPonto As Short = 1
        Dim locPosicao As Short
        Dim locNivel As String = ""

        For locPosicao = 1 To Len(Trim(parNivel))
            If Mid(parNivel, locPosicao, 1) = "." Then
                locPonto = locPonto + 1
            ElseIf locPonto = parnrNivel Then
                locNivel = locNivel & Mid(parNivel, locPosicao, 1)
            End If

            If locPonto > parnrNivel Then Exit For
        Next locPosicao

        ' A missing segment or the "X" placeholder both become "0", which TCE_ES_CalculaResultados
        ' treats as "do not filter on this segment".
        If locNivel = "" Or locNivel = "X" Then
            '** a primeira verificação para identificar se o segundo nível é 0 (zero)
            '** não passa, pois locNivel estará vazio. Preencho neste caso com 0
            locNivel = "0"
        End If
        funRetornaNivelLista = locNivel
    End Function

    ''' <summary>
    ''' Sums vlSaldoMenosEstorno for every balance row whose level segments match parCdNivel, using
    ''' one filter per segment that is not zero. It returns a single Decimal.
    ''' </summary>
    Private Function TCE_ES_CalculaResultados(ByVal parPrefixoBase As String, ByVal parGrupoUG As String, ByVal parConsideraIntra As Boolean, ByVal parCdNivel As String) As Decimal
        Dim locSQL As String = ""
        Dim locRSTCDB As New SULibrary.clsContainer

        '** Descobrindo por extenso o nivel
        Dim locNivel1 As String = funRetornaNivelLista(parCdNivel, 1)
        Dim locNivel2 As String = funRetornaNivelLista(parCdNivel, 2)
        Dim locNivel3 As String = funRetornaNivelLista(parCdNivel, 3)
        Dim locNivel4 As String = funRetornaNivelLista(parCdNivel, 4)
        Dim locNivel5 As String = funRetornaNivelLista(parCdNivel, 5)
        Dim locNivel6 As String = funRetornaNivelLista(parCdNivel, 6)

        ' COALESCE turns an empty match into 0, so the single result row always has a number.
        locSQL = locSQL & " SELECT COALESCE(SUM(SCC.vlSaldoMenosEstorno),0) AS Resultados "
        locSQL = locSQL & "   FROM " & parPrefixoBase & ".dbo.DATAVIEW_SALDO_CONTA_CONTABIL SCC "

        locSQL = locSQL & "  WHERE dbo.funRetornaNivel(SCC.cdNivelContabil,1) = " & locNivel1
        ' Zero segments add no filter, so a level like "1.1.2.0.0.00" filters only on segments 1
        ' to 3 and sums everything below it.
        If locNivel2 <> "0" Then locSQL = locSQL & "    AND dbo.funRetornaNivel(SCC.cdNivelContabil,2) = " & locNivel2
        If locNivel3 <> "0" Then locSQL = locSQL & "    AND dbo.funRetornaNivel(SCC.cdNivelContabil,3) = " & locNivel3
        If locNivel4 <> "0" Then locSQL = locSQL & "    AND dbo.funRetornaNivel(SCC.cdNivelContabil,4) = " & locNivel4
        If locNivel5 <> "0" Then locSQL = locSQL & "    AND dbo.funRetornaNivel(SCC.cdNivelContabil,5) = " & locNivel5
        ' Segment 6 is compared with "00" instead of "0", because that segment has two digits in
        ' the codes used here (for example "01" or "99").
        If locNivel6 <> "00" Then locSQL = locSQL & "   AND dbo.funRetornaNivel(SCC.cdNivelContabil,6) = " & locNivel6
        ' Unless intra movement is requested, rows whose fifth segment is 2 are left out.
        If parConsideraIntra = False Then locSQL = locSQL & " AND dbo.funRetornaNivel(SCC.cdNivelContabil,5) <> 2 "
        ' The unit filter is skipped only for the exact string "(9999)". Any other value is pasted
        ' after IN as it stands, so it must already be a parenthesised list.
        If parGrupoUG <> "(9999)" Then locSQL = locSQL & "    AND SCC.cdUnidadeGestora IN " & parGrupoUG

        locRSTCDB.LoadFromSQL(locSQL, glbDatabaseMvtoODBC, 0, False)
        locRSTCDB.MoveFirst()

        ' The value is read from the first row of the result, which the aggregate query always
        ' produces.
        TCE_ES_CalculaResultados = locRSTCDB.FieldByName("Resultados").AsCurrency
    End Function

    ''' <summary>
    ''' Adds values into the cell (parNrLinha, parNrColuna), creating the cell when it is missing.
    ''' vlValor and both exercise fields are added to the values already there, and dsLinha takes
    ''' the label from the latest call. For example, two calls for (44,1) with 100 and 50 leave
    ''' vlValor 150.
    ''' </summary>
    Private Sub subPreencheContainer(ByVal parNrLinha As Short, ByVal parNrColuna As Short, ByVal parvlValor As Decimal, ByVal pardsLinha As String, ByVal parvlExercicioAtual As Decimal, ByVal parvlExercicioAnterior As Decimal)
        If Not glfContainer.LocateWhere("nrLinha=" & parNrLinha & " AND nrColuna=" & parNrColuna, True) Then
            glfContainer.Insert()
        End If
        glfContainer.FieldByName("nrLinha").AsInteger = parNrLinha
        glfContainer.FieldByName("nrColuna").AsInteger = parNrColuna
        ' Adding into the cell rather than replacing it is what lets several list codes and total
        ' sources build up in one cell. It also means the grid must be cleared before each build.
        glfContainer.FieldByName("vlValor").AsCurrency += parvlValor
        glfContainer.FieldByName("dsLinha").AsString = pardsLinha
        glfContainer.FieldByName("vlExercicioAtual").AsCurrency += parvlExercicioAtual
        glfContainer.FieldByName("vlExercicioAnterior").AsCurrency += parvlExercicioAnterior

    End Sub

    ''' <summary>
    ''' Appends one list entry mapping a target row to a dotted level code; the description field
    ''' stays unset.
    ''' </summary>
    Private Sub subInsereNivel(ByVal parListaNives As SULibrary.clsContainer, ByVal parNrLinha As Short, ByVal parNivel As String)
        parListaNives.Insert()
        parListaNives.FieldByName("nrLinha").AsInteger = parNrLinha
        parListaNives.FieldByName("idNivel").AsString = parNivel
    End Sub

    ''' <summary>
    ''' Static level list for the 2016 layout. Rows 1 to 57 are assets and rows 67 to 113 are
    ''' liabilities and equity. The rows in between are left for the totals and fixed rows that the
    ''' layout routine adds. Codes with "X" leave segment 5 unfiltered in TCE_ES_CalculaResultados.
    ''' </summary>
    Private Sub subPreencheListaNiveis_2016(ByVal parListaNiveis As SULibrary.clsContainer)
        parListaNiveis.AddField("nrLinha", SULibrary.enuContainerDataType.gldFAInteger)
        parListaNiveis.AddField("idNivel", SULibrary.enuContainerDataType.gldFAString)
        parListaNiveis.AddField("dsContaContabil", SULibrary.enuContainerDataType.gldFAString)

        subInsereNivel(parListaNiveis, 1, "1.1")
        subInsereNivel(parListaNiveis, 2, "1.1.1")
        subInsereNivel(parListaNiveis, 3, "1.1.2")
        subInsereNivel(parListaNiveis, 4, "1.1.2.1")
        subInsereNivel(parListaNiveis, 5, "1.1.2.2")
        subInsereNivel(parListaNiveis, 6, "1.1.2.3")
        subInsereNivel(parListaNiveis, 7, "1.1.2.4")
        subInsereNivel(parListaNiveis, 8, "1.1.2.5")
        subInsereNivel(parListaNiveis, 9, "1.1.2.6")
        subInsereNivel(parListaNiveis, 10, "1.1.2.9")
        subInsereNivel(parListaNiveis, 11, "1.1.3")
        subInsereNivel(parListaNiveis, 12, "1.1.4")
        subInsereNivel(parListaNiveis, 13, "1.1.5")
        subInsereNivel(parListaNiveis, 14, "1.1.9")
        subInsereNivel(parListaNiveis, 15, "1.2")
        subInsereNivel(parListaNiveis, 16, "1.2.1")
        subInsereNivel(parListaNiveis, 17, "1.2.1.1")
        subInsereNivel(parListaNiveis, 18, "1.2.1.1.X.01'")
        subInsereNivel(parListaNiveis, 19, "1.2.1.1.X.02")
        subInsereNivel(parListaNiveis, 20, "1.2.1.1.X.03")
        subInsereNivel(parListaNiveis, 21, "1.2.1.1.X.04")
        subInsereNivel(parListaNiveis, 22, "1.2.1.1.X.05")
        subInsereNivel(parListaNiveis, 23, "1.2.1.1.X.99")
        subInsereNivel(parListaNiveis, 24, "1.2.1.2")
        subInsereNivel(parListaNiveis, 25, "1.2.1.3")
        subInsereNivel(parListaNiveis, 26, "1.2.1.4")
        subInsereNivel(parListaNiveis, 27, "1.2.1.9")
        subInsereNivel(parListaNiveis, 28, "1.2.2")
        subInsereNivel(parListaNiveis, 29, "1.2.2.1")
        subInsereNivel(parListaNiveis, 30, "1.2.2.1.X.01")
        subInsereNivel(parListaNiveis, 31, "1.2.2.1.X.02")
        subInsereNivel(parListaNiveis, 32, "1.2.2.9.X.01")
        subInsereNivel(parListaNiveis, 33, "1.2.2.2")
        subInsereNivel(parListaNiveis, 34, "1.2.2.8")
        subInsereNivel(parListaNiveis, 35, "1.2.2.9.X.02")
        subInsereNivel(parListaNiveis, 36, "1.2.2.3")
        subInsereNivel(parListaNiveis, 37, "1.2.2.9.X.03")
        subInsereNivel(parListaNiveis, 38, "1.2.2.7")
        subInsereNivel(parListaNiveis, 39, "1.2.2.9.X.04")
        subInsereNivel(parListaNiveis, 40, "1.2.3")
        subInsereNivel(parListaNiveis, 41, "1.2.3.1")
        subInsereNivel(parListaNiveis, 42, "1.2.3.8.1.01")
        ' Several codes listed under one row all add into that row. Here three depreciation-style
        ' codes feed row 42 together with 1.2.3.8.1.01.
        subInsereNivel(parListaNiveis, 42, "1.2.3.8.1.03")
        subInsereNivel(parListaNiveis, 42, "1.2.3.8.1.05")
        subInsereNivel(parListaNiveis, 43, "1.2.3.9.1.01")
        subInsereNivel(parListaNiveis, 44, "1.2.3.2")
        subInsereNivel(parListaNiveis, 45, "1.2.3.8.1.02")
        subInsereNivel(parListaNiveis, 45, "1.2.3.8.1.04")
        subInsereNivel(parListaNiveis, 45, "1.2.3.8.1.06")
        subInsereNivel(parListaNiveis, 46, "1.2.3.9.1.02")
        subInsereNivel(parListaNiveis, 47, "1.2.4")
        subInsereNivel(parListaNiveis, 48, "1.2.4.1")
        subInsereNivel(parListaNiveis, 49, "1.2.4.8.1.01")
        subInsereNivel(parListaNiveis, 50, "1.2.4.9.1.01")
        subInsereNivel(parListaNiveis, 51, "1.2.4.2")
        subInsereNivel(parListaNiveis, 52, "1.2.4.8.1.02")
        subInsereNivel(parListaNiveis, 53, "1.2.4.9.1.02")
        subInsereNivel(parListaNiveis, 54, "1.2.4.3")
        subInsereNivel(parListaNiveis, 55, "1.2.4.8.1.03")
        subInsereNivel(parListaNiveis, 56, "1.2.4.9.1.03")
        subInsereNivel(parListaNiveis, 57, "1.2.5")

        ' Liabilities start at row 67. The routine's totals refer to rows 67 and 83 and to the
        ' range 102 to 108, so these numbers must stay in step with
        ' TCE_ES_DetalhamentoAnexo14_2016.
        subInsereNivel(parListaNiveis, 67, "2.1")
        subInsereNivel(parListaNiveis, 68, "2.1.1")
        subInsereNivel(parListaNiveis, 69, "2.1.1.1")
        subInsereNivel(parListaNiveis, 70, "2.1.1.2")
        subInsereNivel(parListaNiveis, 71, "2.1.1.3")
        subInsereNivel(parListaNiveis, 72, "2.1.1.4")
        subInsereNivel(parListaNiveis, 73, "2.1.2")
        subInsereNivel(parListaNiveis, 74, "2.1.3")
        subInsereNivel(parListaNiveis, 75, "2.1.4")
        subInsereNivel(parListaNiveis, 76, "2.1.7")
        subInsereNivel(parListaNiveis, 77, "2.1.7.1")
        subInsereNivel(parListaNiveis, 78, "2.1.7.3")
        subInsereNivel(parListaNiveis, 79, "2.1.7.4")
        subInsereNivel(parListaNiveis, 80, "2.1.7.6")
        subInsereNivel(parListaNiveis, 81, "2.1.7.9")
        subInsereNivel(parListaNiveis, 82, "2.1.8")

        subInsereNivel(parListaNiveis, 83, "2.2")
        subInsereNivel(parListaNiveis, 84, "2.2.1")
        subInsereNivel(parListaNiveis, 85, "2.2.1.1")
        subInsereNivel(parListaNiveis, 86, "2.2.1.2")
        subInsereNivel(parListaNiveis, 87, "2.2.1.3")
        subInsereNivel(parListaNiveis, 88, "2.2.1.4")
        subInsereNivel(parListaNiveis, 89, "2.2.2")
        subInsereNivel(parListaNiveis, 90, "2.2.3")
        subInsereNivel(parListaNiveis, 91, "2.2.4")
        subInsereNivel(parListaNiveis, 92, "2.2.7")
        subInsereNivel(parListaNiveis, 93, "2.2.7.1")
        subInsereNivel(parListaNiveis, 94, "2.2.7.2")
        subInsereNivel(parListaNiveis, 95, "2.2.7.3")
        subInsereNivel(parListaNiveis, 96, "2.2.7.4")
        subInsereNivel(parListaNiveis, 97, "2.2.7.6")
        subInsereNivel(parListaNiveis, 98, "2.2.7.9")
        subInsereNivel(parListaNiveis, 99, "2.2.8")
        subInsereNivel(parListaNiveis, 100, "2.2.9")

        subInsereNivel(parListaNiveis, 102, "2.3.1")
        subInsereNivel(parListaNiveis, 103, "2.3.2")
        subInsereNivel(parListaNiveis, 104, "2.3.3")
        subInsereNivel(parListaNiveis, 105, "2.3.4")
        subInsereNivel(parListaNiveis, 106, "2.3.5")
        subInsereNivel(parListaNiveis, 107, "2.3.6")
        subInsereNivel(parListaNiveis, 108, "2.3.7")
        ' The 2.3.7 entries never take the loaded-balance branch; each is summed by SQL and
        ' negated before it adds into its row. Code 2.3.7.2.X.01 is listed under both 109 and 112,
        ' so its value is added to both rows.
        subInsereNivel(parListaNiveis, 109, "2.3.7.1.X.01")
        subInsereNivel(parListaNiveis, 109, "2.3.7.2.X.01")
        subInsereNivel(parListaNiveis, 109, "2.3.7.2.X.04")
        subInsereNivel(parListaNiveis, 110, "2.3.7.1.X.02")
        subInsereNivel(parListaNiveis, 110, "2.3.7.2.X.02")
        subInsereNivel(parListaNiveis, 110, "2.3.7.2.X.05")
        subInsereNivel(parListaNiveis, 111, "2.3.7.1.X.03")
        subInsereNivel(parListaNiveis, 111, "2.3.7.2.X.03")
        subInsereNivel(parListaNiveis, 112, "2.3.7.1.X.04")
        subInsereNivel(parListaNiveis, 112, "2.3.7.2.X.01")
        subInsereNivel(parListaNiveis, 112, "2.3.7.2.X.06")
        subInsereNivel(parListaNiveis, 113, "2.3.9")
    End Sub

    ''' <summary>
    ''' Level list for the 2017 layout. Compared with 2016, the long-term asset group moves to row
    ''' 16 and later rows shift down by one. Rows 14, 82, 100 and 104 are left unused, which is why
    ''' the routine's totals use rows 16, 68, 85 and 105 to 111 plus 116.
    ''' </summary>
    Private Sub subPreencheListaNiveis_2017(ByVal parListaNiveis As SULibrary.clsContainer)
        parListaNiveis.AddField("nrLinha", SULibrary.enuContainerDataType.gldFAInteger)
        parListaNiveis.AddField("idNivel", SULibrary.enuContainerDataType.gldFAString)
        parListaNiveis.AddField("dsContaContabil", SULibrary.enuContainerDataType.gldFAString)

        subInsereNivel(parListaNiveis, 1, "1.1")
        subInsereNivel(parListaNiveis, 2, "1.1.1")
        subInsereNivel(parListaNiveis, 3, "1.1.2")
        subInsereNivel(parListaNiveis, 4, "1.1.2.1")
        subInsereNivel(parListaNiveis, 5, "1.1.2.2")
        subInsereNivel(parListaNiveis, 6, "1.1.2.3")
        subInsereNivel(parListaNiveis, 7, "1.1.2.4")
        subInsereNivel(parListaNiveis, 8, "1.1.2.5")
        subInsereNivel(parListaNiveis, 9, "1.1.2.6")
        subInsereNivel(parListaNiveis, 10, "1.1.2.9")
        subInsereNivel(parListaNiveis, 11, "1.1.3")
        subInsereNivel(parListaNiveis, 12, "1.1.4")
        subInsereNivel(parListaNiveis, 13, "1.1.5")
        subInsereNivel(parListaNiveis, 15, "1.1.9")
        subInsereNivel(parListaNiveis, 16, "1.2")
        subInsereNivel(parListaNiveis, 17, "1.2.1")
        subInsereNivel(parListaNiveis, 18, "1.2.1.1")
        subInsereNivel(parListaNiveis, 19, "1.2.1.1.X.01'")
        subInsereNivel(parListaNiveis, 20, "1.2.1.1.X.02")
        subInsereNivel(parListaNiveis, 21, "1.2.1.1.X.03")
        subInsereNivel(parListaNiveis, 22, "1.2.1.1.X.04")
        subInsereNivel(parListaNiveis, 23, "1.2.1.1.X.05")
        subInsereNivel(parListaNiveis, 24, "1.2.1.1.X.99")
        subInsereNivel(parListaNiveis, 25, "1.2.1.2")
        subInsereNivel(parListaNiveis, 26, "1.2.1.3")
        subInsereNivel(parListaNiveis, 27, "1.2.1.4")
        subInsereNivel(parListaNiveis, 28, "1.2.1.9")
        subInsereNivel(parListaNiveis, 29, "1.2.2")
        subInsereNivel(parListaNiveis, 30, "1.2.2.1")
        subInsereNivel(parListaNiveis, 31, "1.2.2.1.X.01")
        subInsereNivel(parListaNiveis, 32, "1.2.2.1.X.02")
        subInsereNivel(parListaNiveis, 33, "1.2.2.9.X.01")
        subInsereNivel(parListaNiveis, 34, "1.2.2.2")
        subInsereNivel(parListaNiveis, 35, "1.2.2.8")
        subInsereNivel(parListaNiveis, 36, "1.2.2.9.X.02")
        subInsereNivel(parListaNiveis, 37, "1.2.2.3")
        subInsereNivel(parListaNiveis, 38, "1.2.2.9.X.03")
        subInsereNivel(parListaNiveis, 39, "1.2.2.7")
        subInsereNivel(parListaNiveis, 40, "1.2.2.9.X.04")
        subInsereNivel(parListaNiveis, 41, "1.2.3")
        subInsereNivel(parListaNiveis, 42, "1.2.3.1")
        subInsereNivel(parListaNiveis, 43, "1.2.3.8.1.01")
        subInsereNivel(parListaNiveis, 43, "1.2.3.8.1.03")
        subInsereNivel(parListaNiveis, 43, "1.2.3.8.1.05")
        subInsereNivel(parListaNiveis, 44, "1.2.3.9.1.01")
        subInsereNivel(parListaNiveis, 45, "1.2.3.2")
        subInsereNivel(parListaNiveis, 46, "1.2.3.8.1.02")
        subInsereNivel(parListaNiveis, 46, "1.2.3.8.1.04")
        subInsereNivel(parListaNiveis, 46, "1.2.3.8.1.06")
        subInsereNivel(parListaNiveis, 47, "1.2.3.9.1.02")
        subInsereNivel(parListaNiveis, 48, "1.2.4")
        subInsereNivel(parListaNiveis, 49, "1.2.4.1")
        subInsereNivel(parListaNiveis, 50, "1.2.4.8.1.01")
        subInsereNivel(parListaNiveis, 51, "1.2.4.9.1.01")
        subInsereNivel(parListaNiveis, 52, "1.2.4.2")
        subInsereNivel(parListaNiveis, 53, "1.2.4.8.1.02")
        subInsereNivel(parListaNiveis, 54, "1.2.4.9.1.02")
        subInsereNivel(parListaNiveis, 55, "1.2.4.3")
        subInsereNivel(parListaNiveis, 56, "1.2.4.8.1.03")
        subInsereNivel(parListaNiveis, 57, "1.2.4.9.1.03")
        subInsereNivel(parListaNiveis, 58, "1.2.5")

        subInsereNivel(parListaNiveis, 68, "2.1")
        subInsereNivel(parListaNiveis, 69, "2.1.1")
        subInsereNivel(parListaNiveis, 70, "2.1.1.1")
        subInsereNivel(parListaNiveis, 71, "2.1.1.2")
        subInsereNivel(parListaNiveis, 72, "2.1.1.3")
        subInsereNivel(parListaNiveis, 73, "2.1.1.4")
        subInsereNivel(parListaNiveis, 74, "2.1.2")
        subInsereNivel(parListaNiveis, 75, "2.1.3")
        subInsereNivel(parListaNiveis, 76, "2.1.4")
        subInsereNivel(parListaNiveis, 77, "2.1.7")
        subInsereNivel(parListaNiveis, 78, "2.1.7.1")
        subInsereNivel(parListaNiveis, 79, "2.1.7.3")
        subInsereNivel(parListaNiveis, 80, "2.1.7.4")
        subInsereNivel(parListaNiveis, 81, "2.1.7.6")
        subInsereNivel(parListaNiveis, 83, "2.1.7.9")
        subInsereNivel(parListaNiveis, 84, "2.1.8")

        subInsereNivel(parListaNiveis, 85, "2.2")
        subInsereNivel(parListaNiveis, 86, "2.2.1")
        subInsereNivel(parListaNiveis, 87, "2.2.1.1")
        subInsereNivel(parListaNiveis, 88, "2.2.1.2")
        subInsereNivel(parListaNiveis, 89, "2.2.1.3")
        subInsereNivel(parListaNiveis, 90, "2.2.1.4")
        subInsereNivel(parListaNiveis, 91, "2.2.2")
        subInsereNivel(parListaNiveis, 92, "2.2.3")
        subInsereNivel(parListaNiveis, 93, "2.2.4")
        subInsereNivel(parListaNiveis, 94, "2.2.7")
        subInsereNivel(parListaNiveis, 95, "2.2.7.1")
        subInsereNivel(parListaNiveis, 96, "2.2.7.2")
        subInsereNivel(parListaNiveis, 97, "2.2.7.3")
        subInsereNivel(parListaNiveis, 98, "2.2.7.4")
        subInsereNivel(parListaNiveis, 99, "2.2.7.6")
        subInsereNivel(parListaNiveis, 101, "2.2.7.9")
        subInsereNivel(parListaNiveis, 102, "2.2.8")
        subInsereNivel(parListaNiveis, 103, "2.2.9")

        subInsereNivel(parListaNiveis, 105, "2.3.1")
        subInsereNivel(parListaNiveis, 106, "2.3.2")
        subInsereNivel(parListaNiveis, 107, "2.3.3")
        subInsereNivel(parListaNiveis, 108, "2.3.4")
        subInsereNivel(parListaNiveis, 109, "2.3.5")
        subInsereNivel(parListaNiveis, 110, "2.3.6")
        subInsereNivel(parListaNiveis, 111, "2.3.7")
        subInsereNivel(parListaNiveis, 112, "2.3.7.1.X.01")
        subInsereNivel(parListaNiveis, 112, "2.3.7.2.X.01")
        subInsereNivel(parListaNiveis, 112, "2.3.7.2.X.04")
        subInsereNivel(parListaNiveis, 113, "2.3.7.1.X.02")
        subInsereNivel(parListaNiveis, 113, "2.3.7.2.X.02")
        subInsereNivel(parListaNiveis, 113, "2.3.7.2.X.05")
        subInsereNivel(parListaNiveis, 114, "2.3.7.1.X.03")
        subInsereNivel(parListaNiveis, 114, "2.3.7.2.X.03")
        subInsereNivel(parListaNiveis, 115, "2.3.7.1.X.04")
        subInsereNivel(parListaNiveis, 115, "2.3.7.2.X.01")
        subInsereNivel(parListaNiveis, 115, "2.3.7.2.X.06")
        subInsereNivel(parListaNiveis, 116, "2.3.9")
    End Sub

    ''' <summary>
    ''' Level list for the 2018 layout. It adds 1.2.1.1.X.06 as row 24, shifting every later asset
    ''' row down by one compared with 2017. This is why the 2018 routine puts its totals one row
    ''' further on.
    ''' </summary>
    Private Sub subPreencheListaNiveis_2018(ByVal parListaNiveis As SULibrary.clsContainer)
        parListaNiveis.AddField("nrLinha", SULibrary.enuContainerDataType.gldFAInteger)
        parListaNiveis.AddField("idNivel", SULibrary.enuContainerDataType.gldFAString)
        parListaNiveis.AddField("dsContaContabil", SULibrary.enuContainerDataType.gldFAString)

        subInsereNivel(parListaNiveis, 1, "1.1")
        subInsereNivel(parListaNiveis, 2, "1.1.1")
        subInsereNivel(parListaNiveis, 3, "1.1.2")
        subInsereNivel(parListaNiveis, 4, "1.1.2.1")
        subInsereNivel(parListaNiveis, 5, "1.1.2.2")
        subInsereNivel(parListaNiveis, 6, "1.1.2.3")
        subInsereNivel(parListaNiveis, 7, "1.1.2.4")
        subInsereNivel(parListaNiveis, 8, "1.1.2.5")
        subInsereNivel(parListaNiveis, 9, "1.1.2.6")
        subInsereNivel(parListaNiveis, 10, "1.1.2.9")
        subInsereNivel(parListaNiveis, 11, "1.1.3")
        subInsereNivel(parListaNiveis, 12, "1.1.4")
        subInsereNivel(parListaNiveis, 13, "1.1.5")
        subInsereNivel(parListaNiveis, 15, "1.1.9")
        subInsereNivel(parListaNiveis, 16, "1.2")
        subInsereNivel(parListaNiveis, 17, "1.2.1")
        subInsereNivel(parListaNiveis, 18, "1.2.1.1")
        subInsereNivel(parListaNiveis, 19, "1.2.1.1.X.01")
        subInsereNivel(parListaNiveis, 20, "1.2.1.1.X.02")
        subInsereNivel(parListaNiveis, 21, "1.2.1.1.X.03")
        subInsereNivel(parListaNiveis, 22, "1.2.1.1.X.04")
        subInsereNivel(parListaNiveis, 23, "1.2.1.1.X.05")
        subInsereNivel(parListaNiveis, 24, "1.2.1.1.X.06")
        subInsereNivel(parListaNiveis, 25, "1.2.1.1.X.99")
        subInsereNivel(parListaNiveis, 26, "1.2.1.2")
        subInsereNivel(parListaNiveis, 27, "1.2.1.3")
        subInsereNivel(parListaNiveis, 28, "1.2.1.4")
        subInsereNivel(parListaNiveis, 29, "1.2.1.9")
        subInsereNivel(parListaNiveis, 30, "1.2.2")
        subInsereNivel(parListaNiveis, 31, "1.2.2.1")
        subInsereNivel(parListaNiveis, 32, "1.2.2.1.X.01")
        subInsereNivel(parListaNiveis, 33, "1.2.2.1.X.02")
        subInsereNivel(parListaNiveis, 34, "1.2.2.9.X.01")
        subInsereNivel(parListaNiveis, 35, "1.2.2.2")
        subInsereNivel(parListaNiveis, 36, "1.2.2.8")
        subInsereNivel(parListaNiveis, 37, "1.2.2.9.X.02")
        subInsereNivel(parListaNiveis, 38, "1.2.2.3")
        subInsereNivel(parListaNiveis, 39, "1.2.2.9.X.03")
        subInsereNivel(parListaNiveis, 40, "1.2.2.7")
        subInsereNivel(parListaNiveis, 41, "1.2.2.9.X.04")
        subInsereNivel(parListaNiveis, 42, "1.2.3")
        subInsereNivel(parListaNiveis, 43, "1.2.3.1")
        subInsereNivel(parListaNiveis, 44, "1.2.3.8.1.01")
        subInsereNivel(parListaNiveis, 44, "1.2.3.8.1.03")
        subInsereNivel(parListaNiveis, 44, "1.2.3.8.1.05")
        subInsereNivel(parListaNiveis, 45, "1.2.3.9.1.01")
        subInsereNivel(parListaNiveis, 46, "1.2.3.2")
        subInsereNivel(parListaNiveis, 47, "1.2.3.8.1.02")
        subInsereNivel(parListaNiveis, 47, "1.2.3.8.1.04")
        subInsereNivel(parListaNiveis, 47, "1.2.3.8.1.06")
        subInsereNivel(parListaNiveis, 48, "1.2.3.9.1.02")
        subInsereNivel(parListaNiveis, 49, "1.2.4")
        subInsereNivel(parListaNiveis, 50, "1.2.4.1")
        subInsereNivel(parListaNiveis, 51, "1.2.4.8.1.01")
        subInsereNivel(parListaNiveis, 52, "1.2.4.9.1.01")
        subInsereNivel(parListaNiveis, 53, "1.2.4.2")
        subInsereNivel(parListaNiveis, 54, "1.2.4.8.1.02")
        subInsereNivel(parListaNiveis, 55, "1.2.4.9.1.02")
        subInsereNivel(parListaNiveis, 56, "1.2.4.3")
        subInsereNivel(parListaNiveis, 57, "1.2.4.8.1.03")
        subInsereNivel(parListaNiveis, 58, "1.2.4.9.1.03")
        subInsereNivel(parListaNiveis, 59, "1.2.5")

        subInsereNivel(parListaNiveis, 69, "2.1")
        subInsereNivel(parListaNiveis, 70, "2.1.1")
        subInsereNivel(parListaNiveis, 71, "2.1.1.1")
        subInsereNivel(parListaNiveis, 72, "2.1.1.2")
        subInsereNivel(parListaNiveis, 73, "2.1.1.3")
        subInsereNivel(parListaNiveis, 74, "2.1.1.4")
        subInsereNivel(parListaNiveis, 75, "2.1.2")
        subInsereNivel(parListaNiveis, 76, "2.1.3")
        subInsereNivel(parListaNiveis, 77, "2.1.4")
        subInsereNivel(parListaNiveis, 78, "2.1.7")
        subInsereNivel(parListaNiveis, 79, "2.1.7.1")
        subInsereNivel(parListaNiveis, 80, "2.1.7.3")
        subInsereNivel(parListaNiveis, 81, "2.1.7.4")
        subInsereNivel(parListaNiveis, 82, "2.1.7.6")
        subInsereNivel(parListaNiveis, 84, "2.1.7.9")
        subInsereNivel(parListaNiveis, 85, "2.1.8")

        subInsereNivel(parListaNiveis, 86, "2.2")
        subInsereNivel(parListaNiveis, 87, "2.2.1")
        subInsereNivel(parListaNiveis, 88, "2.2.1.1")
        subInsereNivel(parListaNiveis, 89, "2.2.1.2")
        subInsereNivel(parListaNiveis, 90, "2.2.1.3")
        subInsereNivel(parListaNiveis, 91, "2.2.1.4")
        subInsereNivel(parListaNiveis, 92, "2.2.2")
        subInsereNivel(parListaNiveis, 93, "2.2.3")
        subInsereNivel(parListaNiveis, 94, "2.2.4")
        subInsereNivel(parListaNiveis, 95, "2.2.7")
        subInsereNivel(parListaNiveis, 96, "2.2.7.1")
        subInsereNivel(parListaNiveis, 97, "2.2.7.2")
        subInsereNivel(parListaNiveis, 98, "2.2.7.3")
        subInsereNivel(parListaNiveis, 99, "2.2.7.4")
        subInsereNivel(parListaNiveis, 100, "2.2.7.6")
        subInsereNivel(parListaNiveis, 102, "2.2.7.9")
        subInsereNivel(parListaNiveis, 103, "2.2.8")
        subInsereNivel(parListaNiveis, 104, "2.2.9")

        subInsereNivel(parListaNiveis, 106, "2.3.1")
        subInsereNivel(parListaNiveis, 107, "2.3.2")
        subInsereNivel(parListaNiveis, 108, "2.3.3")
        subInsereNivel(parListaNiveis, 109, "2.3.4")
        subInsereNivel(parListaNiveis, 110, "2.3.5")
        subInsereNivel(parListaNiveis, 111, "2.3.6")
        subInsereNivel(parListaNiveis, 112, "2.3.7")
        subInsereNivel(parListaNiveis, 113, "2.3.7.1.X.01")
        subInsereNivel(parListaNiveis, 113, "2.3.7.2.X.01")
        subInsereNivel(parListaNiveis, 113, "2.3.7.2.X.04")
        subInsereNivel(parListaNiveis, 114, "2.3.7.1.X.02")
        subInsereNivel(parListaNiveis, 114, "2.3.7.2.X.02")
        subInsereNivel(parListaNiveis, 114, "2.3.7.2.X.05")
        subInsereNivel(parListaNiveis, 115, "2.3.7.1.X.03")
        subInsereNivel(parListaNiveis, 115, "2.3.7.2.X.03")
        subInsereNivel(parListaNiveis, 116, "2.3.7.1.X.04")
        subInsereNivel(parListaNiveis, 116, "2.3.7.2.X.01")
        subInsereNivel(parListaNiveis, 116, "2.3.7.2.X.06")
        subInsereNivel(parListaNiveis, 117, "2.3.9")
    End Sub

    Private Sub subPreencheListaNiveis_2019(ByVal parListaNiveis As SULibrary.clsContainer)
        parListaNiveis.AddField("nrLinha", SULibrary.enuContainerDataType.gldFAInteger)
        parListaNiveis.AddField("idNivel", SULibrary.enuContainerDataType.gldFAString)
        parListaNiveis.AddField("dsContaContabil", SULibrary.enuContainerDataType.gldFAString)

        subInsereNivel(parListaNiveis, 1, "1.1")
        subInsereNivel(parListaNiveis, 2, "1.1.1")
        subInsereNivel(parListaNiveis, 3, "1.1.2")
        subInsereNivel(parListaNiveis, 4, "1.1.2.1")
        subInsereNivel(parListaNiveis, 5, "1.1.2.2")
        subInsereNivel(parListaNiveis, 6, "1.1.2.3")
        subInsereNivel(parListaNiveis, 7, "1.1.2.4")
        subInsereNivel(parListaNiveis, 8, "1.1.2.5")
        subInsereNivel(parListaNiveis, 9, "1.1.2.6")
        subInsereNivel(parListaNiveis, 10, "1.1.2.9")
        subInsereNivel(parListaNiveis, 11, "1.1.3")
        subInsereNivel(parListaNiveis, 12, "1.1.4")
        subInsereNivel(parListaNiveis, 13, "1.1.5")
        subInsereNivel(parListaNiveis, 15, "1.1.9")
        subInsereNivel(parListaNiveis, 16, "1.2")
        subInsereNivel(parListaNiveis, 17, "1.2.1")
        subInsereNivel(parListaNiveis, 18, "1.2.1.1")
        subInsereNivel(parListaNiveis, 19, "1.2.1.1.X.01")
        subInsereNivel(parListaNiveis, 20, "1.2.1.1.X.02")
        subInsereNivel(parListaNiveis, 21, "1.2.1.1.X.03")
        subInsereNivel(parListaNiveis, 22, "1.2.1.1.X.04")
        subInsereNivel(parListaNiveis, 23, "1.2.1.1.X.05")
        subInsereNivel(parListaNiveis, 24, "1.2.1.1.X.06")
        subInsereNivel(parListaNiveis, 25, "1.2.1.1.X.99")
        subInsereNivel(parListaNiveis, 26, "1.2.1.2")
        subInsereNivel(parListaNiveis, 27, "1.2.1.3")
        subInsereNivel(parListaNiveis, 28, "1.2.1.4")
        subInsereNivel(parListaNiveis, 29, "1.2.1.9")
        subInsereNivel(parListaNiveis, 30, "1.2.2")
        subInsereNivel(parListaNiveis, 31, "1.2.2.1")
        subInsereNivel(parListaNiveis, 32, "1.2.2.1.X.01")
        subInsereNivel(parListaNiveis, 33, "1.2.2.1.X.02")
        subInsereNivel(parListaNiveis, 34, "1.2.2.9.X.01")
        subInsereNivel(parListaNiveis, 35, "1.2.2.2")
        subInsereNivel(parListaNiveis, 36, "1.2.2.8")
        subInsereNivel(parListaNiveis, 37, "1.2.2.9.X.02")
        subInsereNivel(parListaNiveis, 38, "1.2.2.3")
        subInsereNivel(parListaNiveis, 39, "1.2.2.9.X.03")
        subInsereNivel(parListaNiveis, 40, "1.2.2.7")
        subInsereNivel(parListaNiveis, 41, "1.2.2.9.X.04")
        subInsereNivel(parListaNiveis, 42, "1.2.3")
        subInsereNivel(parListaNiveis, 43, "1.2.3.1")
        subInsereNivel(parListaNiveis, 44, "1.2.3.8.1.01")
        subInsereNivel(parListaNiveis, 44, "1.2.3.8.1.03")
        subInsereNivel(parListaNiveis, 44, "1.2.3.8.1.05")
        subInsereNivel(parListaNiveis, 45, "1.2.3.9.1.01")
        subInsereNivel(parListaNiveis, 46, "1.2.3.2")
        subInsereNivel(parListaNiveis, 47, "1.2.3.8.1.02")
        subInsereNivel(parListaNiveis, 47, "1.2.3.8.1.04")
        subInsereNivel(parListaNiveis, 47, "1.2.3.8.1.06")
        subInsereNivel(parListaNiveis, 48, "1.2.3.9.1.02")
        subInsereNivel(parListaNiveis, 49, "1.2.3.7")
        subInsereNivel(parListaNiveis, 50, "1.2.4")
        subInsereNivel(parListaNiveis, 51, "1.2.4.1")

        subInsereNivel(parListaNiveis, 52, "1.2.4.8.1.01")
        subInsereNivel(parListaNiveis, 53, "1.2.4.9.1.01")
        subInsereNivel(parListaNiveis, 54, "1.2.4.2")

        subInsereNivel(parListaNiveis, 55, "1.2.4.8.1.02")
        subInsereNivel(parListaNiveis, 56, "1.2.4.9.1.02")
        subInsereNivel(parListaNiveis, 57, "1.2.4.3")
        subInsereNivel(parListaNiveis, 58, "1.2.4.8.1.03")
        subInsereNivel(parListaNiveis, 59, "1.2.4.9.1.03")
        subInsereNivel(parListaNiveis, 60, "1.2.5")

        subInsereNivel(parListaNiveis, 70, "2.1")
        subInsereNivel(parListaNiveis, 71, "2.1.1")
        subInsereNivel(parListaNiveis, 72, "2.1.1.1")
        subInsereNivel(parListaNiveis, 73, "2.1.1.2")
        subInsereNivel(parListaNiveis, 74, "2.1.1.3")
        subInsereNivel(parListaNiveis, 75, "2.1.1.4")
        subInsereNivel(parListaNiveis, 76, "2.1.2")
        subInsereNivel(parListaNiveis, 77, "2.1.3")
        subInsereNivel(parListaNiveis, 78, "2.1.4")
        subInsereNivel(parListaNiveis, 79, "2.1.7")
        subInsereNivel(parListaNiveis, 80, "2.1.7.1")
        subInsereNivel(parListaNiveis, 81, "2.1.7.3")
        subInsereNivel(parListaNiveis, 82, "2.1.7.4")
        subInsereNivel(parListaNiveis, 83, "2.1.7.6")
        subInsereNivel(parListaNiveis, 85, "2.1.7.9")
        subInsereNivel(parListaNiveis, 86, "2.1.8")

        subInsereNivel(parListaNiveis, 87, "2.2")
        subInsereNivel(parListaNiveis, 88, "2.2.1")
        subInsereNivel(parListaNiveis, 89, "2.2.1.1")
        subInsereNivel(parListaNiveis, 90, "2.2.1.2")
        subInsereNivel(parListaNiveis, 91, "2.2.1.3")
        subInsereNivel(parListaNiveis, 92, "2.2.1.4")
        subInsereNivel(parListaNiveis, 93, "2.2.2")
        subInsereNivel(parListaNiveis, 94, "2.2.3")
        subInsereNivel(parListaNiveis, 95, "2.2.4")
        subInsereNivel(parListaNiveis, 96, "2.2.7")
        subInsereNivel(parListaNiveis, 97, "2.2.7.1")
        subInsereNivel(parListaNiveis, 98, "2.2.7.2")
        subInsereNivel(parListaNiveis, 99, "2.2.7.3")
        subInsereNivel(parListaNiveis, 100, "2.2.7.4")
        subInsereNivel(parListaNiveis, 101, "2.2.7.6")
        subInsereNivel(parListaNiveis, 103, "2.2.7.9")
        subInsereNivel(parListaNiveis, 104, "2.2.8")
        subInsereNivel(parListaNiveis, 105, "2.2.9")

        subInsereNivel(parListaNiveis, 107, "2.3.1")
        subInsereNivel(parListaNiveis, 108, "2.3.2")
        subInsereNivel(parListaNiveis, 109, "2.3.3")
        subInsereNivel(parListaNiveis, 110, "2.3.4")
        subInsereNivel(parListaNiveis, 111, "2.3.5")
        subInsereNivel(parListaNiveis, 112, "2.3.6")
        subInsereNivel(parListaNiveis, 113, "2.3.7")
        subInsereNivel(parListaNiveis, 114, "2.3.7.1.X.01")
        subInsereNivel(parListaNiveis, 114, "2.3.7.2.X.01")
        subInsereNivel(parListaNiveis, 114, "2.3.7.2.X.04")
        subInsereNivel(parListaNiveis, 115, "2.3.7.1.X.02")
        subInsereNivel(parListaNiveis, 115, "2.3.7.2.X.02")
        subInsereNivel(parListaNiveis, 115, "2.3.7.2.X.05")
        subInsereNivel(parListaNiveis, 116, "2.3.7.1.X.03")
        subInsereNivel(parListaNiveis, 116, "2.3.7.2.X.03")
        subInsereNivel(parListaNiveis, 117, "2.3.7.1.X.04")
        subInsereNivel(parListaNiveis, 117, "2.3.7.2.X.01")
        subInsereNivel(parListaNiveis, 117, "2.3.7.2.X.06")
        subInsereNivel(parListaNiveis, 118, "2.3.9")
    End Sub

    ''' <summary>
    ''' Swaps rows between two line numbers for rows whose nrLinhaOriginal is still blank, saving
    ''' the old number in nrLinhaOriginal first. For example, with lines "5" and "7" a row on 5
    ''' moves to 7 and is marked "5". The mark keeps the row out of the next search so it is not
    ''' swapped back. The search uses parContainerDados; the writes go through glfContainerAnx13PCA.
    ''' </summary>
    Private Sub subInverterPosicaoLinhas(ByVal parContainerDados As SULibrary.clsContainer, ByVal parLinha1 As String, ByVal parLinha2 As String)
        '*** Aqui invertemos a linha pois quando encontramos uma ativa de forma invertida
        While parContainerDados.LocateWhere("(nrLinha = " & modFuncoesString.funSQLAjustaString(parLinha1) & " OR nrLinha = " & modFuncoesString.funSQLAjustaString(parLinha2) & ") AND nrLinhaOriginal = " & modFuncoesString.funSQLAjustaString(" "), True)
            glfContainerAnx13PCA.FieldByName("nrLinhaOriginal").AsString = parContainerDados.FieldByName("nrLinha").AsString
            If glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parLinha1 Then
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parLinha2
            ElseIf glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parLinha2 Then
                glfContainerAnx13PCA.FieldByName("nrLinha").AsString = parLinha1
            End If
        End While
    End Sub

    ''' <summary>
    ''' Returns the current-year register 20 line, adding the previous-exercise adjustment sum to
    ''' one of its fields when that sum is not zero. It reads glfDadosPatrimoniais, so it must run
    ''' after subGerarAnexo14 and funCalculaPatrimonioLiquido have filled it.
    ''' </summary>
    Private Function FunAjustarExercicioAnterior(ByRef locArquivoSICOM As clsMapeamentoArquivoSICOM, ByVal parAteMes As Short, ByVal parCdUG As String) As String

        Dim glfComando As String
        Dim glfRetornoSql As New SULibrary.clsContainer
        Dim locVlOrcamentoInicial As Decimal
        Dim locVlSaldoAnterior As Decimal
        Dim locRegistro20 As String
        Dim locTratandoCampos As String()
        Dim locValorTotal As Decimal

        glfComando = FunMontarConsultaAjusteExercicioAnterior(parAteMes, parCdUG)
        locVlOrcamentoInicial = supValorSQL(glfComando, 512, glbDatabaseMvtoODBC, "VlSaldoAtual", 0)

        locRegistro20 = locArquivoSICOM.funRetornaRegistro(20, "vlSaldoAtual", glfDadosPatrimoniais, 0)

        ' A zero adjustment returns the register exactly as funRetornaRegistro produced it.
        If locVlOrcamentoInicial = 0 Then
            Return locRegistro20
        Else
            locTratandoCampos = locRegistro20.Split(";")
            ' The adjustment is added to the field at index 21 of the semicolon-split line, and
            ' the line is then rejoined. For example, a field "1000.00" with an adjustment of 250
            ' becomes 1250.
            locValorTotal = Convert.ToDecimal(locTratandoCampos(21))
            locValorTotal = locValorTotal + locVlOrcamentoInicial
            locTratandoCampos(21) = Convert.ToString(locValorTotal)
            locRegistro20 = String.Join(";", locTratandoCampos)

            Return locRegistro20
        End If
    End Function
    ''' <summary>
    ''' Builds a query that sums movements from January 1 to the end of parAteMes for accounts whose
    ''' parent level falls under the 2.3.7.1.x.03 branches. The parent comes from the hierarchy
    ''' table in the PPA base, and only rows in subject group 18 count. The unit filter is added
    ''' unless the code is "9999".
    ''' </summary>
    Private Function FunMontarConsultaAjusteExercicioAnterior(ByVal parAteMes As Short, ByVal parCdUG As String) As String
        Dim glfComando As AutoStringBuilder
        glfComando = "SELECT "
        ' The sign follows the first digit of the parent level: levels starting with 1 or 3 give
        ' debit minus credit, and every other level gives credit minus debit. For example, debit
        ' 100 and credit 400 on a level starting with 2 give 300.
        glfComando &= "SUM((CASE WHEN LEFT(CC.cdNivelContabil, 1) In (1,3) "
        glfComando &= "   THEN SCC.VLDEBITOBRUTO - SCC.VLCREDITOBRUTO "
        glfComando &= "   ELSE SCC.VLCREDITOBRUTO - SCC.VLDEBITOBRUTO End)) As VlSaldoAtual "
        glfComando &= "FROM DBO.DATAVIEW_SALDO_CONTA_CONTABIL SCC "
        glfComando &= "  INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPAHIERARQUIAPLANOCONTA HPC " & _
                         " ON (SCC.CDCONTACONTABIL = HPC.CDCONTACONTABIL ) "
        glfComando &= "  INNER JOIN DBO.DATAVIEW_CONTA_CONTABIL CC  " & _
                        " On (HPC.CDCONTACONTABILPAI = CC.CDCONTACONTABIL) "
        glfComando &= "  INNER JOIN DBO.DATAVIEW_GRUPO_ASSUNTO GA  " & _
                        "On GA.CDCONTACONTABIL = SCC.CDCONTACONTABIL "
        glfComando &= "WHERE "
        ' The period always starts on January 1 of the exercise and ends on the last day of
        ' parAteMes.
        glfComando &= " DTMOVIMENTO BETWEEN " & _
                         funSQLAjustaData_SQLSemConversao("01/01/" & glbExercicio) & _
                         " AND " & _
                         funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiaMes(CDate("01/" & parAteMes & "/" & glbExercicio))) & _
                         " AND "
        ' Only the five 2.3.7.1.x.03 branches, with x from 1 to 5, are included, matched by prefix
        ' on the parent level.
        glfComando &= " (CC.CDNIVELCONTABIL LIKE '2.3.7.1.1.03%' or "
        glfComando &= "  CC.CDNIVELCONTABIL LIKE '2.3.7.1.2.03%' or "
        glfComando &= "  CC.CDNIVELCONTABIL LIKE '2.3.7.1.3.03%' or "
        glfComando &= "  CC.CDNIVELCONTABIL LIKE '2.3.7.1.4.03%' or "
        glfComando &= "  CC.CDNIVELCONTABIL LIKE '2.3.7.1.5.03%' ) AND "

        ' The unit code is pasted inside IN (…) as it stands. "9999" is the only value that leaves
        ' out the filter and sums every unit.
        If parCdUG <> "9999" Then
            glfComando &= "  SCC.CDUNIDADEGESTORA IN (" & parCdUG & ") AND "
        End If

        glfComando &= "  GA.CDGRUPOASSUNTO =  " & 18
        Return glfComando.ToString
    End Function
    ''' <summary>
    ''' Same query as FunMontarConsultaAjusteExercicioAnterior, except that it matches the
    ''' 2.3.7.1.x.02 parent level. funCalculaPatrimonioLiquido stores the resulting sum as the
    ''' 237102 row.
    ''' </summary>
    Private Function FunMontarConsultarResultadoExercicioAnterior(ByVal parAteMes As Short, ByVal parCdUG As String) As String
        Dim glfComando As AutoStringBuilder
        glfComando = "SELECT "
        glfComando &= "SUM((CASE WHEN LEFT(CC.cdNivelContabil, 1) In (1,3) "
        glfComando &= "   THEN SCC.VLDEBITOBRUTO - SCC.VLCREDITOBRUTO "
        glfComando &= "   ELSE SCC.VLCREDITOBRUTO - SCC.VLDEBITOBRUTO End)) As VlSaldoAtual "
        glfComando &= "FROM DBO.DATAVIEW_SALDO_CONTA_CONTABIL SCC "
        glfComando &= "  INNER JOIN " & glbPrefixoPPA & "PPA.DBO.PPAHIERARQUIAPLANOCONTA HPC " & _
                         " ON (SCC.CDCONTACONTABIL = HPC.CDCONTACONTABIL ) "
        glfComando &= "  INNER JOIN DBO.DATAVIEW_CONTA_CONTABIL CC  " & _
                        " On (HPC.CDCONTACONTABILPAI = CC.CDCONTACONTABIL) "
        glfComando &= "  INNER JOIN DBO.DATAVIEW_GRUPO_ASSUNTO GA  " & _
                        "On GA.CDCONTACONTABIL = SCC.CDCONTACONTABIL "
        glfComando &= "WHERE "
        glfComando &= " DTMOVIMENTO BETWEEN " & _
                         funSQLAjustaData_SQLSemConversao("01/01/" & glbExercicio) & _
                         " AND " & _
                         funSQLAjustaData_SQLSemConversao(fugRetornaUltimoDiaMes(CDate("01/" & parAteMes & "/" & glbExercicio))) & _
                         " AND "
        ' The "_" in the LIKE pattern matches any single character, so the fifth segment of
        ' 2.3.7.1.?.02 can be any one-digit value.
        glfComando &= "  CC.cdNivelContabil LIKE '2.3.7.1._.02.00.00.00.00%' AND "
        If parCdUG <> "9999" Then
            glfComando &= "  SCC.CDUNIDADEGESTORA IN (" & parCdUG & ") AND "
        End If

        glfComando &= "  GA.CDGRUPOASSUNTO = " & 18

        Return glfComando.ToString
    End Function
End Class
