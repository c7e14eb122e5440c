Partial Public Class clsFonteReferenciaTCE

    ''' <summary>
    ''' Where a reference source's materials are registered (its OrigemCadastroMateriais), as the
    ''' materials screen names the kinds: the system's own registry, or the source's own table
    ''' (clsTceMg.enuOrigemCadastroFontesReferencia's codes).
    ''' </summary>
    Public Enum enuOrigemCadastroMateriais As Short
        CadastroPadraoDoSistema = clsTceMg.enuOrigemCadastroFontesReferencia.CadastroPadraoDoSistema
        FonteReferenciaPropria = clsTceMg.enuOrigemCadastroFontesReferencia.CadastroEspecificoFontesReferencia
    End Enum

End Class
