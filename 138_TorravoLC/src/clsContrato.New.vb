Imports SULibrary

Partial Public Class clsContrato

    ' The contract items of the supplier in one lot and item of the process, leaving out the
    ' contract being edited (its values are the ones being checked).
    Private Const _filtroItemOutrosContratos As String =
        " WHERE CI.DT_ANO_PROCESSO = ? AND CI.NR_PROCESSO = ? AND CI.CD_FORNECEDOR = ?" &
        "   AND CI.NR_LOTE = ? AND CI.NR_ITEM = ?" &
        "   AND NOT (CI.DT_ANO_INSTRUMENTO_CONTRATUAL = ? AND CI.NR_INSTRUMENTO_CONTRATUAL = ?)"

    ''' <summary>
    ''' The value already contracted with the supplier for one lot and item of the process, in
    ''' its other contracts: their items' values (an item executed at a fixed value carries its
    ''' amount in VL_UNITARIO, as AjustaValorUnitarioItensDizimaPeriodica sums it).
    ''' </summary>
    Public Function RetornaValorTotalJaContratadoItem(ByVal parclsProcesso As clsProcessoLicitatorio, ByVal parAnoContrato As Integer,
                                                      ByVal parNumeroContrato As Integer, ByVal parCodigoFornecedor As Integer,
                                                      ByVal parNumeroLote As Integer, ByVal parNumeroItem As Integer) As Decimal
        Return RetornaValorItemOutrosContratos("SELECT COALESCE(SUM(CI.VL_UNITARIO), 0) AS VALOR FROM CONTRATO_ITEM CI",
                                               parclsProcesso, parAnoContrato, parNumeroContrato, parCodigoFornecedor, parNumeroLote, parNumeroItem)
    End Function

    ''' <summary>
    ''' The value suspended in those other contracts for the same lot and item (their
    ''' CONTRATO_SUSPENSAO_ITEM rows, as AjustaValorUnitarioItensDizimaPeriodica gives it back).
    ''' </summary>
    Public Function RetornaValorTotalJaSuspensoItem(ByVal parclsProcesso As clsProcessoLicitatorio, ByVal parAnoContrato As Integer,
                                                    ByVal parNumeroContrato As Integer, ByVal parCodigoFornecedor As Integer,
                                                    ByVal parNumeroLote As Integer, ByVal parNumeroItem As Integer) As Decimal
        Return RetornaValorItemOutrosContratos("SELECT COALESCE(SUM(CSI.QT_ITEM_SUSPENSO), 0) AS VALOR FROM CONTRATO_SUSPENSAO_ITEM CSI" &
                                               " INNER JOIN CONTRATO_ITEM CI ON CI.PKID = CSI.FK_CONTRATO_ITEM",
                                               parclsProcesso, parAnoContrato, parNumeroContrato, parCodigoFornecedor, parNumeroLote, parNumeroItem)
    End Function

    Private Function RetornaValorItemOutrosContratos(ByVal parSelect As String, ByVal parclsProcesso As clsProcessoLicitatorio,
                                                     ByVal parAnoContrato As Integer, ByVal parNumeroContrato As Integer,
                                                     ByVal parCodigoFornecedor As Integer, ByVal parNumeroLote As Integer,
                                                     ByVal parNumeroItem As Integer) As Decimal
        Dim lcValor As New clsContainer

        lcValor.LoadFromSQLParametros(parSelect & _filtroItemOutrosContratos, Nothing,
                                      parclsProcesso.DtAnoProcesso, parclsProcesso.NrProcesso, parCodigoFornecedor,
                                      parNumeroLote, parNumeroItem, parAnoContrato, parNumeroContrato)

        Return If(lcValor.EOF, 0D, lcValor.FieldByName("VALOR").AsCurrency)
    End Function

End Class
