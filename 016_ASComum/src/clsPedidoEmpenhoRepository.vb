Public Class clsPedidoEmpenhoRepository

    ''' <summary>
    ''' True when the integration movement table has any row for the supplier. False when LC
    ''' integration is off.
    ''' </summary>
    Public Shared Function ExistePedidoEmpenhoIntegradoCP(ByVal codigoFornecedor As Integer) As Boolean
        '2.3)	O sistema deverá validar que o Fornecedor não tenha contrato integrado com patrimônio, do contrário não permitir a exclusão.
        If glbSistema.IntegracaoLC.Integrado Then
            Return clsSQL.LerValorAsBoolean(String.Format(" SELECT TOP 1 ID FROM {0}..MOVIMENTOINTEGRACAOPEDIDOLCCP WHERE cdFornecedor = {1} ", _
                                               glbSistema.IntegracaoLC.NomeBase, codigoFornecedor))
        Else
            Return False
        End If

    End Function

End Class
