Public Enum enuImagensFiltro
    ''' <summary>
    ''' Implicit values 0 to 12 follow declaration order; reordering renumbers them.
    ''' </summary>
    OpcionalDesmarcado
    OpcionalMarcado
    ObrigatorioDesmarcado
    ObrigatorioMarcado
    Mais
    Menos
    PesquisaDesmarcado
    PesquisaMarcado
    imgPainel
    imgLinhaTempo
    imgAnulacao
    imgImpressao
    imgAlteracao
    ''' <summary>
    ''' The bounds CriaDefinicaoFasesInclui reads: an icon passed above the optional ones is kept,
    ''' else a mandatory entry takes the mandatory icon.
    ''' </summary>
    Opcional = OpcionalMarcado
    Obrigatorio = ObrigatorioDesmarcado
End Enum
