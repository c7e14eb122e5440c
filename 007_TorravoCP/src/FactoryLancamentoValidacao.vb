' Assembles the checks to run before posting an accounting entry or reversing one, appending them
' to the IColecao the caller passes in, or to a new one if it passes Nothing.
Imports SULibrary.JalbeniaInfra

Public Class FactoryLancamentoValidacao
    Public Function ObtemValidacaoLancamento(ByVal parLancamentoDTO As LancamentoContabilDTO, ByRef parContainerValidacao As IColecao) As Boolean

        If parContainerValidacao Is Nothing Then
            parContainerValidacao = New Colecao
        End If
        

        Dim llValidacaoSuperFavit As ValidacaoSuperFavit
        ' The super-favit check applies only when glbUsaPCASP is set; the month-12 block check is
        ' added for every entry.
        If glbUsaPCASP Then
            llValidacaoSuperFavit = New ValidacaoSuperFavit
            llValidacaoSuperFavit.Contrutor(parLancamentoDTO)
            parContainerValidacao.Adiciona(llValidacaoSuperFavit)
        End If

        Dim llValidacao12MovimentoBloqueado As New ValidacaoMovimentoMes12Bloqueado
        Call llValidacao12MovimentoBloqueado.Contrutor(parLancamentoDTO)
        Call parContainerValidacao.Adiciona(llValidacao12MovimentoBloqueado)

        ObtemValidacaoLancamento = True
    End Function

    Public Function ObtemValidacaoEstorno(ByVal parEstornoDTO As EstornoContabilDTO, ByRef parContainerValidacao As IColecao) As Boolean

        Try

            If parContainerValidacao Is Nothing Then
                parContainerValidacao = New Colecao
            End If

            Dim llValidacaoLancamento As ValidacaoEstorno
            llValidacaoLancamento = New ValidacaoEstorno
            ' CInt rounds nrSequencia to the nearest integer, with halves going to even, e.g. 4.5
            ' becomes 4; a value outside the Int32 range throws, and the method returns False.
            Call llValidacaoLancamento.Contrutor(parEstornoDTO.cdUnidadeGestora, CInt(parEstornoDTO.nrSequencia), parEstornoDTO.dtMovimento)
            Call parContainerValidacao.Adiciona(llValidacaoLancamento)

            ' The balance-implantation check is added only for reversals flagged
            ' inImplantacaoSaldo, after the reversal check.
            If parEstornoDTO.inImplantacaoSaldo Then
                Dim llValidacaoImplantacaoSaldo As New ValidacaoImplantacaoSaldo
                Call llValidacaoImplantacaoSaldo.Contrutor(parEstornoDTO.dtMovimento)
                Call parContainerValidacao.Adiciona(llValidacaoImplantacaoSaldo)
            End If

            ObtemValidacaoEstorno = True
        Catch ex As Exception
            ObtemValidacaoEstorno = False
        End Try



    End Function

End Class
