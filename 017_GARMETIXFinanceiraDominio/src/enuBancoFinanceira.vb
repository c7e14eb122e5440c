Imports System.ComponentModel

Public Enum enuBancoFinanceira
    ''' <summary>
    ''' Only Banco_CP is numbered and the rest count up, so Banco_Imagens is 9. Append new members
    ''' at the end only.
    ''' </summary>
    <Description("CPC")>
    Banco_CP = 1
    <Description("CPE")>
    Banco_Mvto
    <Description("CPO")>
    Banco_OR
    <Description("CPT")>
    Banco_ST
    <Description("CPI")>
    Banco_TC
    <Description("PPA")>
    Banco_PA
    <Description("IACetil")>
    Banco_IA
    <Description("ARCetil")>
    Banco_AR
    <Description("IMAGENS")>
    Banco_Imagens

    ' No database given (0): the default of CP's container tables (clsContainerDB), which then
    ' keep the connections they were handed.
    enuNenhum = 0
    ' The movement database, whose other years are the LOA databases (CP's
    ' fugExisteRegistroemOutroExercicio).
    cpiTorravoAPG = Banco_Mvto

    ' Other names CP gives each database (by the database their names say; each alias keeps its
    ' member's Description, which Mono may read under the alias's name).
    <Description("CPC")>
    CP = Banco_CP
    <Description("CPC")>
    BancoCP = Banco_CP
    <Description("CPC")>
    enuBancoCP = Banco_CP
    <Description("CPC")>
    enuDBCP = Banco_CP
    <Description("CPC")>
    enuCP = Banco_CP
    <Description("CPC")>
    CPC = Banco_CP
    <Description("CPC")>
    enuBanco_CP = Banco_CP
    <Description("CPE")>
    Movimento = Banco_Mvto
    <Description("CPE")>
    Mvto = Banco_Mvto
    <Description("CPE")>
    enuBancoFinanceiraMvto = Banco_Mvto
    <Description("CPE")>
    enuBancoMovimentacao = Banco_Mvto
    <Description("CPE")>
    enuDBMvto = Banco_Mvto
    <Description("CPE")>
    CPE = Banco_Mvto
    <Description("CPE")>
    enuMovimento = Banco_Mvto
    <Description("CPE")>
    enuBancoMovimento = Banco_Mvto
    <Description("CPE")>
    enuBDFMvto = Banco_Mvto
    <Description("CPE")>
    enuBancoMvto = Banco_Mvto
    <Description("CPE")>
    MvtoODBC = Banco_Mvto
    <Description("CPE")>
    fin_MVTO = Banco_Mvto
    <Description("CPE")>
    enuDatabaseMvto = Banco_Mvto
    <Description("CPE")>
    CPMOVTO = Banco_Mvto
    <Description("CPE")>
    DBMVTO = Banco_Mvto
    <Description("CPE")>
    enuBDMvto = Banco_Mvto
    <Description("CPE")>
    BDMovimento = Banco_Mvto
    <Description("CPE")>
    eBancoMvto = Banco_Mvto
    <Description("CPE")>
    bancoMovimento = Banco_Mvto
    <Description("CPE")>
    enuBancoFinanceira_Mvto = Banco_Mvto
    <Description("CPO")>
    CPO = Banco_OR
    <Description("CPO")>
    Orcamento = Banco_OR
    <Description("CPO")>
    enuBancoOrcamento = Banco_OR
    <Description("CPO")>
    BDOrcamento = Banco_OR
    <Description("CPO")>
    enuOR = Banco_OR
    <Description("CPT")>
    CPT = Banco_ST
    <Description("CPT")>
    ST = Banco_ST
    <Description("CPT")>
    enuST = Banco_ST
    <Description("CPI")>
    CPI = Banco_TC
    <Description("CPI")>
    TC = Banco_TC
    <Description("CPI")>
    enuBancoTC = Banco_TC
    <Description("CPI")>
    enuTC = Banco_TC
    <Description("PPA")>
    PPA = Banco_PA
    <Description("PPA")>
    enuPPA = Banco_PA
    <Description("PPA")>
    PA = Banco_PA
    <Description("PPA")>
    enuBancoPA = Banco_PA
    <Description("PPA")>
    enuPA = Banco_PA
    <Description("PPA")>
    enuPPADB = Banco_PA
    <Description("PPA")>
    bancoPPA = Banco_PA
    <Description("PPA")>
    enumBancoPPA = Banco_PA
    <Description("PPA")>
    cnPPA = Banco_PA
    <Description("PPA")>
    bfiPPADB = Banco_PA
    <Description("PPA")>
    Planejamento = Banco_PA
    <Description("PPA")>
    enuBancoPlanejamento = Banco_PA
    <Description("PPA")>
    fin_Planejamento = Banco_PA
    <Description("PPA")>
    enuBFPlanejamento = Banco_PA
    <Description("IACetil")>
    IACetil = Banco_IA
    <Description("IACetil")>
    IA = Banco_IA
    <Description("IACetil")>
    enuIA = Banco_IA
    <Description("ARCetil")>
    ARCetil = Banco_AR
    <Description("ARCetil")>
    AR = Banco_AR
    <Description("IMAGENS")>
    Imagens = Banco_Imagens
    <Description("IMAGENS")>
    cpimagens = Banco_Imagens
    <Description("IMAGENS")>
    enuGeralImagens = Banco_Imagens
    ' By the connections CP's routines open for them (modFuncoesGerais.10/.11, CriptoGlobal).
    <Description("CPC")>
    cpiTorravoCPA = Banco_CP
    <Description("CPC")>
    gDBCPODBC = Banco_CP
    <Description("CPC")>
    enuModuloCP = Banco_CP
    <Description("CPE")>
    cpiTorravoLOA = Banco_Mvto
    <Description("CPO")>
    cpiTorravoCPO = Banco_OR
    <Description("CPT")>
    cpiTorravoSAT = Banco_ST
    <Description("CPT")>
    enuSeguranca = Banco_ST
    <Description("CPI")>
    cpiTorravoCPI = Banco_TC
    <Description("CPI")>
    enuTotalControle = Banco_TC
    <Description("PPA")>
    PL = Banco_PA
    <Description("PPA")>
    enuModuloPA = Banco_PA
    <Description("PPA")>
    enuPlanodeBeneficios = Banco_PA
    <Description("PPA")>
    enuPlanoAposentadoria = Banco_PA
    <Description("IACetil")>
    enuInvestimentoAssistencial = Banco_IA
    ' The IN database (glbDataBaseINODBC, CP's funSelecionaBancoODBC), after the numbered ones.
    <Description("INCMS")>
    INCMS = 10
    <Description("INCMS")>
    enuIN = INCMS
    ' The PPA tables CP's PPA exports and transfers read (PPAVPD, PPATransferenciaFinanceira).
    <Description("PPA")>
    PPAExercicio = Banco_PA
    <Description("PPA")>
    PPA_OnLine = Banco_PA
    ' The planning database's PPANaturezaReceita tables (modNaturezaReceita, which reads them also through glbDataBasePAODBC).
    <Description("PPA")>
    Plano = Banco_PA
End Enum
