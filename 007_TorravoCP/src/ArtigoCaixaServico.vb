Imports SULibrary

''' <summary>
''' Reads the treasury parameters to decide whether cash articles are used and numbered
''' automatically, and checks a given number against the next one available.
''' </summary>
Public Class ArtigoCaixaServico

    ''' <summary>
    ''' The return value only says whether the parameter could be read; the answer itself goes in
    ''' parUsaArtigoCaixa. Cash articles are used only when idArtigoCaixa is 2, and with no
    ''' parameter row the answer is False.
    ''' </summary>
    Public Function UsaArtigoCaixa(ByRef parMensagem As String, ByRef parUsaArtigoCaixa As Boolean) As Boolean
        Try
            parUsaArtigoCaixa = False
            Dim locParametrosTesouraria = New ParametrosTesourariaDAO().ObterParametro()
            If (Not locParametrosTesouraria.EOF) Then
                parUsaArtigoCaixa = (locParametrosTesouraria.FieldByName("idArtigoCaixa").Value = 2)
            End If
            UsaArtigoCaixa = True
            locParametrosTesouraria = Nothing
            Return True
        Catch ex As Exception
            parMensagem = "Ocorreu erro para obter o parâmetro de Artigo Caixa."
            Return False
        End Try
    End Function

    '****************************************************************************************
    '* Objetivo: Obtem o número inicial do Artigo Caixa, onde serão validados pareamentos   *
    '*           de parametros Para a obtenção                                              *
    '* Parâmetros: .parMensagem-> Retorna-se uma mensagem de erro caso algum procedimento   *
    '*                            ocasiona uma exceção nos demais métodos públicos.         *
    '* Retorno: true se validado ok e resultados populados ou false e mensagem de erro      *
    '****************************************************************************************
    Public Function ObtemNumeroInicialArtigoCaixa(ByRef parMensagem As String, ByRef parnrInicialArtigoCaixa As Integer) As Boolean
        ' The number stays 0 when numbering is manual. A helper that returns True but leaves a
        ' message is still treated as a failure.
        Try
            parMensagem = String.Empty
            parnrInicialArtigoCaixa = 0

            'Se utiliza numeração Automática
            Dim locUsaNumeracaoAutomatica As Boolean
            If (Not UsaNumeracaoAutomaticaArtigoCaixa(parMensagem, locUsaNumeracaoAutomatica)) Then
                Return False
            End If
            ' The message was cleared at the start, so any text now means a helper failed.
            If (parMensagem <> String.Empty) Then
                Return False
            End If

            If (locUsaNumeracaoAutomatica) Then

                'Obtem a próxima numeração disponivel para cadastro do Artigo Caixa 
                If (Not ObtemNumeroArtigoCaixaDisponivel(parMensagem, parnrInicialArtigoCaixa)) Then
                    Return False
                End If
                If (parMensagem <> String.Empty) Then
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            parMensagem = "Ocorreu erro para obter a sequência do Artigo Caixa. (Entre em contato com o técnico)."
            Return False
        End Try
    End Function

    '****************************************************************************************
    '* Objetivo: Valida se o número de artigo caixa é valido, onde serão validados         *
    '*           de parametros Para a obtenção                                              *
    '* Parâmetros: .parnrArtigoCaixa -> Número do Artigo Calcios a ser validado.            *
    '*             .parMensagem-> Retorna-se uma mensagem de erro caso algum procedimento   *
    '*                            ocasiona uma exceção nos demais métodos públicos.         *
    '* Retorno: true se validado ok e resultados populados ou false e mensagem de erro      *
    '****************************************************************************************
    Public Function ValidaNumeroArtigoCaixa(parnrArtigoCaixa As Int16, ByRef parMensagem As String) As Boolean
        Dim locnrInicialArtigoCaixa As Integer
        Dim locContainerMovimentoManual As New SULibrary.clsContainer
        ' Can return True with a message set when the number is below the next available one, so
        ' callers must check parMensagem as well. No check is made when cash articles are unused,
        ' numbering is manual, or the number is zero or negative.
        Try
            'Validar se utiliza Artigo Caixa
            Dim locUsaArtigoCaixa As Boolean
            If (Not UsaArtigoCaixa(parMensagem, locUsaArtigoCaixa)) Then
                Return False
            End If
            If (Not locUsaArtigoCaixa) Then
                Return True
            End If

            'chamar o procedimento "UsaNumeracaoAutomaticaArtigoCaixa" na Session "Artigo Material"
            Dim locUsaNumeracaoAutomatica As Boolean
            If (Not UsaNumeracaoAutomaticaArtigoCaixa(parMensagem, locUsaNumeracaoAutomatica)) Then
                Return False
            End If
            If (Not locUsaNumeracaoAutomatica) Then
                Return True
            End If

            If (parnrArtigoCaixa > 0) Then
                If (Not ObtemNumeroArtigoCaixaDisponivel(parMensagem, locnrInicialArtigoCaixa)) Then
                    Return False
                End If
                ' Numbers below the next available one count as already used. For example, if the
                ' next available is 15, then 12 is rejected while 15 and above pass.
                If (parnrArtigoCaixa < locnrInicialArtigoCaixa) Then
                    parMensagem = "Artigo de Caixa já Cadastrado."
                End If
            End If

            Return True

        Catch ex As Exception
            parMensagem = "Ocorreu erro no serviço de validação do numero artigo caixa. (Entre em contato com o técnico)."
            Return False
        End Try
    End Function

    Private Function ObtemNumeroArtigoCaixaDisponivel(ByRef parMensagem As String, ByRef parnrArtigoCaixaDisponivel As Integer) As Boolean
        Try
            parMensagem = String.Empty
            ' Numbering is tracked per exercise year and creating UG. Val takes the leading digits
            ' of glbCdUgCriacao, so "12A" gives 12 and non-numeric text gives 0.
            parnrArtigoCaixaDisponivel = fugObterNumeracaoAtual(GARMETIX.Financeira.Dominio.enumProximaNumeracao.nrArtigoCaixa, glbExercicio, Val(glbCdUgCriacao))
            Return True
        Catch ex As Exception
            parMensagem = "Ocorreu erro para obter número disponível do Artigo Caixa."
            Return False
        End Try
    End Function

    Private Function UsaNumeracaoAutomaticaArtigoCaixa(ByRef parMensagem As String, ByRef parUsaNumeracaoAutomatica As Boolean) As Boolean
        Try
            parUsaNumeracaoAutomatica = False
            Dim locParametrosTesouraria = New ParametrosTesourariaDAO().ObterParametro()
            If (Not locParametrosTesouraria.EOF) Then
                ' Automatic numbering is on only when idSequenciaArtigoCaixa is 2. Any other
                ' value, or no parameter row, means manual numbering.
                parUsaNumeracaoAutomatica = (locParametrosTesouraria.FieldByName("idSequenciaArtigoCaixa").AsInteger = 2)
            End If
            Return True
        Catch ex As Exception
            parMensagem = "Ocorreu erro para obter a sequência do Artigo Caixa."
            Return False
        End Try
    End Function

End Class
