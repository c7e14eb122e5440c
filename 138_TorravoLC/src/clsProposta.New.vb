Imports SULibrary

Partial Public Class clsProposta

    ''' <summary>
    ''' The amount awarded to the supplier in one lot and item of the process: its winning quote,
    ''' which for an item executed at a fixed value is the item's whole amount (as
    ''' clsContrato.AjustaValorUnitarioItensDizimaPeriodica reads it). 0 when nothing was awarded.
    ''' </summary>
    Public Function RetornaValorAdjudicadoItem(ByVal parclsProcesso As clsProcessoLicitatorio, ByVal parCodigoFornecedor As Integer,
                                               ByVal parNumeroLote As Integer, ByVal parNumeroItem As Integer) As Decimal
        Dim lcValor As New clsContainer

        lcValor.LoadFromSQLParametros("SELECT COALESCE(SUM(P.vlCotacaoProposta), 0) AS VALOR" &
                                      "  FROM PROPOSTA P" &
                                      " WHERE P.FK_PROCESSO_LICITATORIO = ?" &
                                      "   AND P.cdFornecedor = ?" &
                                      "   AND P.Lote = ?" &
                                      "   AND P.nrItemProposta = ?" &
                                      "   AND P.inVencedor = 'S'",
                                      Nothing, parclsProcesso.PKID, parCodigoFornecedor, parNumeroLote, parNumeroItem)

        Return If(lcValor.EOF, 0D, lcValor.FieldByName("VALOR").AsCurrency)
    End Function

End Class
