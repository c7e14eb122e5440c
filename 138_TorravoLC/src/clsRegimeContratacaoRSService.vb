''' <summary>
''' Makes the regime field required only for certain finalities and takes the lookup filter from the
''' repository's RS builder. CampoObrigatorio compares the TCE code of the process's tpCompra with
''' clsTceRS's NovaContratacao and Realinhamento codes, and exempts type 4 with modality 4. When the
''' field is required, VerificaCampoPreenchido reports the TCE-RS message, labelled by NomeCampo,
''' for a code of 0. MontaWhereConsulta passes every argument through to RetornaSqlWhereServiceRS.
''' </summary>
Friend Class clsRegimeContratacaoRSService
    Inherits clsRegimeContratacaoBaseService

    Protected Overrides Function CampoObrigatorio(parcdFinalidade As Short, parProcesso As IProcesso, parDigitacaoItens As Boolean) As Boolean

        Return (clsFinalidadeProcessoRepository.RetornaCodigoFinalidadeTce(parProcesso.tpCompra) = Global.[AS].Comum.clsTceRS.FinalidadeTCE(Global.[AS].Comum.clsTceRS.enuFinalidadeProcessoTCE.NovaContratacao) OrElse
                clsFinalidadeProcessoRepository.RetornaCodigoFinalidadeTce(parProcesso.tpCompra) = Global.[AS].Comum.clsTceRS.FinalidadeTCE(Global.[AS].Comum.clsTceRS.enuFinalidadeProcessoTCE.Realinhamento)) AndAlso
                (parProcesso.cdTipoProcesso <> 4 OrElse (parProcesso.cdTipoModalidade <> 4))

    End Function

    Protected Overrides Sub VerificaCampoPreenchido(cdRegimeContratacao As Short, processo As IProcesso)

        If cdRegimeContratacao = 0 Then
            LancaMsgValidacao(String.Format(My.Resources.MsgValidacaoRegimeContratacaoTCERS, NomeCampo(processo)))
        End If

    End Sub

    Protected Overrides Function MontaWhereConsulta(parcdFinalidade As Short, parcdTipoProcesso As Short, parcdTipoModalidade As Short, parTpCredenciamento As Short,
                                                    parIsPregaoEletronico As Short, parInEletronica As Short, parIdLeiLicitacao As Integer) As String

        Return clsRegimeContratacaoRepository.RetornaSqlWhereServiceRS(parcdFinalidade, parcdTipoProcesso, parcdTipoModalidade, parTpCredenciamento, parIsPregaoEletronico, 
                                                                       parInEletronica, parIdLeiLicitacao)

    End Function

End Class
