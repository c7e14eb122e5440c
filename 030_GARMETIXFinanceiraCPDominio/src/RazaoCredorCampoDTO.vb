''' <summary>
''' Describes one cell of a creditor ledger layout by row, column and campo, with its label, tooltip
''' and two amounts. The two read-only properties work out from campo which amounts the cell fills.
''' LinhaEmBranco and LinhaTexto fill neither. The saldo, inscrito, total and emitido fields listed
''' below fill only vlAcumulado.
''' </summary>
Public Class RazaoCredorCampoDTO
    Public Property linha As Integer

    Public Property coluna As Integer

    Public Property campo As enuCamposRazaoCredor

    Public Property descricao As String

    Public Property toolTip As String

    Public Property vlAcumulado As Decimal

    Public Property vlPeriodo As Decimal

    ReadOnly Property preencheValorAcumulado As Boolean
        Get
            Return campo <> enuCamposRazaoCredor.LinhaEmBranco AndAlso campo <> enuCamposRazaoCredor.LinhaTexto
        End Get
    End Property

    ''' <summary>
    ''' For example, campo = RestosTotalPagar makes preencheValorAcumulado True but this property
    ''' False, so only vlAcumulado is filled.
    ''' </summary>
    ReadOnly Property preencheValorNoPeriodo As Boolean
        Get
            Return campo <> enuCamposRazaoCredor.LinhaEmBranco AndAlso
                    campo <> enuCamposRazaoCredor.LinhaTexto AndAlso
                    campo <> enuCamposRazaoCredor.OrcamentarioSaldoLiquidar AndAlso
                    campo <> enuCamposRazaoCredor.OrcamentarioSaldoPagar AndAlso
                    campo <> enuCamposRazaoCredor.RestosSaldoLiquidar AndAlso
                    campo <> enuCamposRazaoCredor.RestosInscritoProcessado AndAlso
                    campo <> enuCamposRazaoCredor.RestosInscritoNaoProcessado AndAlso
                    campo <> enuCamposRazaoCredor.RestosSaldoPagarNaoProcessado AndAlso
                    campo <> enuCamposRazaoCredor.RestosSaldoPagarProcessado AndAlso
                    campo <> enuCamposRazaoCredor.RestosTotalPagar AndAlso
                    campo <> enuCamposRazaoCredor.ExtrasSaldoPagar AndAlso
                    campo <> enuCamposRazaoCredor.TotalGeralPagar AndAlso
                    campo <> enuCamposRazaoCredor.ExtrasEmitidoAnterior AndAlso
                    campo <> enuCamposRazaoCredor.ExtrasTotalEmitido
        End Get
    End Property

End Class
