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
End Enum
