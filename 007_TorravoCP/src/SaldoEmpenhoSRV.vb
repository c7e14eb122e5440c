' Computes an empenho's balance figures from the totals returned by SaldoEmpenhoDAO.
' CarregaValores fills a SaldoEmpenhoDTO with the empenho's identity, the queried amounts and the
' derived amounts. Each ObterValor method runs that full load and returns just one field.
Imports SULibrary

Public Class SaldoEmpenhoSRV

    ''' <summary>
    ''' Each ObterValor method returns 0 when loading fails, so a failed load cannot be told apart
    ''' from a real zero balance.
    ''' </summary>
    Public Function ObterValorAnulado(ByVal parEmpenho As EmpenhoDTO) As Decimal

        Dim saldoEmpenho As New SaldoEmpenhoDTO

        'Obter o Saldo do Empenho Pai
        If Not CarregaValores(parEmpenho, saldoEmpenho) Then Return 0

        Return saldoEmpenho.ValorAnulado

    End Function
    Public Function ObterValorAPagar(ByVal parEmpenho As EmpenhoDTO) As Decimal

        Dim saldoEmpenho As New SaldoEmpenhoDTO

        'Obter o Saldo do Empenho Pai
        If Not CarregaValores(parEmpenho, saldoEmpenho) Then Return 0

        Return saldoEmpenho.ValorAPagar

    End Function
    Public Function ObterValorRetido(ByVal parEmpenho As EmpenhoDTO) As Decimal

        Dim saldoEmpenho As New SaldoEmpenhoDTO

        'Obter o Saldo do Empenho Pai
        If Not CarregaValores(parEmpenho, saldoEmpenho) Then Return 0

        Return saldoEmpenho.ValorRetido

    End Function
    Public Function ObterValorPagoFinanceiro(ByVal parEmpenho As EmpenhoDTO) As Decimal

        Dim saldoEmpenho As New SaldoEmpenhoDTO

        'Obter o Saldo do Empenho Pai
        If Not CarregaValores(parEmpenho, saldoEmpenho) Then Return 0

        Return saldoEmpenho.ValorPagoFinanceiro

    End Function
    Public Function ObterValorPago(ByVal parEmpenho As EmpenhoDTO) As Decimal

        Dim saldoEmpenho As New SaldoEmpenhoDTO

        'Obter o Saldo do Empenho Pai
        If Not CarregaValores(parEmpenho, saldoEmpenho) Then Return 0

        Return saldoEmpenho.ValorPago

    End Function
    ''' <summary>
    ''' Fills the caller's DTO in place. Identity fields are copied from parEmpenho, and the amounts
    ''' are read from the single aggregate row.
    ''' </summary>
    Public Function CarregaValores(ByVal parEmpenho As EmpenhoDTO, ByVal parSaldoEmpenho As SaldoEmpenhoDTO) As Boolean
        Dim srvSaldoEmpenho As New SaldoEmpenhoDAO
        Dim rst As New clsContainer

        'Carregar dados de empenho
        If Not srvSaldoEmpenho.CarregaValores(parEmpenho, rst) Then Return False


        'Atribuir valores ao empenho e subempenho
        parSaldoEmpenho.cdUnidadeGestora = parEmpenho.cdUnidadeGestora
        parSaldoEmpenho.dtAnoEmissao = parEmpenho.dtAnoEmissao
        parSaldoEmpenho.nrEmpenho = parEmpenho.nrEmpenho
        parSaldoEmpenho.nrSequenciaSubEmpenho = parEmpenho.nrSequenciaSubEmpenho


        parSaldoEmpenho.ValorEmpenhado = rst.FieldByName("ValorEmpenhado").AsCurrency
        parSaldoEmpenho.ValorAnulado = rst.FieldByName("ValorAnulado").AsCurrency
        parSaldoEmpenho.ValorEmLiquidacao = rst.FieldByName("ValorEmLiquidacao").AsCurrency
        parSaldoEmpenho.ValorLiquidado = rst.FieldByName("ValorLiquidado").AsCurrency
        ' For example, empenhado 1000, liquidado 600 and anulado 100 give a liquidar 300.
        parSaldoEmpenho.ValorALiquidar = parSaldoEmpenho.ValorEmpenhado - parSaldoEmpenho.ValorLiquidado - parSaldoEmpenho.ValorAnulado

        parSaldoEmpenho.ValorPagoFinanceiro = rst.FieldByName("ValorPagoFinanceiro").AsCurrency
        parSaldoEmpenho.ValorRetido = rst.FieldByName("ValorRetido").AsCurrency
        ' Continuing the example, pago financeiro 450 plus retido 50 gives pago 500, and liquidado
        ' 600 minus that gives a pagar 100.
        parSaldoEmpenho.ValorPago = parSaldoEmpenho.ValorPagoFinanceiro + parSaldoEmpenho.ValorRetido
        parSaldoEmpenho.ValorAPagar = parSaldoEmpenho.ValorLiquidado - parSaldoEmpenho.ValorPago

        Return True

    End Function
End Class
