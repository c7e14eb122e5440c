' Narrows and validates regimes by TCE code depending on process type and modality. For process
' type 4 with modality 5, 6 or 7, MontaWhereConsulta offers only TCE regimes 8 and 9, and any
' other case gets no filter from this hook. Valida checks the pair of a classification, derived
' from the process, and the entered regime's TCE code against
' ClassificacaoXRegimeExecucaoLicitacao.
Imports [AS].Comum

Friend Class clsRegimeContratacaoPRService
    Inherits clsRegimeContratacaoBaseService

    Protected Overrides Function MontaWhereConsulta(parcdFinalidade As Short, parcdTipoProcesso As Short, parcdTipoModalidade As Short, parTpCredenciamento As Short,
                                                    parIsPregaoEletronico As Short, parInEletronica As Short, parIdLeiLicitacao As Integer) As String

        If parcdTipoProcesso = 4 AndAlso (parcdTipoModalidade = 6 OrElse parcdTipoModalidade = 7 OrElse parcdTipoModalidade = 5) Then
            Return " WHERE R.cdRegimeTCE IN (8,9)"
        Else
            Return String.Empty
        End If

    End Function

    Protected Overrides Sub Valida(parcdFinalidade As Short, parcdRegimeContratacao As Short, parProcesso As IProcesso, parIsConcessao As Boolean, parIdLeiLicitacao As Integer)

        Dim cdTipoReajuste As Short = 0
        Dim cdRegimeTCEPR As Short = 0

        ' Nothing is checked for a code of 0 or for type 4 with modality 4.
        If (parProcesso.cdTipoProcesso <> 4 OrElse parProcesso.cdTipoModalidade <> 4) AndAlso parcdRegimeContratacao <> 0 Then

            cdRegimeTCEPR = RetornaCdRegimeTCE(parcdRegimeContratacao)

            ' For type 4 with modality 6 or 7, the regime must map to TCE code 8 or 9, matching
            ' the lookup filter.
            If (parProcesso.cdTipoProcesso = 4 AndAlso (parProcesso.cdTipoModalidade = 6 OrElse parProcesso.cdTipoModalidade = 7)) AndAlso (cdRegimeTCEPR <> 8 AndAlso cdRegimeTCEPR <> 9) Then
                LancaMsgValidacao(My.Resources.MsgValidacaoRegimeContratacaoAlienacaoTCEPR)

            End If

            If parProcesso.cdTipoProcesso = 4 AndAlso (parProcesso.cdTipoModalidade = 5 OrElse parProcesso.cdTipoModalidade = 6 OrElse parProcesso.cdTipoModalidade = 7) Then
                ' Type 4 with modality 5, 6 or 7 always uses classification 3.
                cdTipoReajuste = 3
            Else
                ' Otherwise the finality's TCE code becomes the classification, and Val turns an
                ' empty or non-numeric code into 0.
                cdTipoReajuste = CShort(Val(clsFinalidadeProcessoRepository.RetornaCodigoFinalidadeTce(parcdFinalidade)))
            End If

            Using qy As New clsQuery
                qy.Append("SELECT idRegimeExecucaoLicitacao")
                qy.Append("  FROM ClassificacaoXRegimeExecucaoLicitacao")
                qy.Append(" WHERE idClassificacaoObjetoLicitacao = {0}", cdTipoReajuste)
                qy.Append("   AND idRegimeExecucaoLicitacao = {0}", cdRegimeTCEPR)
                qy.Open()

                ' A missing classification and regime pair reports the TCE message.
                If qy.HasRecords = False Then
                    LancaMsgValidacao(String.Format(My.Resources.MsgValidacaoRegimeContratacaoTCE, "TCE/PR na regra 873"))

                End If

            End Using

        End If

    End Sub

End Class
