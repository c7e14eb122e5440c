' Checks whether posting a debit or credit amount to a ledger account would leave its balance
' inverted, meaning negative relative to the account's nature. It then decides, from the account's
' idInversaoSaldo flag and the caller's options, whether to block the posting, ask the user or
' allow it. fugVerificaInversaoSaldo reads the account setup, sums SaldoContaContabil and projects
' the new balance, while funSaldoInicialInvertido judges whether the prior balance was already
' negative. When ControlarSaldoInicial is on, the first prior balance seen for each account and UG
' is cached in cContas, and inversions are accepted until funVerificacaoFinal reruns the checks
' with Verificar set.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Aplicacao.FM

Public Class clsInversaoSaldo
    ''' <summary>
    ''' In-memory table of cdConta, cdUG and SaldoInicial, filled by funSaldoInicialInvertido and
    ''' scanned by funVerificacaoFinal; its fields are declared in Class_Initialize_VB6 and its rows
    ''' are cleared whenever ControlarSaldoInicial is assigned.
    ''' </summary>
    Private cContas As New SULibrary.clsContainer
    Private locControlarSaldoInicial As Boolean

    ''' <summary>
    ''' Returns True when the posting can go ahead. Of the ByRef outputs, parSaldoAnterior receives
    ''' the balance before the movement, parContaPermiteInversao is set only on the
    ''' parMantemExecucao path, and parMensagemErro may receive the refusal text.
    ''' </summary>
    Public Function fugVerificaInversaoSaldo(ByVal parCdUnidadeGestora As Short _
                                             , ByVal parCdConta As Integer _
                                             , ByVal paridNaturezaLancamento As Short _
                                             , ByVal parvlMovimento As Decimal _
                                             , Optional ByVal parMantemExecucao As Boolean = False _
                                             , Optional ByRef parContaPermiteInversao As Boolean = False _
                                             , Optional ByVal parExecucaoDLL As Boolean = False _
                                             , Optional ByRef parMensagemErro As String = "" _
                                             , Optional ByVal paridSistema As Short = 1 _
                                             , Optional ByVal parSomavlMovimentoNoSaldo As Boolean = False _
                                             , Optional ByRef parSaldoAnterior As Decimal = 0 _
                                             ) As Boolean
        '
        'Parametros:
        '1. Unidade Gestora atual
        '2. Conta Contabil
        '3. Natureza do Lançamento
        '
        'Retornos:
        'TRUE  - Se não provocar inversão de saldo
        '        ou
        '              -> Se é gerador de inversão de saldo
        '              ou
        '                -> Se não permitir inversão de saldo e parExecucaoDLL:=TRUE
        '                ou
        '                  - Se o usuário escolher desmarcar o DLL
        'FALSE - Se permitir inversão de saldo mas o usuário não aceitar
        '
        '
        'Inicializações da Função
        '
        Dim sSQL As String
        Dim idNaturezaConta As Short
        Dim idInversaoSaldo As String = ""
        Dim vlSaldoAnterior As Decimal
        Dim vlAtualDebito As Decimal
        Dim vlAtualCredito As Decimal
        Dim vlNovoSaldo As Decimal
        Dim varMensagem As String
        varMensagem = ""

        'Verifica Inversao de Saldo
        fugVerificaInversaoSaldo = False
        '
        'Criacao dos Recordsets
        sSQL = " SELECT" _
             & " idNaturezaConta," _
             & " idInversaoSaldo" _
             & " FROM ContaContabil"
        ' Looks up the account under the creating UG (glbCdUgCriacao), linked either to the given
        ' UG or to 9999; if the query fails, the function ends with False.
        If (Not SULibrary.modSUSQL.supCreateRecordset(sSQL _
                                                 & " WHERE cdContaContabil = " & parCdConta _
                                                 & " AND (cdUGVinculada = " & Val(parCdUnidadeGestora) _
                                                 & " OR cdUGVinculada = 9999)" _
                                                 & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao) _
                                                 , 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.dbOpenSnapshot _
                                                 , SULibrary.modSUSQL.glbPlataforma)) = 0 Then

            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                idNaturezaConta = SULibrary.modSUSQL.glbSnapShot("idNaturezaConta").Value
                idInversaoSaldo = SULibrary.modSUSQL.glbSnapShot("idInversaoSaldo").Value
            Else
                ' An account that is not found is handled like natureza 3, so the check below
                ' returns True without computing any balances.
                idNaturezaConta = 3
            End If
            SULibrary.modSUSQL.glbSnapShot.Close()
        Else
            fugVerificaInversaoSaldo = False
            Exit Function
        End If


        'OS: 32.3283 -134748
        'Não precisa verificar quando for Conta Ativo\Passivo
        If idNaturezaConta = 3 Then
            fugVerificaInversaoSaldo = True
            Exit Function
        End If

        sSQL = "SELECT SUM(vlDebito) AS ValorDebito," _
             & " SUM(vlCredito) AS ValorCredito" _
             & " FROM SaldoContaContabil" _
             & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora _
             & " And cdContaContabil = " & Val(parCdConta)

        If (Not SULibrary.modSUSQL.supCreateRecordset(sSQL, 0, glbDatabaseMvto _
                                                 , glbDatabaseMvtoODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma)) = 0 Then
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                'o valor da transacao em movimento na funcao 'fnAjustaSaldoContabil' esta sendo adicionado 2x no saldo
                ' para nao permitir que esta passe sem inverter, subtrair o valor da transacao na estrutura de debito e credito,
                ' dessa forma nao sera adicionado 2x o valor
                vlAtualDebito = If(IsNull(SULibrary.modSUSQL.glbSnapShot("ValorDebito").Value), 0, SULibrary.modSUSQL.glbSnapShot("ValorDebito").Value) _
                              - If(paridNaturezaLancamento = 1 And parSomavlMovimentoNoSaldo, parvlMovimento, 0D)
                ' When parSomavlMovimentoNoSaldo is set, the movement is taken off the side it was
                ' posted to, so the totals reflect the balance before this transaction; a null
                ' SUM, which occurs when there are no rows, becomes zero.
                vlAtualCredito = If(IsNull(SULibrary.modSUSQL.glbSnapShot("ValorCredito").Value), 0, SULibrary.modSUSQL.glbSnapShot("ValorCredito").Value) _
                               - If(paridNaturezaLancamento = 2 And parSomavlMovimentoNoSaldo, parvlMovimento, 0D)

                ' Natureza 1 measures the balance as debit minus credit and natureza 2 as credit
                ' minus debit; any other value leaves both balances at zero. Example: natureza 1
                ' with debits 500, credits 300 and a credit movement of 250 gives a prior balance
                ' of 200 and a new balance of 500 - 550 = -50, which is an inversion.
                If idNaturezaConta = 1 Then
                    vlSaldoAnterior = CDec(vlAtualDebito - vlAtualCredito)
                ElseIf idNaturezaConta = 2 Then
                    vlSaldoAnterior = vlAtualCredito - vlAtualDebito
                End If

                parSaldoAnterior = vlSaldoAnterior

                ' Natureza de lançamento 1 adds the movement to debits; any other value adds it to
                ' credits.
                If paridNaturezaLancamento = 1 Then
                    vlAtualDebito = (vlAtualDebito + parvlMovimento)
                Else
                    vlAtualCredito = (vlAtualCredito + parvlMovimento)
                End If
                If idNaturezaConta = 1 Then
                    vlNovoSaldo = CDec(vlAtualDebito - vlAtualCredito)
                ElseIf idNaturezaConta = 2 Then
                    vlNovoSaldo = vlAtualCredito - vlAtualDebito
                End If
            End If
            SULibrary.modSUSQL.glbSnapShot.Close()
        Else
            ' When the balance query fails, the error text goes to the shared glbRetorno and the
            ' posting is refused.
            SULibrary.modSULIB.glbRetorno = " Erro na função de Cálculo do Saldo da Cota-PR"
            fugVerificaInversaoSaldo = False
            Exit Function
        End If

        ' An inversion counts only when the projected balance is negative and the prior balance
        ' was not already negative (with ControlarSaldoInicial, the first cached balance is used
        ' instead). If the snapshot had no rows, vlNovoSaldo stays zero and the function falls
        ' through to True.
        If vlNovoSaldo < 0 And Not funSaldoInicialInvertido(parCdUnidadeGestora, parCdConta, vlSaldoAnterior) Then

            'OS: 32.3283 -134748
            If ControlarSaldoInicial And Not Verificar Then
                ' While initial balances are being controlled and the final pass is not running,
                ' inversions are accepted here and re-examined later by funVerificacaoFinal.
                fugVerificaInversaoSaldo = True
                Exit Function
            End If

            If parMantemExecucao Then  'rotina MNT_ESPELHO_TCE
                fugVerificaInversaoSaldo = False
                ' Reports whether the account flag allows inversion but still returns False,
                ' leaving the decision to the caller.
                parContaPermiteInversao = (idInversaoSaldo = "S")
                Exit Function
            ElseIf idInversaoSaldo = "N" Then
                fugVerificaInversaoSaldo = False
                ' Rolls back the open transaction unless paridSistema is 2 or 99, or the movement
                ' is already included in the stored balances.
                If Not (paridSistema = 2) _
                    And Not (paridSistema = 99) _
                    And SULibrary.modSUSQL.glbInTransacao _
                    And Not parSomavlMovimentoNoSaldo Then
                    sugRollback()
                End If
                varMensagem = "Conta " & parCdConta & " não permite inversão de saldo. "
                ' The message goes back through parMensagemErro when that argument counts as
                ' supplied; otherwise a DLL run exits without a message and an interactive run
                ' shows a message box.
                If Not VBLibrary.VB6VariantMethods.IsMissing6(parMensagemErro) Then
                    parMensagemErro = varMensagem
                    Exit Function
                ElseIf parExecucaoDLL Then
                    Exit Function
                End If
                SULibrary.modSULIB.supSMsgBox("Conta " & parCdConta & " não permite inversão de saldo. ", vbInformation)
                Exit Function
            ElseIf Not parExecucaoDLL Then
                ' For accounts not flagged N, an interactive run asks the user and refuses only on
                ' a No answer; a DLL run accepts the inversion without asking.
                If SULibrary.modSULIB.supFMsgBox("Conta " & parCdConta & " ficará com saldo invertido após a operação. " & Chr(13) & Chr(10) & "Deseja continuar?", vbQuestion + vbYesNo, 0) = vbNo Then
                    fugVerificaInversaoSaldo = False
                    Exit Function
                End If
            End If
        End If
        fugVerificaInversaoSaldo = True
    End Function
    ''' <summary>
    ''' Final pass for ControlarSaldoInicial mode. With Verificar set so that deferred checks are
    ''' enforced, it re-checks each cached account whose first recorded balance was zero. It uses a
    ''' zero debit movement, so the projected balance equals the current stored balance, and runs in
    ''' DLL mode so no dialog appears. The first failure returns False, with its message in
    ''' parMensagem.
    ''' </summary>
    Public Function funVerificacaoFinal(ByRef parMensagem As String) As Boolean

        Verificar = True

        With cContas
            .FilterFields = "SaldoInicial"
            .FilterComparisonOperator("SaldoInicial") = SULibrary.enuContainerComparisonOperator.ceFiltroIgual
            .Filter.FieldByName("SaldoInicial").AsCurrency = 0
            .FilterApply()

            .MoveFirst()
            Do While Not .EOF
                If Not fugVerificaInversaoSaldo(.FieldByName("cdUG").AsInteger, .FieldByName("cdConta").AsInteger, 1, 0, , , True, parMensagem) Then
                    funVerificacaoFinal = False
                    Exit Function
                End If
                .MoveNext()
            Loop
        End With

        Verificar = False
        funVerificacaoFinal = True
    End Function
    ''' <summary>
    ''' Resets both mode flags; called on construction and whenever ControlarSaldoInicial is
    ''' switched off.
    ''' </summary>
    Private Sub subInicializa()
        locControlarSaldoInicial = False
        Verificar = False
    End Sub

    Public Property Verificar As Boolean

    Public Property ControlarSaldoInicial() As Boolean
        Get
            ControlarSaldoInicial = locControlarSaldoInicial
        End Get
        Set(ByVal a_ControlarSaldoInicial As Boolean)
            locControlarSaldoInicial = a_ControlarSaldoInicial
            If Not a_ControlarSaldoInicial Then
                subInicializa()
            End If
            ' Any assignment, true or false, empties the cached balances, so turning the mode on
            ' starts a fresh collection.
            cContas.DeleteAll()
        End Set
    End Property

    ''' <summary>
    ''' Without ControlarSaldoInicial, it simply tests the given balance. With it, the first balance
    ''' seen for a conta/UG pair is stored, and every later call answers from that stored value and
    ''' ignores parSaldoInicial. The filter is cleared afterwards so that later container operations
    ''' see all rows.
    ''' </summary>
    Public Function funSaldoInicialInvertido(ByVal parUG As Short _
                                             , ByVal parCdConta As Integer _
                                             , ByVal parSaldoInicial As Decimal) As Boolean

        If Not ControlarSaldoInicial Then
            funSaldoInicialInvertido = parSaldoInicial < 0
        Else
            With cContas
                .FilterFields = "cdConta,cdUG"
                .Filter.FieldByName("cdConta").AsInteger = parCdConta
                .Filter.FieldByName("cdUG").AsInteger = parUG
                If Not .FilterLocate() Then
                    .Insert()
                    .FieldByName("cdConta").AsInteger = parCdConta
                    .FieldByName("cdUG").AsInteger = parUG
                    .FieldByName("SaldoInicial").AsCurrency = parSaldoInicial
                End If
                funSaldoInicialInvertido = .FieldByName("SaldoInicial").AsCurrency < 0
                .FilterFields = ""
            End With
        End If
    End Function

    Private Sub Class_Initialize_VB6()
        Call subInicializa()
        ' These field names must match those used by the filters and FieldByName calls elsewhere
        ' in the class.
        cContas.AddField("cdConta", SULibrary.enuContainerDataType.ceInt)
        cContas.AddField("cdUG", SULibrary.enuContainerDataType.ceInt)
        cContas.AddField("SaldoInicial", SULibrary.enuContainerDataType.ceCurrency)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub
End Class
