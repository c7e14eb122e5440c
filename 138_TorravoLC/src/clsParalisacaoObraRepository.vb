' Loads the work-stoppage record linked to an execution-situation id and maps it into a
' clsParalisacaoObraObj, resolving its stoppage reason through a second repository lookup.
Imports [AS].Comum
Imports LC.Resources
Imports LC.Comum.Resources
Imports VBLibrary

Public Class clsParalisacaoObraRepository

    Friend Shared Function CarregaParalisacaoPorIdSituacao(pIdSitucaoExecucaoObra As Integer) As clsParalisacaoObraObj

        Dim objParalisacao As New clsParalisacaoObra

        ' The instance is filled in place by this call, and the assignments below read its fields.
        objParalisacao.InicializaPorIdSituacaoExecucaoObra(pIdSitucaoExecucaoObra)

        If objParalisacao Is Nothing Then

            LancaMsgInterrupcao("Não foi encontrato o registro de paralisacao relacionado à situação da execução da obra.", Nothing)

        End If

        Return New clsParalisacaoObraObj With {
            .Id = objParalisacao.ID,
            .DataParalisacao = objParalisacao.DATA_PARALISACAO,
            .Descricao = objParalisacao.DESCRICAO,
            .MotivoParalisacao = clsMotivoParalisacaoRepository.RetornaMotivoParalisacaoPorID(objParalisacao.ID_MOTIVO_PARALISACAO_OBRA)}

    End Function

End Class
