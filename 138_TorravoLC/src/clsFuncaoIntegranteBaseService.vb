' Checks that each member of a commission holds a function allowed for the commission's type. The
' public entry point maps the type code to an allowed list through overridable getters, which
' state-specific subclasses replace. The overload then walks the members' record cursor. On the
' first disallowed function, it shows the allowed functions and returns the user's answer. Type
' codes outside the mapped ones pass unchecked.
Imports [AS].Comum

Public Class clsFuncaoIntegranteBaseService
    Public Function ValidaFuncaoIntegranteComissao(comissao As clsComissaoViewModel) As Boolean

        ' Any code not listed below, an empty one included, falls to Case Else and is accepted.
        Select Case comissao.tipoComissao
            Case "E", "P" 'Especial, Permanente
                Return ValidaFuncaoIntegranteComissao(comissao, RetornaListaFuncoesIntegranteComissaoEspecialPermanente())
            Case "G" 'Pregoeiro
                Return ValidaFuncaoIntegranteComissao(comissao, RetornaListaFuncoesIntegranteComissaoPregoeiro())
            Case "A", "O" 'Leiloeiro
                Return ValidaFuncaoIntegranteComissao(comissao, RetornaListaFuncoesIntegranteComissaoLeiloeiro())
            Case "S" 'Servidor Designado
                Return ValidaFuncaoIntegranteComissao(comissao, RetornaListaFuncoesIntegranteComissaoServidorDesignado())
            Case "C" 'Agente de contratação
                Return ValidaFuncaoIntegranteComissao(comissao, RetornaListaFuncoesIntegranteComissaoAgenteContratacao())
            Case Else
                Return True
        End Select

    End Function

    Friend Overridable Function ValidaFuncaoIntegranteComissao(comissao As clsComissaoViewModel, listaFuncoes As List(Of Short)) As Boolean
        With comissao
            ' The cursor belongs to the commission, so the walk rewinds it first. It is left at
            ' EOF, or on the offending record when the message is shown.
            .integrantesComissao.MoveFirst()
            While Not .integrantesComissao.EOF
                ' Find returns 0, the Short default, when the value is absent, so "= Nothing"
                ' means not allowed. A member whose FuncaoTCE is 0 is therefore always rejected.
                ' Example: the base Pregoeiro list {4, 9, 2, 10, 7} rejects function 5.
                If listaFuncoes.Find(Function(x) x.Equals(.integrantesComissao.FieldByName("FuncaoTCE").AsShort)) = Nothing Then
                    ' With exibirMensagem off, mismatches are skipped and the loop ends by
                    ' returning True.
                    If .exibirMensagem Then
                        Return ApresentaMensagemFuncoesIntegrantePermitidas(comissao, listaFuncoes)
                    End If

                End If
                .integrantesComissao.MoveNext()
            End While
            Return True
        End With

    End Function

    Public Function ApresentaMensagemFuncoesIntegrantePermitidas(comissao As clsComissaoViewModel, funcoesIntegrante As List(Of Short)) As Boolean
        ' The dialog's Boolean becomes the validation result, so the answer to the message's
        ' continue question decides whether the check passes.
        Return frmMsgBoxGrid.ShowForm(clsFuncaoIntegranteRepository.RetornaMsgFuncoesIntegrantesComissaoPermitidas(comissao), "Funções Integrante Comissão", clsFuncaoIntegranteRepository.RetornaContainerFuncoesIntegranteComissao(funcoesIntegrante))

    End Function

    ''' <summary>
    ''' The base value is 12. MG and RS override it, while SP and PR inherit it.
    ''' </summary>
    Friend Overridable Function RetornaTipoFuncaoIntegranteAgenteContratacao() As Short
        Return clsFuncaoIntegranteRepository.RetornaTipoFuncaoIntegranteBaseAgenteContratacao()
    End Function

#Region "Funções Integrante"
    Friend Overridable Function RetornaListaFuncoesIntegranteComissaoEspecialPermanente() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaBaseFuncoesIntegranteComissaoEspecialPermanente()

    End Function

    Friend Overridable Function RetornaListaFuncoesIntegranteComissaoPregoeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaBaseFuncoesIntegranteComissaoPregoeiro()

    End Function

    Friend Overridable Function RetornaListaFuncoesIntegranteComissaoLeiloeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaBaseFuncoesIntegranteComissaoLeiloeiro()

    End Function

    Friend Overridable Function RetornaListaFuncoesIntegranteComissaoServidorDesignado() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaBaseFuncoesIntegranteComissaoServidorDesignado()

    End Function

    Friend Overridable Function RetornaListaFuncoesIntegranteComissaoAgenteContratacao() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaBaseFuncoesIntegranteComissaoAgenteContratacao()

    End Function
#End Region

End Class
