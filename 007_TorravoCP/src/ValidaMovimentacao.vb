' Checks whether a batch of accounting entries, or the registration of a redutora account against
' a reduzida account, keeps the balance rule applied by RegraContaReduzida. ValidarMovimentacao
' reads the date and unit from the first entry, CalcularSaldoLancamentos loads each entry's credit
' and debit accounts with their balances into contasSaldoCLP, and ValidarRegraDeSaldos then checks
' every reduzida those accounts touch. Lookups go through BuscarConta, which prefers the copy held
' in contasSaldoCLP and otherwise reads the database. DataMovimento and UnidadeGestora are fields
' shared by all lookups, so they must be set before any balance or plan query runs.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary

Public Class ValidaMovimentacao
    Private inicializado As Boolean
    Private mensagemInconsistencias As String = ""
    ''' <summary>
    ''' Account DTOs built from the movement's entries, one per credit or debit side whose natureza
    ''' is below 3; the same account can appear more than once, and BuscarContaCLP returns the first
    ''' match.
    ''' </summary>
    Private contasSaldoCLP As New Collection
    ''' <summary>
    ''' Limit date for account data, balances and plan queries; ValidarMovimentacao sets it from the
    ''' entries, and ValidarCadastro sets it to 31 December of the event year.
    ''' </summary>
    Private DataMovimento As Date
    ''' <summary>
    ''' Unit filter passed to the balance query; ValidarCadastro sets it to an empty string before
    ''' its lookups.
    ''' </summary>
    Private UnidadeGestora As String = ""

    Public Function ValidarMovimentacao(ByVal parLancamentos As SULibrary.clsContainer,
                                        ByRef parMensagemErro As String) As Boolean
        Try
            ' With no entries, the function exits with its default False and an explanatory
            ' message.
            parLancamentos.MoveFirst()
            If (parLancamentos.EOF) Then
                parMensagemErro = "Não foram informados os lançamentos para validação do movimento. Por favor, entre em contato com o suporte técnico."
                Exit Function
            End If

            ' Only the first entry supplies unit and date, so every entry in the batch is
            ' validated against those two values.
            UnidadeGestora = parLancamentos.FieldByName("UnidadeGestora").AsInteger
            DataMovimento = parLancamentos.FieldByName("DataMovimento").AsDate
            ' Order matters: contasSaldoCLP must be filled before ValidarRegraDeSaldos, because
            ' the rule's account lookups search it first.
            CalcularSaldoLancamentos(parLancamentos)
            Return ValidarRegraDeSaldos(parMensagemErro)
        Catch ex As Exception
            ' Errors raised by VerificarErro during the lookups arrive here; they are shown to the
            ' user and the result is False.
            ValidarMovimentacao = False
            supSMsgBox(Err.Description, Err.Number)
        End Try
    End Function

    Public Function ValidarCadastro(ByVal codContaContabil As Integer, ByVal codContaReduzida As Integer, ByVal dataEvento As Date, ByRef msgErro As String) As Boolean
        Dim PlanoContaOcorrencia As New clsPlanoContaOcorrencia()
        Dim contasRedutoras As Collection
        Dim ContaContabil As ContaContabilDTO
        Dim contaReduzida As ContaContabilDTO
        Dim contasRedutorasCodigo As SULibrary.clsContainer
        Dim Diferenca As Decimal

        ' Balances are taken at the year end of the event, e.g. an event in March gives 31
        ' December of that same year; this overwrites the shared field that later lookups read.
        DataMovimento = VB6Methods.CDate6("31/12/" & Year(dataEvento))
        UnidadeGestora = "" 'poderá habilitar a verificação de tela quando for gestão

        ValidarCadastro = Nothing

        ' Both accounts come straight from the database through BuscarContaBase, not from
        ' contasSaldoCLP, with natureza "2" balances negated.
        contaReduzida = BuscarContaBase(codContaReduzida, DataMovimento)
        ContaContabil = BuscarContaBase(codContaContabil, DataMovimento)

        ' Fails only when neither account has natureza "3" and both share the same natureza; the
        ' early exit then returns the default, read as False.
        If Not ValidarNaturezaContaReduzida(ContaContabil, contaReduzida) Then
            msgErro = " Por favor, selecione uma conta válida. " & vbCrLf & vbCrLf &
                "Conta redutora deve ter a Natureza do Saldo diferente da conta reduzida."
            Exit Function
        End If

        contasRedutorasCodigo = ObterCodigoContasRedutoras(contaReduzida.cdConta)
        contasRedutoras = ObterContasRedutoras(contasRedutorasCodigo)

        ' Adds the candidate only when the plan does not already list it under this reduzida, so
        ' its balance is not counted twice.
        If Not ContaJaCadastradaComoRedutora(contasRedutorasCodigo, ContaContabil.cdConta) Then
            contasRedutoras.Add(ContaContabil)
        End If

        With New RegraContaReduzida
            ' The rule is skipped, giving True, when the reduzida or any of its redutoras has
            ' natureza "3"; Executar fills Diferenca for the message.
            If contaReduzida.idNaturezaSaldo <> "3" And Not ContemContaMista(contasRedutoras) Then
                .Inicializar(contaReduzida, contasRedutoras)
                ValidarCadastro = .Executar(Diferenca)
            Else
                ValidarCadastro = True
            End If
            If Not ValidarCadastro Then
                msgErro = " O valor do movimento fará com que o saldo das contas contábeis redutoras fique maior que o saldo da Conta Reduzida (" & codContaReduzida & ") em R$ " & FormatNumber(Diferenca, 2) & " reais."
            End If
        End With

    End Function

    Private Function ValidarRegraDeSaldos(ByRef parMsgErro As String) As Boolean
        ValidarRegraDeSaldos = True

        For Each contaContabil As ContaContabilDTO In contasSaldoCLP
            Dim codigoContaReduzida As Integer
            Dim Diferenca As Decimal = 0.0#
            Dim movtoCadastroReduzida As Boolean = False
            Dim codigoContaContabil As Integer = 0

            ' An account that points to a reduzida is checked through that reduzida; an account
            ' that other accounts name as their reduzida is checked directly and selects the
            ' second message. Accounts matching neither are ignored.
            If contaContabil.cdContaReduzida > 0 Then
                codigoContaContabil = contaContabil.cdContaReduzida
            ElseIf EhContaReduzida(contaContabil.cdConta) Then
                movtoCadastroReduzida = True
                codigoContaContabil = contaContabil.cdConta
            End If

            If codigoContaContabil > 0 Then
                ' The first failing account ends the loop with False; Diferenca is reported as an
                ' absolute value, e.g. -150.5 is shown as 150.50 in the current number format.
                If Not ValidarContaReduzida(codigoContaContabil, Diferenca) Then
                    ValidarRegraDeSaldos = False

                    If movtoCadastroReduzida Then
                        parMsgErro = "O valor do movimento fará que o saldo da Conta Reduzida (" & codigoContaContabil & ") fique menor que o saldo das suas Contas Redutoras em R$ " & FormatNumber(VB6Methods.Abs6(Diferenca), 2) & "."
                        Exit Function
                    Else
                        parMsgErro = "O valor do movimento fará que o saldo da Conta Redutora  (" & contaContabil.cdConta & ") fique maior que o saldo da Conta Reduzida (" & codigoContaContabil & ") em R$ " & FormatNumber(VB6Methods.Abs6(Diferenca), 2) & "."
                        Exit Function
                    End If
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' True when either account has natureza "3"; otherwise True only when the two codes differ,
    ''' e.g. "1" with "2" passes and "1" with "1" fails.
    ''' </summary>
    Private Function ValidarNaturezaContaReduzida(ByVal parContaContabil As ContaContabilDTO,
                                                  ByVal parContaReduzida As ContaContabilDTO)

        If parContaContabil.idNaturezaSaldo = "3" Or parContaReduzida.idNaturezaSaldo = "3" Then
            Return True
        End If

        Return parContaContabil.idNaturezaSaldo <> parContaReduzida.idNaturezaSaldo
    End Function

    Private Function EhContaReduzida(ByVal parContaContabil As Integer) As Boolean

        ' True when at least one account in the plan, as of DataMovimento, names this code as its
        ' cdContaReduzida.
        Return supExisteSQL("SELECT TOP 1 1 " &
                            "  FROM FC_PPAContaContabil_Data(" & funSQLAjustaData_SQLSemConversao(DataMovimento) & ",0) ContaContabil" &
                            " WHERE cdContaReduzida = " & parContaContabil,
                            512,
                            glbDataBasePAODBC)

    End Function

    Private Function ValidarContaReduzida(ByVal parContaReduzida As Integer, ByRef diferenca As Decimal) As Boolean
        Dim contaReduzida As ContaContabilDTO
        Dim contasRedutoras As Collection
        Dim contasRedutorasCodigo As SULibrary.clsContainer

        ' Uses the movement's copy of the reduzida when it was among the entries, so its balance
        ' is the one loaded for this movement.
        contaReduzida = ObterContaReduzida(parContaReduzida)

        If contaReduzida.idNaturezaSaldo = "3" Then
            Return True
        End If

        contasRedutorasCodigo = ObterCodigoContasRedutoras(contaReduzida.cdConta)
        contasRedutoras = ObterContasRedutoras(contasRedutorasCodigo)

        ' A redutora with natureza "3" skips the rule for the whole group and yields True, leaving
        ' diferenca unchanged.
        If Not ContemContaMista(contasRedutoras) Then
            With New RegraContaReduzida
                .Inicializar(contaReduzida, contasRedutoras)
                Return .Executar(diferenca)
            End With
        End If

        Return True

    End Function

    Private Function ContemContaMista(ByVal contasRedutoras As Collection)
        For Each conta As ContaContabilDTO In contasRedutoras
            If (conta.idNaturezaSaldo = "3") Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Function ObterContaReduzida(ByVal parCodigoContaReduzida As Integer) As ContaContabilDTO
        Return BuscarConta(parCodigoContaReduzida)
    End Function

    Private Function ObterContasRedutoras(ByVal parCodigoContasRedutoras As SULibrary.clsContainer) As Collection
        Dim contaContabil As ContaContabilDTO
        Dim contasRedutoras As Collection
        contasRedutoras = New Collection


        ' Each code in the plan result becomes a DTO through BuscarConta; an empty result gives an
        ' empty collection.
        parCodigoContasRedutoras.MoveFirst()

        While Not parCodigoContasRedutoras.EOF
            contaContabil = BuscarConta(parCodigoContasRedutoras.FieldByName("cdContaContabil").AsInteger)
            contasRedutoras.Add(contaContabil)
            parCodigoContasRedutoras.MoveNext()
        End While

        Return contasRedutoras
    End Function

    ''' <summary>
    ''' Prefers the entry already loaded from the movement and falls back to the database as of
    ''' DataMovimento.
    ''' </summary>
    Private Function BuscarConta(ByVal parContaId As Integer) As ContaContabilDTO
        BuscarConta = BuscarContaCLP(parContaId)
        If BuscarConta Is Nothing Then
            BuscarConta = BuscarContaBase(parContaId, DataMovimento)
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing, the function's default, when no entry in contasSaldoCLP has this code.
    ''' </summary>
    Private Function BuscarContaCLP(ByVal parContaId As Integer) As ContaContabilDTO
        Dim conta As New ContaContabilDTO
        For Each conta In contasSaldoCLP
            If conta.cdConta = parContaId Then
                BuscarContaCLP = conta
                Exit Function
            End If
        Next
    End Function

    Private Function BuscarContaBase(ByVal parContaId As Integer, parDataLimite As Date) As ContaContabilDTO
        Dim Mensagem As String = ""
        Dim daoContaContabil = New ContaContabilDAO
        Dim conta As ContaContabilDTO
        Dim saldo As Decimal = 0.0F

        ' Each DAO call reports problems through Mensagem; VerificarErro turns a non-empty message
        ' into a raised error, so later steps run only after a successful read.
        daoContaContabil.ObterDadosContaContabil(parContaId, conta, Mensagem, CStr(parDataLimite), -1)
        VerificarErro(Mensagem)
        daoContaContabil.ObterSaldoContaContabil(parContaId, saldo, Mensagem, UnidadeGestora, parDataLimite)
        VerificarErro(Mensagem)

        conta.vlSaldo = saldo

        ' Balances of natureza "2" are negated, e.g. a stored 100 becomes -100, the same sign
        ' convention CalcularSaldoLancamentos applies.
        If conta.idNaturezaSaldo = "2" Then
            conta.vlSaldo = conta.vlSaldo * -1
        End If
        Return conta
    End Function

    Private Sub CalcularSaldoLancamentos(ByVal parLancamentos As SULibrary.clsContainer)
        Dim Mensagem As String = ""
        Dim daoContaContabil = New ContaContabilDAO
        Dim contaContabilCredito As Integer
        Dim contaContabilDebito As Integer
        Dim contaNaturezaContabilCredito As Short
        Dim contaNaturezaContabilDebito As Short
        Dim contaContabilDebitoCLP As ContaContabilDTO
        Dim contaContabilCreditoCLP As ContaContabilDTO
        Dim saldo As Decimal = 0.0F

        parLancamentos.MoveFirst()
        While Not parLancamentos.EOF
            contaContabilCredito = parLancamentos.FieldByName("ContaCredito").AsInteger
            contaContabilDebito = parLancamentos.FieldByName("ContaDebito").AsInteger
            contaNaturezaContabilCredito = parLancamentos.FieldByName("NaturezaContaCredito").AsInteger
            contaNaturezaContabilDebito = parLancamentos.FieldByName("NaturezaContaDebito").AsInteger
            contaContabilCreditoCLP = New ContaContabilDTO
            contaContabilDebitoCLP = New ContaContabilDTO

            ' Only sides whose NaturezaConta field is below 3 are loaded; the credit copy is
            ' tagged idNaturezaLancamento 2 and the debit copy 1.
            If contaNaturezaContabilCredito < 3 Then
                daoContaContabil.ObterDadosContaContabil(contaContabilCredito, contaContabilCreditoCLP, Mensagem, CStr(DataMovimento), -1)
                VerificarErro(Mensagem)

                ' Reset so each account's balance read starts from zero.
                saldo = 0.0F
                daoContaContabil.ObterSaldoContaContabil(contaContabilCredito, saldo, Mensagem, UnidadeGestora, DataMovimento)
                VerificarErro(Mensagem)

                contaContabilCreditoCLP.vlSaldo = saldo

                If contaContabilCreditoCLP.idNaturezaSaldo = "2" Then
                    contaContabilCreditoCLP.vlSaldo = InverterValor(contaContabilCreditoCLP.vlSaldo)
                End If

                contaContabilCreditoCLP.idNaturezaLancamento = 2
                contasSaldoCLP.Add(contaContabilCreditoCLP)
            End If

            If contaNaturezaContabilDebito < 3 Then
                daoContaContabil.ObterDadosContaContabil(contaContabilDebito, contaContabilDebitoCLP, Mensagem, CStr(DataMovimento), -1)
                VerificarErro(Mensagem)

                saldo = 0.0F
                daoContaContabil.ObterSaldoContaContabil(contaContabilDebito, saldo, Mensagem, UnidadeGestora, DataMovimento)
                VerificarErro(Mensagem)

                contaContabilDebitoCLP.vlSaldo = saldo

                If contaContabilDebitoCLP.idNaturezaSaldo = "2" Then
                    contaContabilDebitoCLP.vlSaldo = InverterValor(contaContabilDebitoCLP.vlSaldo)
                End If

                contaContabilDebitoCLP.idNaturezaLancamento = 1
                contasSaldoCLP.Add(contaContabilDebitoCLP)
            End If
            contaContabilCreditoCLP = Nothing
            contaContabilDebitoCLP = Nothing
            parLancamentos.MoveNext()

        End While
        daoContaContabil = Nothing
    End Sub

    Private Function InverterValor(ByVal Valor As Decimal) As Decimal
        Return Valor * -1
    End Function

    Private Function ObterCodigoContasRedutoras(ByVal parCodigoReduzida As Integer) As SULibrary.clsContainer
        Dim subQueryCodigoContasRedutoras As String
        Dim contasRedutorasCodigo As SULibrary.clsContainer

        contasRedutorasCodigo = New SULibrary.clsContainer

        ' Loads cdContaContabil of every plan row whose cdContaReduzida equals the given code, as
        ' of DataMovimento.
        sugCarregaCamposPlano("PCO.cdContaContabil", DataMovimento, "PCO.cdContaReduzida = " & parCodigoReduzida, contasRedutorasCodigo, False, False, False)

        Return contasRedutorasCodigo
    End Function

    Private Function ContaJaCadastradaComoRedutora(ByVal parContasRedutorasCodigo As SULibrary.clsContainer, ByVal parContaContabilCodigo As Integer)
        Dim contaCadastrados = New SULibrary.clsContainer

        ' Filters the codes already loaded instead of querying again; a non-empty filter result
        ' means the account is already registered.
        contaCadastrados.LoadFromContainer(parContasRedutorasCodigo, "cdContaContabil = " & parContaContabilCodigo, False)
        contaCadastrados.MoveFirst()
        Return Not contaCadastrados.EOF
    End Function

    Private Sub VerificarErro(ByVal Mensagem As String)
        If Mensagem <> "" Then
            EmitirErro(Mensagem)
        End If
    End Sub

    Private Sub EmitirErro(ByVal Mensagem As String)
        ' Raises error 10 with this source; ValidarMovimentacao catches it, while in
        ' ValidarCadastro it propagates to the caller.
        Err.Raise(10, "Validação da Movimentação", Mensagem)
    End Sub

    Public Function ObterInconsistenciaDeRegras() As String
        Return mensagemInconsistencias
    End Function
End Class
