' Assembles the checks for a management unit. The accounting-form, permission and group checks are
' always added. The expiry check and the blocked-movement check are added only when global
' settings call for them.
Imports SULibrary.JalbeniaInfra
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Public Class FactoryValidacaoUG
    Public Sub ObterValidacao(ByVal parUnidadeGestora As UnidadeGestoraDTO, _
                              ByRef parContainerValidacao As IColecao)

        ' A Nothing unit returns before the collection is created, so a list passed as Nothing
        ' stays Nothing.
        If parUnidadeGestora Is Nothing Then Exit Sub

        If parContainerValidacao Is Nothing Then
            parContainerValidacao = New Colecao
        End If

        Dim llValidacao As IValidacaoUG

        llValidacao = New ValidacaoUGFormaContabilizacao
        Call llValidacao.Construtor(parUnidadeGestora)
        Call parContainerValidacao.Adiciona(llValidacao)

        llValidacao = New ValidacaoUGPermissao
        Call llValidacao.Construtor(parUnidadeGestora)
        Call parContainerValidacao.Adiciona(llValidacao)

        llValidacao = New ValidacaoUGGrupo
        Call llValidacao.Construtor(parUnidadeGestora)
        Call parContainerValidacao.Adiciona(llValidacao)


        If glbidDataMovtoGrupoUG Then

            llValidacao = New ValidacaoUGExpiracao
            Call llValidacao.Construtor(parUnidadeGestora)
            Call parContainerValidacao.Adiciona(llValidacao)

            ' Added for any unit in RS, or elsewhere when Audesp is off and glbDtMovimento falls
            ' in 2008 or later; e.g. outside RS, with Audesp off, a 2007 date skips it.
            If glbUFPrefeitura = "RS" Or (Not glbUsaAudesp And Year(glbDtMovimento) >= 2008) Then
                llValidacao = New ValidacaoUGMovimentoBloqueado
                Call llValidacao.Construtor(parUnidadeGestora)
                Call parContainerValidacao.Adiciona(llValidacao)
            End If

        End If

    End Sub
End Class
