' Changes when the regime is required and rejects regimes that have no TCE code. Valida reads
' cdRegimeTCE for the entered code and reports the TCE-SP message when it is 0. A zero entry or an
' unknown code gets no report here.
Imports [AS].Comum

Friend Class clsRegimeContratacaoSPService
    Inherits clsRegimeContratacaoBaseService

    Protected Overrides Function CampoObrigatorio(parcdFinalidade As Short, parProcesso As IProcesso, parDigitacaoItens As Boolean) As Boolean

        ' During item entry, a process always requires the field. A requisition requires it only
        ' when the parameter inObrigaCamposObrasItensRequisicao reads -1.
        If parDigitacaoItens Then
            Return parProcesso.TipoIProcesso = enuTipoIProcesso.Processo OrElse (parProcesso.TipoIProcesso = enuTipoIProcesso.Requisicao AndAlso Val(modXLIB.funLeParametro("inObrigaCamposObrasItensRequisicao")) = -1)

        Else
            ' Outside item entry, only type 4 with modality 6 or 7 is exempt.
            Return parProcesso.cdTipoProcesso <> 4 OrElse (parProcesso.cdTipoModalidade <> 6 AndAlso parProcesso.cdTipoModalidade <> 7)
        End If

    End Function

    Protected Overrides Sub Valida(parcdFinalidade As Short, parcdRegimeContratacao As Short, parProcesso As IProcesso, parIsConcessao As Boolean, parIdLeiLicitacao As Integer)

        If parcdRegimeContratacao <> 0 Then

            Using QyRegimeContratacao As New clsQuery

                QyRegimeContratacao.Append("SELECT cdRegimeTCE")
                QyRegimeContratacao.Append("  FROM REGIMECONTRATACAO")
                QyRegimeContratacao.Append(" WHERE cdRegime = {0}", parcdRegimeContratacao)
                QyRegimeContratacao.Open()

                If QyRegimeContratacao.HasRecords AndAlso QyRegimeContratacao.Field("cdRegimeTCE").AsShort = 0 Then
                    LancaMsgValidacao(My.Resources.MsgValidacaoRegimeContratacaoTCESP)
                End If

            End Using

        End If

    End Sub

End Class
