' Collects the checks a ledger account must pass when it is used on a given date. The
' standard-event check is skipped during balance implantation, and the child-account check needs a
' parent account. The nature check needs a non-negative system id, and the subject-group check
' needs a positive group code. The synthetic, unit and validity checks are always appended, in
' that order.
Imports SULibrary.JalbeniaInfra

Public Class FactoryValidacaoContaContabil

    Public Sub ObterValidacao(ByVal parCdUnidadeGestora As Int16, _
                              ByVal pardtAlteracao As Date, _
                              ByVal parcdGrupoAssunto As Int16, _
                              ByVal parContaContabil As ContaContabilDTO, _
                              ByVal paridSistemaConta As Int16, _
                              ByVal parContaContabilPai As ContaContabilDTO, _
                              ByVal parImplantacaoSaldo As Boolean, _
                              ByRef parContainerValidacao As IColecao)

        ' An existing collection is appended to, so repeated calls accumulate checks.
        If parContainerValidacao Is Nothing Then
            parContainerValidacao = New Colecao
        End If

        Dim llValidacao As ValidacaoEventoPadrao

        If Not parImplantacaoSaldo Then
            llValidacao = New ValidacaoEventoPadrao
            ' parContaContabil is dereferenced here and below, so it must not be Nothing.
            Call llValidacao.Contrutor(parContaContabil.cdConta, pardtAlteracao)
            parContainerValidacao.Adiciona(llValidacao)
        End If

        Dim llValidacaoContaFilha As ValidacaoContaFilha
        If parContaContabilPai IsNot Nothing Then
            llValidacaoContaFilha = New ValidacaoContaFilha
            Call llValidacaoContaFilha.Contrutor(parContaContabilPai, parContaContabil)
            Call parContainerValidacao.Adiciona(llValidacaoContaFilha)
        End If

        ' A negative id, e.g. -1, skips the nature check; zero still adds it.
        If paridSistemaConta >= 0 Then
            Dim llValidacaoNaturezaConta As New ValidacaoNaturezaConta
            Call llValidacaoNaturezaConta.Construtor(pardtAlteracao, parContaContabil, paridSistemaConta)
            Call parContainerValidacao.Adiciona(llValidacaoNaturezaConta)
        End If

        Dim llValidacaoContaSintetica As New ValidacaoContaSintetica
        llValidacaoContaSintetica.Contrutor(parContaContabil.cdConta, pardtAlteracao)
        parContainerValidacao.Adiciona(llValidacaoContaSintetica)

        ' A group code of zero or below skips the subject-group check.
        If parcdGrupoAssunto > 0 Then
            Dim llValidacaoGrupoAssunto As New ValidacaoContaGrupoAssunto
            llValidacaoGrupoAssunto.Contrutor(parContaContabil.cdConta, parcdGrupoAssunto, pardtAlteracao)
            parContainerValidacao.Adiciona(llValidacaoGrupoAssunto)
        End If

        Dim llValidacaoContaContabilUG As New ValidacaoContaUG
        llValidacaoContaContabilUG.Contrutor(parCdUnidadeGestora, parContaContabil.cdConta, pardtAlteracao)
        parContainerValidacao.Adiciona(llValidacaoContaContabilUG)

        Dim llValidacaoContaVigencia As New ValidacaoContaVigencia
        llValidacaoContaVigencia.Contrutor(parCdUnidadeGestora, parContaContabil.cdConta, pardtAlteracao)
        parContainerValidacao.Adiciona(llValidacaoContaVigencia)

    End Sub
End Class
