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

    ''' <summary>
    ''' The materials screen's source of the works' materials catalogue, after 016's enuTipoFonteReferencia (1 to 4).
    ''' </summary>
    Public Enum enuTipoFonteReferencia As Short
        ' No file gives its number.
        CatalogoMateriaisObras = 5
    End Enum

End Class
