''' <summary>
''' Holds ten on/off switches that AdicionarFichaFinanceira passes, together with Regras, into each
''' FichaFinanceira constructor. Nothing in this class reads them, so their effect depends on the
''' record subclasses. The parameterless constructor turns every switch on, and the other
''' constructor sets each one from its argument.
''' </summary>
Public Class RegrasAplicar

#Region "Construtor"

    ''' <summary>
    ''' By default all ten switches are True, so a caller who wants one off must set that property
    ''' afterwards or use the full constructor.
    ''' </summary>
    Public Sub New()
        TransferirVerbaInssDaFolhaMensalParaFichaDeFerias = True
        ExcluirTipoDeCalculoFolhaMensalSeRescisaoTransitarNaFolhaMensal = True
        IgnorarFolhasComplementaresPagasNaFolhaMensal = True
        ExcluirVerbasDeFeriasQueTransitamNaFolhaMensal = True
        ExcluirVerbasInssERetencaoDeLiquidoDasFichasDeFerias = True
        ExcluirVerbasFundoPrevEIrDoDecimoTerceiroDaFolhaMensal = True
        ExcluirVerbaRetencaoLiquidoDaRescisao = True
        ExcluirVerbaRetencaoDeLiquidoDoDecimoTerceiro = True
        ExcluirVerbaFeriasNaRescisao = True
        ExcluirVerbaDecimoNaRescisao = True
    End Sub

    ''' <summary>
    ''' Arguments map one to one, in declaration order, to the properties of the same name; because
    ''' all are Boolean, swapping two positional arguments still compiles, so named arguments avoid
    ''' silent mix-ups.
    ''' </summary>
    Public Sub New(transferirVerbaInssDaFolhaMensalParaFichaDeFerias As Boolean, _
                   excluirTipoDeCalculoFolhaMensalSeRescisaoTransitarNaFolhaMensal As Boolean, _
                   ignorarFolhasComplementaresPagasNaFolhaMensal As Boolean, _
                   excluirVerbasDeFeriasQueTransitamNaFolhaMensal As Boolean, _
                   excluirVerbasInssERetencaoDeLiquidoDasFichasDeFerias As Boolean, _
                   excluirVerbasFundoPrevEIrDoDecimoTerceiroDaFolhaMensal As Boolean, _
                   excluirVerbaRetencaoLiquidoDaRescisao As Boolean, _
                   excluirVerbaRetencaoDeLiquidoDoDecimoTerceiro As Boolean, _
                   excluirVerbaFeriasNaRescisao As Boolean, _
                   excluirVerbaDecimoNaRescisao As Boolean)
        Me.TransferirVerbaInssDaFolhaMensalParaFichaDeFerias = transferirVerbaInssDaFolhaMensalParaFichaDeFerias
        Me.ExcluirTipoDeCalculoFolhaMensalSeRescisaoTransitarNaFolhaMensal = excluirTipoDeCalculoFolhaMensalSeRescisaoTransitarNaFolhaMensal
        Me.IgnorarFolhasComplementaresPagasNaFolhaMensal = ignorarFolhasComplementaresPagasNaFolhaMensal
        Me.ExcluirVerbasDeFeriasQueTransitamNaFolhaMensal = excluirVerbasDeFeriasQueTransitamNaFolhaMensal
        Me.ExcluirVerbasInssERetencaoDeLiquidoDasFichasDeFerias = excluirVerbasInssERetencaoDeLiquidoDasFichasDeFerias
        Me.ExcluirVerbasFundoPrevEIrDoDecimoTerceiroDaFolhaMensal = excluirVerbasFundoPrevEIrDoDecimoTerceiroDaFolhaMensal
        Me.ExcluirVerbaRetencaoLiquidoDaRescisao = excluirVerbaRetencaoLiquidoDaRescisao
        Me.ExcluirVerbaRetencaoDeLiquidoDoDecimoTerceiro = excluirVerbaRetencaoDeLiquidoDoDecimoTerceiro
        Me.ExcluirVerbaFeriasNaRescisao = excluirVerbaFeriasNaRescisao
        Me.ExcluirVerbaDecimoNaRescisao = excluirVerbaDecimoNaRescisao
    End Sub

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Auto-implemented and writable, so switches can be changed after construction; if the same
    ''' instance is passed to several records, all of them see the change.
    ''' </summary>
    Public Property TransferirVerbaInssDaFolhaMensalParaFichaDeFerias As Boolean

    Public Property ExcluirTipoDeCalculoFolhaMensalSeRescisaoTransitarNaFolhaMensal As Boolean

    Public Property IgnorarFolhasComplementaresPagasNaFolhaMensal As Boolean

    Public Property ExcluirVerbasDeFeriasQueTransitamNaFolhaMensal As Boolean

    Public Property ExcluirVerbasInssERetencaoDeLiquidoDasFichasDeFerias As Boolean

    Public Property ExcluirVerbasFundoPrevEIrDoDecimoTerceiroDaFolhaMensal As Boolean

    Public Property ExcluirVerbaRetencaoLiquidoDaRescisao As Boolean

    Public Property ExcluirVerbaRetencaoDeLiquidoDoDecimoTerceiro As Boolean

    Public Property ExcluirVerbaFeriasNaRescisao As Boolean

    Public Property ExcluirVerbaDecimoNaRescisao As Boolean


#End Region

End Class
