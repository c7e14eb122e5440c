#Region "Option/Import"
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
#End Region

Partial Public Class clrDemonstrativoFolha
    Inherits SUControlador

#Region "Declarações"

    Private loccdCargoVinculoAnterior As Short
    Private locVlrTotalCargo As Double 'GMV-9785 - Quebra de pagina por cargos
    Private locVlrTotalCargoD As Double  'GMV-9785 - Quebra de pagina por cargos Demitidos
    Private locVlrTotalCargoA As Double  'GMV-9785 - Quebra de pagina por cargos Afastados
    Private locVlrTotalCargoConselTutelar As Double  'GMV-9785 - Quebra de pagina por cargos Conselho Tutelar
    Private locSaltarDePagina As Short 'GMV-9785 - Quebra de pagina por cargos
    Private locQuebrouCargo As Short 'GMV-9785 - Quebra de pagina por cargos

    'GMV-7520 - Tratamento exibição relatórios para Centro de custo
    Private snpControleQuebra As DAORecordset

    Private snpFuncionario As DAORecordset

    'GMV-7520 - Tratamento exibição relatórios para Centro de custo
    Private SnpRelatorio As DAORecordset

    'GMV-7520 - Tratamento exibição relatórios para Centro de custo
    Private snpTipoCalculo As DAORecordset
    Private SnpFuncaoCargo As DAORecordset 'GMV-ManterHistorico
    Private snpVerba As DAORecordset 'GMV-37689 - Demonstrativo Folha: Ordem do Cargo

    Dim locTabNiveis() As GlbTotais1

    Dim LocVerbasNivel(,) As typverbas
    Dim LocVerbasNivelD(,) As typverbas
    Dim LocVerbasNivelA(,) As typverbas
    Dim LocVerbasNivelCT(,) As typverbas
    Dim locVerbasQuebraClass() As typQualquer
    Dim locLiquidoNivel() As GlbTotais
    Dim locLiquidoNivelD() As GlbTotais
    Dim locLiquidoNivelA() As GlbTotais
    Dim locLiquidoNivelCT() As GlbTotais 'GMV-9785 - Quebra de pagina por cargos 
    Dim locLiquidoQuebra() As GlbTotais
    Dim locLiquidoQuebraD() As GlbTotais
    Dim locLiquidoQuebraA() As GlbTotais
    Dim locLiquidoQuebraCT() As GlbTotais 'GMV-9785 - Quebra de pagina por cargos 

    Dim locIndNivel As Short
    Dim locListaVerbas() As typQualquer 'GMV-MI-43287 SRF e SEPRT
    Dim locListaVerbasF() As typQualquer 'GMV-MI-43287 SRF e SEPRT Formadora
    Dim locListaVerbas13S() As typQualquer 'GMV-MI-43287 SRF e SEPRT
    Dim locImprimeTotal As Short

    Dim locImprimeCabecalho As Short

    Dim LocTamanhoMascara As Short
    Dim locSaltaLinhasCabecalho As Short 'GMV-16899 - Quebra de página em relatórios de ficha e demonstrativo
    Dim locNivelCabecalho As Short 'GMV-16899 - Quebra de página em relatórios de ficha e demonstrativo

    'GMV-21873 - Incluir Código de Afastamento eSocial nos Relatórios
    Private locDataReferencia As Object
    Private locDataReferenciaFim As Object

    'GMV-MI-34041 - Inclusão de Totalizado no Demonstrativo de Férias e Resumo - parte 2

    Private locTotalProventos As Double
    Private locTotalDescontos As Double
    Private locTotalVantagens As Double
    Private locTotalFormadoras As Double

    Private locTotalProventos13 As Double
    Private locTotalDescontos13 As Double
    Private locTotalVantagens13 As Double
    Private locTotalFormadoras13 As Double
    Private locTotal13Salario As Double

    Private locRetorno As Short
    'Tabela que Vai guardar os totais por quebra
    Private loccdVerbaProvento As Short
    Private loccdVerbaDesconto As Short
    Private loccdVerbaVantagem As Short
    Private loccdVerbaLiquido As Short
    'Tabela que Vai guardar os totais por quebra
    'MANUTENÇÃO MATRÍCULA NO SISTEMA
    Dim locVerbas() As typQualquer
    Dim locTotNivel13Salario() As typQualquer
    Dim locTotNivel13SalarioF() As typQualquer
    Dim locTotCargoF() As typQualquer
    'MANUTENÇÃO MATRÍCULA NO SISTEMA
    Private locTipoProcesso As Short
    'manutenção - histórico de datas
    Private locHistoricoDatas() As typQualquer
    Private locHistoricoDatasQuebra() As typQualquer
    Private locHistoricoDatasNivel(,,) As typQualquer
    'manutenção - histórico de datas
    Private locOrdemF As Short
    Private ArrayWork() As typQualquer
    Dim locTabItens() As String
    Private LocTotalVerbas As Short
    Dim locHrMes As Integer
    Dim locHrInt As Integer
    '--- VARIÁVEL QUE GUARDA QTD. DEPENDENTES P/ DESCONTO IR
    Private locnrDepIR As Short
    Private locnrDepSF As Short
    '--- VARIÁVEL QUE GUARDA QTD. DEPENDENTES P/ DESCONTO IR
    Private LocRegLidos As Integer
    Private LocDtFim As Object
    Private LocDtInicio As Object
    Private LocDatas() As typQualquer
    Private arrayIndice() As String
    Private LocNrProv As Short
    Private LocNrDesc As Short
    Private LocProv As Short
    Private LocDesc As Short
    Private LocFormCT As Short

    '=== Se está selecionado a origem de lançamento então verificar a data da ficha ====
    Private locDt As Short
    Private locContador As Short
    Dim LocMantemFormAberto As Boolean
    Private locCancelaProcesso As Short

    Private locFBaseINSS, locFEmpresaINSS, locFSATINSS, locFTerceirosINSS, locFSeguradoINSS As Double
    Private locFBaseINSS13, locFEmpresaINSS13, locFSATINSS13, locFTerceirosINSS13, locFSeguradoINSS13 As Double
    Private locFBaseFGTS, locFDepositoFGTS, locFDepositoFGTSTmp, locFDepositoFGTSTmp13 As Double
    Private locFBaseFGTS13, locFDepositoFGTS13 As Double
    Private locFBASEIRRF, locFValorIRRF, locFBASEIRRFFerias, locFValorIRRFFerias As Double
    Private locFBaseIRRF13, locFValorIRRF13, locFParcelaAnual13 As Double

    Private locFTotalBaseINSS, locFTotalEmpresaINSS, locFTotalSATINSS, locFTotalTerceirosINSS, locFTotalSeguradoINSS As Double
    Private locFTotalBaseINSS13, locFTotalEmpresaINSS13, locFTotalSATINSS13, locFTotalTerceirosINSS13, locFTotalSeguradoINSS13 As Double
    Private locFTotalBaseFGTS, locFTotalDepositoFGTS, locFTotalDepositoFGTSTmp, locFTotalDepositoFGTSTmp13 As Double
    Private locFTotalBaseFGTS13, locFTotalDepositoFGTS13 As Double
    Private locFTotalBASEIRRF, locFTotalValorIRRF, locFTotalBASEIRRFFerias, locFTotalValorIRRFFerias As Double
    Private locFTotalBaseIRRF13, locFTotalValorIRRF13, locFTotalParcelaAnual13 As Double

    Dim locImprimeBases13 As Boolean

    Private locTamanhoCampo As Short
    '=== Se está selecionado a origem de lançamento então verificar a data da ficha ====

    'GMV-9319 - Ficha E Demonstrativo Sem 13º
    Dim locIndConselheiroTutelarSem13 As Boolean
    Dim locMotivoAfastamento() As typQualquer


    Private LocCdOrganogramaContabil As Short
    Dim glfnrMaiorNivelLotacao As Short 'GMV-16899 - Quebra de página em relatórios de ficha e demonstrativo

    'GMV-33462
    Private locPrimeiraVez As Boolean
    Dim glfTotaisFundo() As typTotalFundo
    Dim glfTotaisFundoGeral() As typTotalFundo
    Dim glfIndFundo As Byte
    Dim glfIndTipoVerba As Byte
    Dim glfIndTipo As Byte
    Dim glfMtzVerbasTotais() As typValorFundo
    Dim glfMtzVerbasTotaisA() As typValorFundo
    Dim glfMtzVerbasTotaisD() As typValorFundo

    ' GMV-MI-33582 Modificação Multiplo Vínculo
    Private _grupoTipoCalculo As Enums.GrupoTipoCalculo
    '=== Campos Obrigatórios ===

    '=== Campos Obrigatórios ===

    'WebConfigExiteCadastroComplemento

    'WebConfigExiteCadastroComplemento

    Public Property glfGrupoTipoCalculo() As Enums.GrupoTipoCalculo
        Get
            Return _grupoTipoCalculo
        End Get
        Set(value As Enums.GrupoTipoCalculo)
            _grupoTipoCalculo = value
        End Set
    End Property

