''' <summary>
''' Runs the chain of validators built by FactoryLancamentoValidacao for either a lancamento or an
''' estorno, stopping at the first validator that fails or leaves a message. Each method returns
''' False on factory failure, validator failure or a trapped error, and True otherwise. Callers must
''' therefore check parMensagem as well as the result.
''' </summary>
Public Class LancamentoValidacao

	''' <summary>
	''' Realiza as validações no lancamento 
	''' parMensagem - retorna a mensagem de erro quando esta existir
	''' </summary>
	Function ValidaLancamento(parLancamentoDTO As LancamentoContabilDTO, ByRef parMensagem As String) As Boolean

		On Error GoTo TrataErro

		Dim lFactoryValidacao As FactoryLancamentoValidacao
		Dim lValidacaoLancamento As IValidacaoLancamento
		Dim lColecao As SULibrary.JalbeniaInfra.IColecao

		parMensagem = ""
        lFactoryValidacao = New FactoryLancamentoValidacao

		If lFactoryValidacao.ObtemValidacaoLancamento(parLancamentoDTO, lColecao) = False Then
			Exit Function
		End If

		' Validators run in collection order and all write into the shared parMensagem.
		For Each lValidacaoLancamento In lColecao
			If lValidacaoLancamento.Valida(parMensagem) = False Then
				Exit Function
			End If
			' A non-empty message stops the chain, but the function still returns True.
			If parMensagem <> "" Then
				Exit For
			End If
		Next

        ValidaLancamento = True

CleanUp:
		' Errors during cleanup are ignored.
		On Error Resume Next
        lFactoryValidacao = Nothing
        lValidacaoLancamento = Nothing
		lColecao = Nothing
		Exit Function

TrataErro:
		' A trapped error returns False with this text, replacing any message a validator set.
		parMensagem = "Ocorreu erro ao processar a validação do lançamento."
		GoTo CleanUp
	End Function
    ''' <summary>
    ''' Realiza as validações do Estorno da Planilha
    ''' parMensagem - retorna a mensagem de erro quando esta existir
    ''' </summary>
    Function ValidaEstorno(parEstornoDTO As EstornoContabilDTO, ByRef parMensagem As String) As Boolean

        On Error GoTo TrataErro

        Dim lFactoryValidacao As FactoryLancamentoValidacao
        Dim lValidacaoEstorno As IValidacaoEstorno
        Dim lColecao As SULibrary.JalbeniaInfra.IColecao

        parMensagem = ""
        lFactoryValidacao = New FactoryLancamentoValidacao

        If lFactoryValidacao.ObtemValidacaoEstorno(parEstornoDTO, lColecao) = False Then
            Exit Function
        End If

        ' Estorno validators run in collection order against the same shared parMensagem.
        For Each lValidacaoEstorno In lColecao
            If lValidacaoEstorno.Valida(parMensagem) = False Then
                Exit Function
            End If
            ' As with lancamentos, a message stops the loop while the result stays True.
            If parMensagem <> "" Then
                Exit For
            End If
        Next

        ValidaEstorno = True

CleanUp:
        On Error Resume Next
        lColecao = Nothing
        lFactoryValidacao = Nothing
        lValidacaoEstorno = Nothing
        Exit Function

TrataErro:
        ' A trapped error returns False with this text, overwriting any validator message.
        parMensagem = "Ocorreu erro ao processar a validação do Estorno."
        GoTo CleanUp
    End Function
End Class
