Imports System.ComponentModel

Public Enum enumSistemaOrigem As Integer
    ''' <summary>
    ''' Each Description is the display text; 99 keeps third-party origin apart from subsystems 1 to
    ''' 7.
    ''' </summary>
    <Description("GARMETIX CP")> enuSistemaCP = 1
    <Description("GARMETIX AR")> enuSistemaAR = 2
    <Description("GARMETIX PP")> enuSistemaPP = 3
    <Description("GARMETIX GP")> enuSistemaGP = 4
    <Description("GARMETIX CM")> enuSistemaCM = 5
    <Description("GARMETIX LC")> enuSistemaLC = 6
    <Description("GARMETIX AD")> enuSistemaAD = 7
    <Description("Terceiro")> enuSistemaTerceiro = 99
    ' Contract and movement origins. The Financeira itself (SIAFI, FINANCEIRO, US) writes
    ' idSistema 1 like enuSistemaCP; the outside integration (STAFE) writes the third-party 99.
    <Description("GARMETIX CP")> SIAFI = enuSistemaCP
    <Description("GARMETIX CP")> FINANCEIRO = enuSistemaCP
    <Description("GARMETIX CP")> FINANCEIRA = enuSistemaCP
    <Description("GARMETIX CP")> US = enuSistemaCP
    <Description("GARMETIX CP")> UsarSistemaEntrada = enuSistemaCP
    <Description("Terceiro")> STAFE = enuSistemaTerceiro
    ' The administrative system (AD), CP's default origin of a current-account check.
    <Description("GARMETIX AD")> sisAdministrativo = enuSistemaAD
    ' CP's name for its own origin.
    <Description("GARMETIX CP")> CP = enuSistemaCP
End Enum
