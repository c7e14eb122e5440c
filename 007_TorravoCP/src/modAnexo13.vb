' Declares module-wide shared state: Short code constants for the groups and subgroups named
' below, public clsContainer fields, a clsRelatorioDesenvolvimento field, a Boolean flag and two
' private Double properties. Public members of a module are single shared instances that any
' caller in the project can reach, so a value stored by one routine is the value every later
' reader sees. Only glfContainerAnx13PCA is created here. The other containers and glfRel start as
' Nothing and must be assigned before their members are used.
Option Explicit On

Imports SULibrary


Imports GARMETIX.Financeira.CP.Dominio

Partial Public Module modAnexo13
    ''' <summary>
    ''' Because it is created with New at its declaration, this container exists from the module's
    ''' first use and stays one shared instance for the whole application.
    ''' </summary>
    Public glfContainerAnx13PCA As New clsContainer
    ''' <summary>
    ''' Each Const value is copied into the calling code at compile time, so changing a value means
    ''' rebuilding everything that uses it. The same number can belong to several constants: 5 is
    ''' both cGrupoDespesaOrcamentaria and cTotalTransfFinanRecebida, and 127 is both
    ''' cSubGrupoCaixaAtu and cPCA_SubGrupoCaixaTotalAtu. A bare number therefore cannot tell these
    ''' constants apart.
    ''' </summary>
    Public Const cGrupoReceitaOrcamentaria As Short = 1
    Public Const cGrupoReceitaOrcamentariaQD02 As Short = 3
    ''' <summary>
    ''' Current subgroups run from 200 to 290 in steps of 10, and capital subgroups run from 300 to
    ''' 380 with the deduction kinds in the same order. Each capital code is therefore its current
    ''' counterpart plus 100, so 220 becomes 320.
    ''' </summary>
    Public Const cSubGrupoReceitasCorrentes As Short = 200
    Public Const cSubGrupoDeducoes As Short = 210
    Public Const cSubGrupoDedRenuncia As Short = 220
    Public Const cSubGrupoDedRestitui As Short = 230
    Public Const cSubGrupoDedDescontos As Short = 240
    Public Const cSubGrupoDedCompen As Short = 250
    Public Const cSubGrupoDedOutras As Short = 260
    Public Const cSubGrupoDedFundeb As Short = 270
    Public Const cSubGrupoDedDeducoesRetifi As Short = 280
    Public Const cSubGrupoReceitasCorrLiq As Short = 290
    Public Const cSubGrupoReceitasCapital As Short = 300
    Public Const cSubGrupoDeducoesCapital As Short = 310
    Public Const cSubGrupoDedRenunciaCapital As Short = 320
    Public Const cSubGrupoDedRestituiCapital As Short = 330
    Public Const cSubGrupoDedDescontosCapital As Short = 340
    Public Const cSubGrupoDedCompenCapital As Short = 350
    Public Const cSubGrupoDedOutrasCapital As Short = 360
    Public Const cSubGrupoDedFundebCapital As Short = 370
    Public Const cSubGrupoDedDeducoesRetifiCapital As Short = 380
    ''' <summary>
    ''' The intra current codes follow the same layout at 500 to 580, each being the plain current
    ''' code plus 300, so 230 becomes 530.
    ''' </summary>
    Public Const cSubGrupoReceitasCorrIntra As Short = 500
    Public Const cSubGrupoDeducoesReceitasCorrIntra As Short = 510
    Public Const cSubGrupoDedRenunciaIntra As Short = 520
    Public Const cSubGrupoDedRestituiIntra As Short = 530
    Public Const cSubGrupoDedDescontosIntra As Short = 540
    Public Const cSubGrupoDedCompenIntra As Short = 550
    Public Const cSubGrupoDedOutrasIntra As Short = 560
    Public Const cSubGrupoDedFundebIntra As Short = 570
    Public Const cSubGrupoDedDeducoesRetifiIntra As Short = 580
    ''' <summary>
    ''' Intra capital codes step mostly by 5 from 395 to 440, and their values fall between the
    ''' capital block and the totals at 445 and 447. Sorting by value therefore does not give the
    ''' declaration order.
    ''' </summary>
    Public Const cSubGrupoReceitasCapitalIntra As Short = 395
    Public Const cSubGrupoDeducoesReceitasCapIntra As Short = 400
    Public Const cSubGrupoDedRenunciaCapIntra As Short = 410
    Public Const cSubGrupoDedRestituiCapIntra As Short = 415
    Public Const cSubGrupoDedDescontosCapIntra As Short = 420
    Public Const cSubGrupoDedCompenCapIntra As Short = 425
    Public Const cSubGrupoDedOutrasCapIntra As Short = 430
    Public Const cSubGrupoDedFundebCapIntra As Short = 435
    Public Const cSubGrupoDedDeducoesRetifiCapIntra As Short = 440
    Public Const cSubGrupoTotReceitasOrcam As Short = 445
    Public Const cSubGrupoTotReceitasOrcamQD02 As Short = 447
    Public Const cGrupoDespesaOrcamentaria As Short = 5
    Public Const cSubGrupoDespCorrente_Funcao As Short = 460
    Public Const cSubGrupoDespesaCapital As Short = 470
    Public Const cSubGrupoTotDespesaOrcam As Short = 480
    Public Const cGrupoTransfFinanRecebida As Short = 10
    ''' <summary>
    ''' Most cTotal constants equal their own group code (30, 65, 95 and 125). The two transfer
    ''' totals, 5 and 10, differ from their groups, which are 10 and 20.
    ''' </summary>
    Public Const cTotalTransfFinanRecebida As Short = 5
    Public Const cGrupoTransfFinanConcedida As Short = 20
    Public Const cTotalTransfFinanConcedida As Short = 10
    Public Const cGrupoRecebimentoExtra As Short = 30
    Public Const cSubGrupoDespesaPagar As Short = 45
    Public Const cSubGrupoEmpenhosLiquidar As Short = 40
    Public Const cSubGrupoRecebimentosRetencoes As Short = 50
    Public Const cSubGrupoOutrosRecebimentoExtra As Short = 55
    Public Const cTotalRecebimentoExtra As Short = 30
    Public Const cGrupoPagamentosExtra As Short = 65
    Public Const cSubGrupoDespesaAnteriorPaga As Short = 66
    Public Const cSubGrupoPagamentoRPProc As Short = 75
    Public Const cSubGrupoPagamentoRPNaoProc As Short = 70
    Public Const cSubGrupoPagamentoExtraOrc As Short = 80
    Public Const cSubGrupoOutrosPagamExtraOrc As Short = 85
    Public Const cTotalPagamentosExtra As Short = 65
    Public Const cGrupoSaldosEspecie As Short = 95
    Public Const cSubGrupoCaixa As Short = 97
    Public Const cSubGrupoBancosMovto As Short = 100
    Public Const cSubGrupoBancosVinculada As Short = 105
    Public Const cSubGrupoOutrosBancos As Short = 110
    Public Const cTotalSaldosEspecie As Short = 95
    Public Const cGrupoSaldosEspecieAtu As Short = 125
    Public Const cSubGrupoCaixaAtu As Short = 127
    Public Const cSubGrupoBancosMovtoAtu As Short = 130
    Public Const cSubGrupoBancosVinculadaAtu As Short = 135
    Public Const cSubGrupoOutrosBancosAtu As Short = 140
    Public Const cTotalSaldosEspecieAtu As Short = 125
    '' Grupos pertencentes ao PCA
    '' Saldo em espécie 95
    Public Const cPCA_GrupoSaldosEspecie As Short = 95
    ''' <summary>
    ''' The PCA codes overlap the non-PCA codes. 95, 105 and 110 also appear as cGrupoSaldosEspecie,
    ''' cSubGrupoBancosVinculada and cSubGrupoOutrosBancos. Here, 100 is
    ''' cPCA_SubGrupoContaUnicaRPPS, while elsewhere 100 is cSubGrupoBancosMovto.
    ''' </summary>
    Public Const cPca_GrupoSaldoEspecieOFSS As Short = 94
    Public Const cPCA_SubGrupoSaldosEspecie As Short = 93
    Public Const cPCA_SubGrupoCaixaTotal As Short = 96
    Public Const cPCA_SubGrupoCaixa As Short = 98
    Public Const cPCA_SubGrupoContaUnica As Short = 99
    Public Const cPCA_SubGrupoContaUnicaRPPS As Short = 100
    Public Const cPCA_SubGrupoBancosMovto As Short = 101
    Public Const cPCA_SubGrupoReceBancArrec As Short = 102
    Public Const cPCA_SubGrupoBancosVinculada As Short = 105
    Public Const cPCA_SubGrupoCaixaIntraOFSS As Short = 104
    Public Const cPCA_SubGrupoDepositosRest As Short = 110
    Public Const cPCA_SubGrupoInvestAplicacoesRPPS As Short = 111
    Public Const cPCA_TotalSaldosEspecie As Short = 95
    '' Saldo em espécie 125
    Public Const cPCA_GrupoSaldosEspecieAtu As Short = 125
    ''' <summary>
    ''' Values in this block are not in declaration order: cPCA_SubGrupoDepositosRestAtu (143) is
    ''' declared after 142 but before 145 in value, and 123 comes before the group code 125.
    ''' </summary>
    Public Const cPCA_SubGrupoSaldosEspecieAtu As Short = 123
    Public Const cPCA_SubGrupoCaixaTotalAtu As Short = 127
    Public Const cPCA_SubGrupoCaixaAtu As Short = 130
    Public Const cPCA_SubGrupoContaUnicaAtu As Short = 131
    Public Const cPCA_SubGrupoContaUnicaRPPSAtu As Short = 132
    Public Const cPCA_SubGrupoBancosMovtoAtu As Short = 135
    Public Const cPCA_SubGrupoReceBancArrecAtu As Short = 140
    Public Const cPCA_SubGrupoBancosVinculadaAtu As Short = 142
    Public Const cPCA_SubGrupoCaixaIntraOFSSAtu As Short = 145
    Public Const cPCA_SubGrupoDepositosRestAtu As Short = 143
    Public Const cPCA_SubGrupoInvestAplicacoesRPPSAtu As Short = 146
    Public Const cPCA_TotalSaldosEspecieAtu As Short = 125

    Public Const cGrupoTotalIngressos As Short = 150
    Public Const cGrupoTotalDispendios As Short = 155

    ''' <summary>
    ''' Starts as False. As a shared field, it keeps whatever the last caller set until another
    ''' caller changes it.
    ''' </summary>
    Public glfPreencheFundo As Boolean
    ''' <summary>
    ''' These containers and glfRel are declared without New, so they hold Nothing until assigned.
    ''' Using a member before assignment raises NullReferenceException.
    ''' </summary>
    Public glfReceitaOrcamentaria As clsContainer
    Public glfDespesaOrcamentaria As clsContainer
    Public glfTransfFinanRecebida As clsContainer
    Public glfTransfFinanConcedida As clsContainer
    Public glfRecebimentoExtra As clsContainer
    Public glfPagamentosExtra As clsContainer
    Public glfSaldosEspecie As clsContainer
    Public glfSaldosEspecieAtu As clsContainer
    Public glfQuadroAnexos As clsContainer
    Public glfIngressosTotal As clsContainer
    Public glfDispendiosTotal As clsContainer

    Public glfRel As clsRelatorioDesenvolvimento

    ''' <summary>
    ''' These auto-implemented properties are Private, so they are visible only inside modAnexo13.
    ''' Both start at 0.0 until assigned.
    ''' </summary>
    Private Property CotacaoMoedaMedia As Double
    Private Property CotacaoMoedaFechamento As Double
End Module
