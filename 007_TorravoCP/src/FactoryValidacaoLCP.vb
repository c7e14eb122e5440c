' Adds two checks: first one chosen by whether the posting is a balance implantation, then
' ValidacaoTipoConta, held in the same IValidacaoLCP variable.
Imports SULibrary.JalbeniaInfra

Public Class FactoryValidacaoLCP

    Public Sub ObterValidacao(ByVal parinImplantacaoSaldo As Boolean, _
                              ByRef parContainerValidacao As IColecao)

        If parContainerValidacao Is Nothing Then
            parContainerValidacao = New Colecao
        End If

        Dim llValidacao As IValidacaoLCP
        If parinImplantacaoSaldo Then
            llValidacao = New ValidacaoLCPImplantacaoSaldo
        Else
            llValidacao = New ValidacaoLCPNormal
        End If

        parContainerValidacao.Adiciona(llValidacao)

        llValidacao = New ValidacaoTipoConta
        parContainerValidacao.Adiciona(llValidacao)

    End Sub

End Class
