''' <summary>
''' Reports whether a supplier has a contract in the integrated base whose integration status has
''' CODIGO 2. The query joins CONTRATO, INSTRUMENTOCONTRATUAL, CONTRATO_COMPLEMENTO and
''' STATUS_INTEGRACAO_CP, and String.Format places IntegracaoLC.NomeBase in front of all four tables
''' and the supplier code in the filter. clsSQL.LerValorAsBoolean turns the result into the answer.
''' When integration is off, no query runs and the result is False.
''' </summary>
Public Class clsContratoRepository

    Public Shared Function ExisteContratoIntegradoCP(ByVal codigoFornecedor As Integer) As Boolean
        '2.3)	O sistema deverá validar que o Fornecedor não tenha contrato integrado com patrimônio, do contrário não permitir a exclusão.
        If glbSistema.IntegracaoLC.Integrado Then
            Return clsSQL.LerValorAsBoolean(String.Format(" SELECT C.PKID " & vbCrLf & _
                                                          "                                               FROM {0}..CONTRATO C " & vbCrLf & _
                                                          "                                               INNER JOIN {1}..INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL" & vbCrLf & _
                                                          "                                               INNER JOIN {2}..CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID" & vbCrLf & _
                                                          "                                               INNER JOIN {3}..STATUS_INTEGRACAO_CP S ON S.ID = CC.ID_STATUS_INTEGRACAO_CP" & vbCrLf & _
                                                          "                                               WHERE IC.cdFornecedor = {4}" & vbCrLf & _
                                                          "                                                 AND S.CODIGO = 2 ", _
                                               glbSistema.IntegracaoLC.NomeBase, glbSistema.IntegracaoLC.NomeBase,
                                               glbSistema.IntegracaoLC.NomeBase, glbSistema.IntegracaoLC.NomeBase, codigoFornecedor))
        Else
            Return False
        End If

    End Function

End Class
