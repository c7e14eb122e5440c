''' <summary>
''' Todas is 0, so it is the value of an unset variable.
''' </summary>
Public Enum TTipoView
    Todas
    Normal
    IntegracaoAF
    IntegracaoCM
    IntegracaoCP
    IntegracaoLC
    IntegracaoPP
    ''' <summary>No kind chosen: RecriaViews then takes every view.</summary>
    NaoDefinido = Todas
    ' The names LC's (and PP's) views give their kinds: each reads the base of the module named
    ' here (the read-only, register and "LC" views read CM's tables, GS's read AF's, the
    ' yearly ones CP's).
    LC = IntegracaoCM
    SomenteLeitura = IntegracaoCM
    Integracao = IntegracaoCM
    Cadastros = IntegracaoCM
    PARA = IntegracaoCM
    tipoReports = IntegracaoCM
    GS = IntegracaoAF
    VariavelAnual = IntegracaoCP
    ViewProcessoLicitatorioCP = IntegracaoCP

End Enum