#End Region

#Region "Eventos"

#End Region

#Region "Codigo"

    ''' <summary>
    ''' Adds the per-item totals of dismissed staff, staff on leave and guardianship-council members
    ''' into locVerbasQuebra, so the break summary prints complete amounts. Each group is added only
    ''' when its option is checked. The group arrays are read at the same positions as
    ''' locVerbasQuebra, so each must be sized at least as large, or reading at the upper bound
    ''' throws IndexOutOfRangeException. Calling this twice for the same break adds the same amounts
    ''' twice.
    ''' </summary>
    Private Sub AcumulaQuebraGeral()
        Dim locIndex As Short

        '--DEMITIDOS
        If chkSepararDemitidos.Value = 1 Then 'gmv-31669 - GMV-35339
            ' Position 0 is never merged; items run from index 1 to the upper bound of
            ' locVerbasQuebra. A given position must hold the same item in every group array,
            ' because amounts are added by position, not by item code.
            For locIndex = 1 To VB6ArrayMethods.UBound6(locVerbasQuebra, 1)
                ' Only strictly positive amounts are merged. A zero or negative value in the group
                ' leaves the break entry untouched, including its code and description.
                If locVerbasQuebraD(locIndex).vlVerba > 0 Then
                    ' The code, type and calculation type are copied from the group row. When
                    ' several groups hold a value at one position, the last one merged wins:
                    ' council members over staff on leave over dismissed staff.
                    locVerbasQuebra(locIndex).cdverba = locVerbasQuebraD(locIndex).cdverba
                    ' The description is cut to 22 characters, e.g. a 30-character name keeps only
                    ' its first 22 characters; shorter names pass unchanged.
                    locVerbasQuebra(locIndex).dsVerba = Microsoft.VisualBasic.Left(locVerbasQuebraD(locIndex).dsVerba, 22)
                    ' Amounts accumulate rather than replace, e.g. a break value of 1000 plus 200
                    ' from dismissed staff leaves 1200.
                    locVerbasQuebra(locIndex).vlVerba += locVerbasQuebraD(locIndex).vlVerba
                    locVerbasQuebra(locIndex).tpVerba = locVerbasQuebraD(locIndex).tpVerba
                    locVerbasQuebra(locIndex).tpCalculo = locVerbasQuebraD(locIndex).tpCalculo
                    locVerbasQuebra(locIndex).vlComplementoNr += locVerbasQuebraD(locIndex).vlComplementoNr
                End If
                ' Each of the two retification amounts is checked apart from vlVerba. An item with
                ' no regular amount but a positive retification still gets its code, description
                ' and types filled in the break.
                If locVerbasQuebraD(locIndex).vlRetificacao(1) > 0 Then
                    locVerbasQuebra(locIndex).cdverba = locVerbasQuebraD(locIndex).cdverba
                    locVerbasQuebra(locIndex).dsVerba = Microsoft.VisualBasic.Left(locVerbasQuebraD(locIndex).dsVerba, 22)
                    locVerbasQuebra(locIndex).vlRetificacao(1) += locVerbasQuebraD(locIndex).vlRetificacao(1)
                    locVerbasQuebra(locIndex).tpVerba = locVerbasQuebraD(locIndex).tpVerba
                    locVerbasQuebra(locIndex).tpCalculo = locVerbasQuebraD(locIndex).tpCalculo
                    locVerbasQuebra(locIndex).vlComplementoNr += locVerbasQuebraD(locIndex).vlComplementoNr
                End If
                If locVerbasQuebraD(locIndex).vlRetificacao(2) > 0 Then
                    locVerbasQuebra(locIndex).cdverba = locVerbasQuebraD(locIndex).cdverba
                    locVerbasQuebra(locIndex).dsVerba = Microsoft.VisualBasic.Left(locVerbasQuebraD(locIndex).dsVerba, 22)
                    locVerbasQuebra(locIndex).vlRetificacao(2) += locVerbasQuebraD(locIndex).vlRetificacao(2)
                    locVerbasQuebra(locIndex).tpVerba = locVerbasQuebraD(locIndex).tpVerba
                    locVerbasQuebra(locIndex).tpCalculo = locVerbasQuebraD(locIndex).tpCalculo
                    locVerbasQuebra(locIndex).vlComplementoNr += locVerbasQuebraD(locIndex).vlComplementoNr
                End If
            Next
        End If 'gmv-31669 - GMV-35339
        '--DEMITIDOS

        '--AFASTADOS
        If chkSepararAfastados.Value = 1 Then 'gmv-31669 - GMV-35339
            ' Same merge as for dismissed staff. It runs after that block, so for positions where
            ' both groups have positive values, the identifying fields come from staff on leave.
            For locIndex = 1 To VB6ArrayMethods.UBound6(locVerbasQuebra, 1)
                If locVerbasQuebraA(locIndex).vlVerba > 0 Then
                    locVerbasQuebra(locIndex).cdverba = locVerbasQuebraA(locIndex).cdverba
                    locVerbasQuebra(locIndex).dsVerba = Microsoft.VisualBasic.Left(locVerbasQuebraA(locIndex).dsVerba, 22)
                    locVerbasQuebra(locIndex).vlVerba += locVerbasQuebraA(locIndex).vlVerba
                    locVerbasQuebra(locIndex).tpVerba = locVerbasQuebraA(locIndex).tpVerba
                    locVerbasQuebra(locIndex).tpCalculo = locVerbasQuebraA(locIndex).tpCalculo
                    locVerbasQuebra(locIndex).vlComplementoNr += locVerbasQuebraA(locIndex).vlComplementoNr
                End If
                If locVerbasQuebraA(locIndex).vlRetificacao(1) > 0 Then
                    locVerbasQuebra(locIndex).cdverba = locVerbasQuebraA(locIndex).cdverba
                    locVerbasQuebra(locIndex).dsVerba = Microsoft.VisualBasic.Left(locVerbasQuebraA(locIndex).dsVerba, 22)
                    locVerbasQuebra(locIndex).vlRetificacao(1) += locVerbasQuebraA(locIndex).vlRetificacao(1)
                    locVerbasQuebra(locIndex).tpVerba = locVerbasQuebraA(locIndex).tpVerba
                    locVerbasQuebra(locIndex).tpCalculo = locVerbasQuebraA(locIndex).tpCalculo
                    locVerbasQuebra(locIndex).vlComplementoNr += locVerbasQuebraA(locIndex).vlComplementoNr
                End If
                If locVerbasQuebraA(locIndex).vlRetificacao(2) > 0 Then
                    locVerbasQuebra(locIndex).cdverba = locVerbasQuebraA(locIndex).cdverba
                    locVerbasQuebra(locIndex).dsVerba = Microsoft.VisualBasic.Left(locVerbasQuebraA(locIndex).dsVerba, 22)
                    locVerbasQuebra(locIndex).vlRetificacao(2) += locVerbasQuebraA(locIndex).vlRetificacao(2)
                    locVerbasQuebra(locIndex).tpVerba = locVerbasQuebraA(locIndex).tpVerba
                    locVerbasQuebra(locIndex).tpCalculo = locVerbasQuebraA(locIndex).tpCalculo
                    locVerbasQuebra(locIndex).vlComplementoNr += locVerbasQuebraA(locIndex).vlComplementoNr
                End If
            Next
        End If 'gmv-31669 - GMV-35339
        '--AFASTADOS

        'GMV-9319 - Ficha E Demonstrativo Sem 13º
        '--CONSELHO TUTELAR 
        If chkConsiderarConselhoTutelar.Value = 1 And locTpCalculo <> 6 Then
            ' Council members are merged only when their option is checked and the calculation
            ' type is not 6. With type 6 their amounts stay out of the break totals even when the
            ' option is checked.
            For locIndex = 1 To VB6ArrayMethods.UBound6(locVerbasQuebra, 1)
                'GMV-9785 - Quebra de pagina por cargos
                If LocVerbasQuebraCT(locIndex).vlVerba > 0 Then
                    locVerbasQuebra(locIndex).cdverba = LocVerbasQuebraCT(locIndex).cdverba
                    locVerbasQuebra(locIndex).dsVerba = Microsoft.VisualBasic.Left(LocVerbasQuebraCT(locIndex).dsVerba, 22)
                    locVerbasQuebra(locIndex).vlVerba += LocVerbasQuebraCT(locIndex).vlVerba
                    locVerbasQuebra(locIndex).tpVerba = LocVerbasQuebraCT(locIndex).tpVerba
                    locVerbasQuebra(locIndex).tpCalculo = LocVerbasQuebraCT(locIndex).tpCalculo
                    locVerbasQuebra(locIndex).vlComplementoNr += LocVerbasQuebraCT(locIndex).vlComplementoNr
                End If
                If LocVerbasQuebraCT(locIndex).vlRetificacao(1) > 0 Then 'gmv-31669 - GMV-35339
                    locVerbasQuebra(locIndex).cdverba = LocVerbasQuebraCT(locIndex).cdverba
                    locVerbasQuebra(locIndex).dsVerba = Microsoft.VisualBasic.Left(LocVerbasQuebraCT(locIndex).dsVerba, 22)
                    locVerbasQuebra(locIndex).vlRetificacao(1) += LocVerbasQuebraCT(locIndex).vlRetificacao(1)
                    locVerbasQuebra(locIndex).tpVerba = LocVerbasQuebraCT(locIndex).tpVerba
                    locVerbasQuebra(locIndex).tpCalculo = LocVerbasQuebraCT(locIndex).tpCalculo
                    locVerbasQuebra(locIndex).vlComplementoNr += LocVerbasQuebraCT(locIndex).vlComplementoNr
                End If
                If LocVerbasQuebraCT(locIndex).vlRetificacao(2) > 0 Then 'gmv-31669 - GMV-35339
                    locVerbasQuebra(locIndex).cdverba = LocVerbasQuebraCT(locIndex).cdverba
                    locVerbasQuebra(locIndex).dsVerba = Microsoft.VisualBasic.Left(LocVerbasQuebraCT(locIndex).dsVerba, 22)
                    locVerbasQuebra(locIndex).vlRetificacao(2) += LocVerbasQuebraCT(locIndex).vlRetificacao(2)
                    locVerbasQuebra(locIndex).tpVerba = LocVerbasQuebraCT(locIndex).tpVerba
                    locVerbasQuebra(locIndex).tpCalculo = LocVerbasQuebraCT(locIndex).tpCalculo
                    locVerbasQuebra(locIndex).vlComplementoNr += LocVerbasQuebraCT(locIndex).vlComplementoNr
                End If

            Next
        End If
        '--CONSELHO TUTELAR 

    End Sub


#End Region

End Class
