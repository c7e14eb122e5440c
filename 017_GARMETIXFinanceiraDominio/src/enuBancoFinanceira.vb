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
End Enum
