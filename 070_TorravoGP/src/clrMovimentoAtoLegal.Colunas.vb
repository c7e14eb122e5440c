' The columns of glfMovimento (and of the trgMovimento grid), as clrMovimentoAtoLegal.12/.13 fill them.
Partial Public Class clrMovimentoAtoLegal

    ''' <summary>
    ''' These are the 1-based column positions of the grid. Code that fills or reads glfMovimento
    ''' indexes it by these names, so moving a column means changing its value here.
    ''' </summary>
    Private Const IntccMovMatricula As Short = 1
    Private Const IntccMovSeq As Short = 2
    Private Const IntccMovNome As Short = 3
    Private Const IntccMovcdAto As Short = 4
    Private Const IntccMovdsTipoAto As Short = 5
    Private Const IntccMovcdSitFun As Short = 6
    Private Const IntccMovdsSitFun As Short = 7
    Private Const IntccMovdtInicioValidade As Short = 8
    Private Const IntccMovnrOcor As Short = 9
    Private Const IntccMovDtFimValidade As Short = 10
    Private Const IntccMovcdDocLegal As Short = 11
    Private Const IntccMovDsDocLegal As Short = 12
    Private Const IntccMovAnoDocLegal As Short = 13
    Private Const IntccMovNumDocLegal As Short = 14
    Private Const IntccMovTipoMovimentoAto As Short = 15
    Private Const IntccMovDsDcLe As Short = 16
    Private Const IntccMovDtEmissao As Short = 17
    Private Const IntccMovDtPublicao As Short = 18
    ''' <summary>
    ''' The values skip 19, 22 to 25 and 27 to 29. Those positions have no named constant here, and
    ''' the last value is not a count of the columns.
    ''' </summary>
    Private Const IntccMovTiPu As Short = 20
    Private Const IntccMovOfPu As Short = 21
    Private Const IntccMovFunLe As Short = 26
    Private Const IntccMovinApuracaoAnt As Short = 30

End Class
