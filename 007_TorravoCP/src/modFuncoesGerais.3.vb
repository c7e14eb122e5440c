' Supports the disbursement schedule (cronograma de desembolso) of the payables module. It picks
' the debit and credit schedule accounts for a movement type, writes one MovimentoCronograma row
' per schedule movement, reports schedule balances and checks whether a movement may be reversed.
' It also converts between application codes and their ids, and filters the chart of accounts for
' group- or operation-based lookups. funAtualizaCronograma relies on
' fugRetornaContasContabeisCronogramaDesembolso when the caller gives no accounts, and
' funSaldo_Cronograma uses the same DespesaCronogramaDesembolso group, so both resolve accounts by
' date through fugRetornaContaContabilGrupo. The functions share module-level state such as
' glbSQL, the movement database handles and the flags glbidUtilizaCronograma and
' glbidUtilizaAplicacao.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' Fills the ByRef debit and credit accounts for a schedule movement type from the group lookup
    ''' at pardtMovimento and returns True on success. Types 430/829/862/513 debit the available
    ''' (DespesaCronogramaDesembolso) account and credit the committed one, while 433/826/512 do the
    ''' reverse. Type 411 debits available and credits reserved, and 412 reverses it. Type 729
    ''' touches only the available account. Any other type returns True with both accounts left as
    ''' they came in.
    ''' </summary>
    Public Function fugRetornaContasContabeisCronogramaDesembolso(parTipoMovimento As Short, _
                                                                  pardtMovimento As Date, _
                                                                  parTipoValor As Short, _
                                                                  ByRef parcdContaDebito As Integer, _
                                                                  ByRef parcdContaCredito As Integer) As Boolean
        '----------------------------------------------------------------------------------------------------------------------
        '   Retorna as contas corretas do Cronograma de Desembolso, as quais serão movimentadas pelo empenho
        '----------------------------------------------------------------------------------------------------------------------
        '   Verificação se há conta total debitada ou creditada
        '----------------------------------------------------------------------------------------------------------------------
        If InInt(parTipoMovimento, "430,433,826,829,862,512,513") Then
            ' Inside the committed-account group these four types take the available account as
            ' debit. For example, 430 yields debit = available and credit = committed, while 433
            ' swaps them.
            If InInt(parTipoMovimento, "430,829,862,513") Then
                '----------------------------------------------------------------------------------------------------------------------
                '   O disponível será debitado e o empenhado será creditado
                '----------------------------------------------------------------------------------------------------------------------
                parcdContaDebito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaCronogramaDesembolso, pardtMovimento)
                parcdContaCredito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaEmpenhada, pardtMovimento)
            Else
                '----------------------------------------------------------------------------------------------------------------------
                '   O disponível será creditado e o empenhado será debitado
                '----------------------------------------------------------------------------------------------------------------------
                parcdContaDebito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaEmpenhada, pardtMovimento)
                parcdContaCredito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaCronogramaDesembolso, pardtMovimento)
            End If

            ' Both sides are required here. Exit Function leaves the result at its default False,
            ' and the ByRef accounts keep whatever the lookups wrote, including a zero.
            If parcdContaDebito = 0 Or parcdContaCredito = 0 Then
                supSMsgBox("Não foi informada a conta do Disponível ou do Empenhado do Cronograma de Desembolso", vbExclamation)
                Exit Function
            End If
            '----------------------------------------------------------------------------------------------------------------------
        ElseIf parTipoMovimento = 411 Or parTipoMovimento = 412 Then
            '----------------------------------------------------------------------------------------------------------------------
            '   Verificação se há conta Reservada debitada ou creditada
            '----------------------------------------------------------------------------------------------------------------------
            If parTipoMovimento = 411 Then
                '----------------------------------------------------------------------------------------------------------------------
                '   O Disponível será debitado e o Reservado será creditado
                '----------------------------------------------------------------------------------------------------------------------
                parcdContaDebito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaCronogramaDesembolso, pardtMovimento)
                parcdContaCredito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaReservada, pardtMovimento)
            Else
                '----------------------------------------------------------------------------------------------------------------------
                '   O Disponível será creditado e o Reservado será debitado
                '----------------------------------------------------------------------------------------------------------------------
                parcdContaDebito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaReservada, pardtMovimento)
                parcdContaCredito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaCronogramaDesembolso, pardtMovimento)
            End If

            ' Same rule as for the committed pair: a zero on either side fails the call with False
            ' after the message.
            If parcdContaDebito = 0 Or parcdContaCredito = 0 Then
                supSMsgBox("Não foi informada a conta do Reservado ou do Disponível do Cronograma de Desembolso", vbExclamation)
                Exit Function
            End If
            '----------------------------------------------------------------------------------------------------------------------
        ElseIf parTipoMovimento = 729 Then
            '----------------------------------------------------------------------------------------------------------------------
            '   Verificação se há conta Disponível debitada ou creditada
            '----------------------------------------------------------------------------------------------------------------------
            If parTipoValor = 0 Then
                '----------------------------------------------------------------------------------------------------------------------
                '   só será creditada a conta de Disponível
                '----------------------------------------------------------------------------------------------------------------------
                parcdContaDebito = 0
                ' With parTipoValor 0 the entry is credit-only; any other value makes it
                ' debit-only, so one side is always set to zero for type 729.
                parcdContaCredito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaCronogramaDesembolso, pardtMovimento)
            Else
                '----------------------------------------------------------------------------------------------------------------------
                '   só será debitada a conta de Disponível
                '----------------------------------------------------------------------------------------------------------------------
                parcdContaDebito = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaCronogramaDesembolso, pardtMovimento)
                parcdContaCredito = 0
            End If

            ' And rather than Or: for type 729 one side is zero by design, so only a failed lookup
            ' of the available account leaves both at zero and counts as an error.
            If parcdContaDebito = 0 And parcdContaCredito = 0 Then
                supSMsgBox("Não foi informada a conta do Disponível do Cronograma de Desembolso", vbExclamation)
                Exit Function
            End If
            '----------------------------------------------------------------------------------------------------------------------
        End If

        ' Reached by every successful branch and also by movement types outside the lists above,
        ' which get no accounts assigned.
        fugRetornaContasContabeisCronogramaDesembolso = True
    End Function

    ''' <summary>
    ''' Inserts one MovimentoCronograma row for a schedule movement and returns whether that INSERT
    ''' executed. Negative amounts are refused with a text in parMensagem, and missing accounts are
    ''' resolved by fugRetornaContasContabeisCronogramaDesembolso. Reversal types carry the schedule
    ''' sequence of the entry they undo.
    ''' </summary>
    Public Function funAtualizaCronograma(parTipoMovimento As Short, parCdUG As Short, pardtMesCronograma As Short, pardtMovimento As Date, parCdOrgao As Short, parcdUnidade As Short, _
                                          parCdDepartamento As Short, parCdFonteRecurso As Integer, parcdAplicacao As Integer, parcdGrupoDespesa As Integer, parnrEmpenho As String, parNrNotaReserva As Integer, _
                                          parnrComplHistorico As Integer, parNrSequencia As Integer, parnrSequenciaSistema As Integer, parvlMovimento As Decimal, _
                                          Optional parcdAplicacaoMovto As Integer = -1, Optional parTipoValor As Short = 0, _
                                          Optional parcdContaDebito As Integer = 0, Optional parcdContaCredito As Integer = 0, _
                                          Optional ByRef parMensagem As String = "") As Boolean

        '----------------------------------------------------------------------------------------------------------------------
        '   Atualização da tabela MovimentoCronograma para cada movimentação de cronograma
        '----------------------------------------------------------------------------------------------------------------------
        Dim vMovimento As VBLibrary.DAORecordset = Nothing
        ' The application code written defaults to parcdAplicacao and is replaced by
        ' parcdAplicacaoMovto when that is 0 or more; the default -1 means no override.
        Dim parcdAplicacaoInserir As Integer = parcdAplicacao
        Dim parnrSequenciaCronogramaMovto As Integer
        Dim glbIns As String = ""
        Dim parTipoValorMovto As Short

        ' Cleared first so a caller reusing the variable does not see an earlier message after a
        ' successful call.
        parMensagem = ""

        If parcdAplicacaoMovto > -1 Then
            parcdAplicacaoInserir = parcdAplicacaoMovto
        End If

        '----------------------------------------------------------------------------------------------------------------------
        '   Valores negativos podem acontecer por conta de alguma falha no processo de fechamento anual
        '----------------------------------------------------------------------------------------------------------------------
        If parvlMovimento < 0 Then
            ' Negative values are rejected before any account lookup or database access, so
            ' nothing is inserted.
            parMensagem = "Não é possível movimentar o cronograma no mês " & pardtMesCronograma & " pois foi informado um valor negativo."
            funAtualizaCronograma = False
            Exit Function
        Else
            '-----------------------------------------------------------------------------------------------------------------------
            '   Quando não há contas do Desembolso informadas, serão retornadas as contas cadastradas
            '   Isto ocorre para alguns códigos de movimento
            '-----------------------------------------------------------------------------------------------------------------------
            parTipoValorMovto = parTipoValor
            ' If either account is missing, both are looked up again. The account parameters are
            ' ByVal here, so the lookup overwrites only this call's copies and the caller's
            ' variables are untouched. For types the lookup does not handle, the given values pass
            ' through unchanged, zero included.
            If parcdContaCredito = 0 Or parcdContaDebito = 0 Then
                ' A False from the lookup, already reported in a message box, aborts before
                ' anything is written; parMensagem stays empty in that case.
                If fugRetornaContasContabeisCronogramaDesembolso(parTipoMovimento, pardtMovimento, parTipoValorMovto, parcdContaDebito, parcdContaCredito) = False Then
                    funAtualizaCronograma = False
                    Exit Function
                End If
            End If
            '-----------------------------------------------------------------------------------------------------------------
        End If

        ' Zero means no linked schedule entry. It stays zero for non-reversal types and for a
        ' reversal whose original row is not found.
        parnrSequenciaCronogramaMovto = 0
        '-----------------------------------------------------------------------------------------------------------------
        '   Caso seja utilização de movimento de estorno, tem que ser utilizada a seqüência do cronograma
        '   relativa ao lançamento que está sendo estornado - em vez do código de geração de seqüência
        '       Esta seqüência de estorno são os movimentos correspondentes (Aprovação, Encerramento, Anulação, Liquidação)
        '-----------------------------------------------------------------------------------------------------------------
        If InInt(parTipoMovimento, "412,433,829,862,513") = True Then
            ' Reversal types (412, 433, 829, 862, 513) fetch the schedule sequence of the original
            ' row, matched by nrSequencia equal to the system sequence passed in and by management
            ' unit.
            glbSQL = "SELECT nrSequenciaCronograma FROM MovimentoCronograma " & _
                     "WHERE nrSequencia = " & parnrSequenciaSistema
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
            ' A True result from supCreateRecordset is treated here as a failed query, so the
            ' function returns False and no row is inserted.
            If supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, tpSomenteLeitura, glbPlataforma, vMovimento) Then
                '-----------------------------------------------------------------------------------------------------------------
                '   Caso ocorra algum problema na seleção do movimento do cronograma
                '-----------------------------------------------------------------------------------------------------------------
                funAtualizaCronograma = False
                Exit Function
            End If
            '-----------------------------------------------------------------------------------------------------------------
            '   Será a Seqüência de movimento do cronograma do movimento original (inverso) que está sendo estornado
            '-----------------------------------------------------------------------------------------------------------------
            If vMovimento.EOF = False Then
                ' Only the first row is read. Its schedule sequence goes into
                ' nrSequenciaSistemaCronograma of the new row, linking the reversal to its
                ' original.
                parnrSequenciaCronogramaMovto = vMovimento("nrSequenciaCronograma").Value
            End If
            '-----------------------------------------------------------------------------------------------------------------
            vMovimento.Close()
        End If

        '-------------------------------------------------------------------------------------
        ' Formata comando SQL para acerto do Saldo do Cronograma para cada Movimento
        '-------------------------------------------------------------------------------------
        glbIns = "INSERT INTO MovimentoCronograma ("
        ' The column order here must match the order of the values appended below, one value per
        ' column, twenty in all.
        glbIns = glbIns & "cdUnidadeGestora, "
        glbIns = glbIns & "dtMovimento, "
        glbIns = glbIns & "nrSequenciaCronograma, "
        glbIns = glbIns & "nrSequenciaSistemaCronograma, "
        glbIns = glbIns & "nrSequencia, "
        glbIns = glbIns & "nrSequenciaSistema, "
        glbIns = glbIns & "cdOrgao, "
        glbIns = glbIns & "cdUnidade, "
        glbIns = glbIns & "cdDepartamento, "
        glbIns = glbIns & "cdFonteRecurso, "
        glbIns = glbIns & "cdAplicacao, "
        glbIns = glbIns & "cdGrupoDespesa, "
        glbIns = glbIns & "dtMesCronograma, "
        glbIns = glbIns & "cdTipoMovimentoCronograma, "
        glbIns = glbIns & "cdContaDebito, "
        glbIns = glbIns & "cdContaCredito, "
        glbIns = glbIns & "nrEmpenho, "
        glbIns = glbIns & "nrReserva, "
        glbIns = glbIns & "nrComplHistorico, "
        glbIns = glbIns & "vlMovimentoCronograma) "
        glbIns = glbIns & "VALUES ("
        glbIns = glbIns & parCdUG
        ' The date is formatted by funSQLAjustaData_SQLSemConversao so it can be embedded directly
        ' in the SQL text.
        glbIns = glbIns & ", " & funSQLAjustaData_SQLSemConversao(pardtMovimento)
        ' Every inserted row takes a fresh number from the CP_CronogramaDesembolsoMovimento
        ' counter, reversals included. The original's number goes in the next column instead.
        glbIns = glbIns & ", " & fugObterProximaNumeracao(enumProximaNumeracao.CP_CronogramaDesembolsoMovimento)
        glbIns = glbIns & ", " & parnrSequenciaCronogramaMovto
        glbIns = glbIns & ", " & parNrSequencia
        ' The choice depends only on the movement type: 411, 430, 826 and 512 write 0, and all
        ' other types write parnrSequenciaSistema.
        If InInt(parTipoMovimento, "411,430,826,512") Then
            glbIns = glbIns & ", 0"  '----------------- Como ainda não foi O reservado nem o empenhado, a sequência do empenhado está zerada nessa hora
        Else                         '-- Para liquidação a seqüência do empenhado é a mesma do Desembolso, isso foi feito para baixar o empenhado por programação financeira
            glbIns = glbIns & ", " & parnrSequenciaSistema
        End If
        glbIns = glbIns & ", " & parCdOrgao
        glbIns = glbIns & ", " & parcdUnidade
        glbIns = glbIns & ", " & parCdDepartamento
        glbIns = glbIns & ", " & parCdFonteRecurso
        ' Writes the possibly overridden application code chosen at the start of the function, not
        ' parcdAplicacao itself.
        glbIns = glbIns & ", " & parcdAplicacaoInserir
        glbIns = glbIns & ", " & parcdGrupoDespesa
        glbIns = glbIns & ", " & pardtMesCronograma
        glbIns = glbIns & ", " & parTipoMovimento
        ' These are the caller's accounts or, if either was zero, the ones resolved above; for
        ' type 729 one of them is 0.
        glbIns = glbIns & ", " & parcdContaDebito
        glbIns = glbIns & ", " & parcdContaCredito
        ' nrEmpenho is the only string value and goes through funSQLAjustaString_SQLSemConversao;
        ' the numeric values are concatenated as they are.
        glbIns = glbIns & ", " & funSQLAjustaString_SQLSemConversao(parnrEmpenho)
        glbIns = glbIns & ", " & parNrNotaReserva
        glbIns = glbIns & ", " & parnrComplHistorico
        ' The Decimal amount passes through supConverteNumeroFormatoAmericano before entering the
        ' SQL text rather than using its default string form.
        glbIns = glbIns & ", " & supConverteNumeroFormatoAmericano(parvlMovimento)
        glbIns = glbIns & ")"
        ' The function's result is exactly the success flag returned by supExecutaSQL for this
        ' INSERT.
        funAtualizaCronograma = supExecutaSQL(glbIns, 512, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Decides whether the movement with the given unit and sequence may be reversed. It must exist
    ''' in Movimento, and if its idBcteFinanceiro is 'P', the blocked-month count for the unit must
    ''' be 12. parMsg controls whether a rejection reason is also shown in a message box, and
    ''' parMensagem receives the reason whenever one is written.
    ''' </summary>
    Public Function funEstornoValido(parCdUG As Integer, parNrSequencia As Integer, Optional parMsg As Boolean = True, Optional ByRef parMensagem As String = "") As Boolean
        Dim vEh As VBLibrary.DAORecordset = Nothing
        Dim vEn As VBLibrary.DAORecordset = Nothing

        ' Starts as False, so every path that does not reach the final branch rejects the
        ' reversal, including a failed query.
        funEstornoValido = False

        glbSQL = "SELECT * FROM Movimento WHERE cdUnidadeGestora = " & Val(parCdUG) & " AND nrSequencia = " & Val(parNrSequencia)
        ' False from supCreateRecordset means the query ran. A failure skips all checks and leaves
        ' the result False with no message.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpSomenteLeitura, glbPlataforma, vEh) = False Then
            If vEh.EOF Then
                parMensagem = "Seqüência de movimento não encontrada!"
                If parMsg Then
                    supSMsgBox(parMensagem, vbExclamation)
                End If
                vEh.Close()
            Else
                ' Sums idMesBloqueado over months 1 to 12 for rows flagged 0 or 1, so the total is
                ' the number of rows flagged 1. COALESCE keeps it at 0 when no rows exist.
                glbSQL = "SELECT COALESCE(SUM(coalesce(idMesBloqueado,0)),0) IdEncerrado "
                glbSQL = glbSQL & " FROM MovimentoBloqueado "
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parCdUG
                glbSQL = glbSQL & " AND dtMesMovimento BETWEEN 1 AND 12"
                glbSQL = glbSQL & " AND idMesBloqueado BETWEEN 0 AND 1"
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpSomenteLeitura, glbPlataforma, vEn) = False Then
                    If vEn.EOF = False Then
                        '---------------------------------------------------------------------------------------------------------------
                        '   Verifica se é encerramento parcial e todos os meses estão bloqueados
                        '       Caso não sejam todos os meses bloqueados ==> ERRO
                        '---------------------------------------------------------------------------------------------------------------
                        If vEn("IdEncerrado").Value <> 12 And _
                            vEh("idBcteFinanceiro").Value = "P" Then
                            ' Example: with 11 months flagged and idBcteFinanceiro 'P', the sum is
                            ' 11 and the reversal is refused. With 12 it is allowed, and a
                            ' movement whose flag is not 'P' is allowed whatever the count.
                            parMensagem = "Este lançamento é de Encerramento Parcial. Somente pode ser estornado quando todos os meses estiverem bloqueados!"
                            If parMsg Then
                                supSMsgBox(parMensagem, vbExclamation)
                            End If
                            vEh.Close()
                            vEn.Close()
                        Else
                            vEh.Close()
                            vEn.Close()
                            ' The only path that returns True.
                            funEstornoValido = True
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the disbursement schedule balance for one management unit, fund source, application,
    ''' expense group and account from DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO, or -1 when no schedule
    ''' account is available. parcdContaContabil and pardtMesCronograma are ByRef and may change for
    ''' the caller: a zero month becomes 12, and a zero account is replaced by the looked-up one.
    ''' </summary>
    Public Function funSaldo_Cronograma(parUG As Integer, ByRef parcdContaContabil As Integer,
                                        parCdOrgao As Integer, parcdUnidade As Integer,
                                        parCdDepartamento As Integer, parCdFonteRecurso As Integer, parcdAplicacao As Integer, parcdGrupoDespesa As Integer,
                                        parDtMesMovimento As Short, ByRef pardtMesCronograma As Short, parOpcaoMesCronograma As Short) As Decimal
        '-----------------------------------------------------------------------------------------------------------------
        Dim Saldo As Decimal
        Dim pardtMovimento As Date
        ' parOpcaoMesCronograma=0: Retorna o Saldo do Cronograma até o Mês informado
        ' parOpcaoMesCronograma=1: Retorna o Saldo do Cronograma apenas do Mês informado
        ' parOpcaoMesCronograma=2: Retorna o Saldo do Cronograma após o Mês informado
        '-----------------------------------------------------------------------------------------------------------------
        If pardtMesCronograma = 0 Then pardtMesCronograma = 12

        ' The account lookup needs a date. A movement month of 0 uses the last day of month 12,
        ' and any other month uses its first day, so month 3 gives the first day of month 3.
        If parcdContaContabil = 0 Then
            '-------------------------------------------------------------------------------------
            '   Retorna a conta contábil do Cronograma
            '-------------------------------------------------------------------------------------
            If parDtMesMovimento = 0 Then
                pardtMovimento = fugRetornaUltimoDiadoMes(12)
            Else
                pardtMovimento = fugRetornaPrimeiroDiadoMes(parDtMesMovimento)
            End If
            parcdContaContabil = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.DespesaCronogramaDesembolso, pardtMovimento)
        End If

        ' Also catches a lookup that returned 0. The result -1 lets callers tell this case apart
        ' from a zero balance.
        If parcdContaContabil = 0 Then
            supSMsgBox("Não foi informada a conta correspondente do Cronograma de Desembolso", vbExclamation)
            funSaldo_Cronograma = -1
            Exit Function
        End If
        '-------------------------------------------------------------------------------------
        '   Seleciona o saldo atual disponível no Cronograma
        '-------------------------------------------------------------------------------------
        glbSQL = " SELECT COALESCE(SUM(vlSaldo),0) as Saldo"
        glbSQL = glbSQL & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parUG

        ' The depth of the organisational filter depends on glbidUtilizaCronograma: organ only;
        ' organ and unit; or organ, unit and department. Any other setting adds no organisational
        ' filter.
        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & parCdOrgao
        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & parCdOrgao
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & parcdUnidade
        ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdOrgao = " & parCdOrgao
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdUnidade = " & parcdUnidade
            glbSQL = glbSQL & " AND DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO.cdDepartamento = " & parCdDepartamento
        End If
        ' Fund source, application, expense group and account are filtered in every case; Val
        ' gives the numeric value of the application code.
        glbSQL = glbSQL & " AND cdFonteRecurso = " & parCdFonteRecurso
        glbSQL = glbSQL & " AND cdAplicacao = " & Val(parcdAplicacao)
        glbSQL = glbSQL & " AND cdGrupoDespesa = " & parcdGrupoDespesa
        glbSQL = glbSQL & " AND cdcontacontabil = " & parcdContaContabil
        ' Option 0 takes months up to and including the given one, 2 takes the months after it,
        ' and any other value takes only that month. For month 5 these give months 1-5, 6-12 and
        ' 5.
        If parOpcaoMesCronograma = 0 Then
            glbSQL = glbSQL & " AND dtMesCronograma <= " & pardtMesCronograma
        ElseIf parOpcaoMesCronograma = 2 Then
            glbSQL = glbSQL & " AND dtMesCronograma > " & pardtMesCronograma
        Else
            glbSQL = glbSQL & " AND dtMesCronograma = " & pardtMesCronograma
        End If

        ' COALESCE makes the SQL yield 0 when no rows match, and 0 is also the default handed to
        ' supValorSQL.
        Saldo = supValorSQL(glbSQL, 512, glbDatabaseMvtoODBC, "Saldo", 0)

        funSaldo_Cronograma = Saldo

    End Function

    ''' <summary>
    ''' Converts an application code, optionally for an exercise, into its internal id through
    ''' clsDetalhamentoFonte. It returns 0 both when applications are switched off and after an
    ''' error, which also shows the translated error. A 0 result therefore does not tell the two
    ''' cases apart.
    ''' </summary>
    Public Function fugRetornaidCdAplicacao(parCodigoAplicacao As Integer, Optional parExercicio As Short = 0) As Integer

        Dim lAplicacao As New clsDetalhamentoFonte
        Dim AplicacaoSQL As New clsObjBancoDados

        '-----------------------------------------------------------------------------------------------------------------
        On Error GoTo Trata_Erro

        ' Checked before any object or database work, so nothing is loaded when applications are
        ' not used.
        If glbidUtilizaAplicacao = enuidAplicacao.Nao Then
            fugRetornaidCdAplicacao = 0
            Exit Function
        End If

        'Carrega a classe e o banco de dados
        Call AplicacaoSQL.Inicializar(lAplicacao, enuBancoFinanceira.CP)

        'Carrega os dados da classe utilizando o banco
        lAplicacao.CarregacdAplicacao(parCodigoAplicacao, parExercicio)

        ' The id is read from AplicacaoSQL.Dados, the object that lAplicacao was handed to in
        ' Inicializar, after the load has run.
        fugRetornaidCdAplicacao = AplicacaoSQL.Dados.FieldByName(PPACodigoAplicacao.idCodigoAplicacao).AsInteger()

        '-----------------------------------------------------------------------------------------------------------------
        On Error GoTo 0
        ' Leaves before the handler on the normal path.
        Exit Function
Trata_Erro:
        ' Any runtime error while initialising, loading or reading the field ends here: the user
        ' sees the translated error and the function returns 0.
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        fugRetornaidCdAplicacao = 0
        '-----------------------------------------------------------------------------------------------------------------
    End Function
    ''' <summary>
    ''' Reverse of fugRetornaidCdAplicacao: turns an internal application id into its code, with the
    ''' same 0 result for switched-off applications or errors.
    ''' </summary>
    Public Function fugRetornaCdAplicacaoID(parIdCodigoAplicacao As Integer) As Integer

        Dim lAplicacao As New clsDetalhamentoFonte
        Dim AplicacaoSQL As New clsObjBancoDados

        '-----------------------------------------------------------------------------------------------------------------

        On Error GoTo Trata_Erro

        If glbidUtilizaAplicacao = enuidAplicacao.Nao Then
            fugRetornaCdAplicacaoID = 0
            Exit Function
        End If

        'Carrega a classe e o banco de dados
        Call AplicacaoSQL.Inicializar(lAplicacao, enuBancoFinanceira.CP)

        'Carrega os dados da classe utilizando o banco
        lAplicacao.CarregaId(parIdCodigoAplicacao)

        ' Reads the cdAplicacao field instead of idCodigoAplicacao; the surrounding steps are the
        ' same as in fugRetornaidCdAplicacao.
        fugRetornaCdAplicacaoID = AplicacaoSQL.Dados.FieldByName(PPACodigoAplicacao.cdAplicacao).AsInteger()

        '-----------------------------------------------------------------------------------------------------------------
        On Error GoTo 0
        Exit Function
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        fugRetornaCdAplicacaoID = 0
        '-----------------------------------------------------------------------------------------------------------------
    End Function
    ''' <summary>
    ''' Fills parContainerRetorno with chart-of-accounts entries for several account groups. It
    ''' first gathers analytic ('A') accounts for parTipoGrupoAssunto. It then asks subBuscaPlano
    ''' for accounts linked to unit 9999 or to the given units that are hierarchy parents of any
    ''' gathered account.
    ''' </summary>
    Public Sub subBuscaPlanoVariosGrupos(parTipoGrupoAssunto As Object, pardtMovimento As Date, parCdUnidadeGestora As String, _
                                         parSelecionaSintetica As Boolean, parContainerRetorno As SULibrary.clsContainer)
        '---------------------------------------------------------------------------------------------------------------------------
        '   Busca do Plano de Contas de variás Grupos de Plano de Conta
        '---------------------------------------------------------------------------------------------------------------------------
        '   parCdUnidadeGestora - Unidade Gestora da instalação (e não a que está sendo movimentada)
        '---------------------------------------------------------------------------------------------------------------------------
        Dim parContaContabil As String = ""

        ' parContaContabil starts empty, and its content after this call becomes the IN list
        ' below. This call passes account 0 and False, while fugMensagemContaNaoPertenceGrupo
        ' passes a specific account and True.
        Call fugRetornaContaContabilVariosGrupos(parTipoGrupoAssunto, pardtMovimento, parCdUnidadeGestora, 0, "", "A", parContaContabil, False)

        ' parCdUnidadeGestora is a string, so it can be dropped straight into an IN list;
        ' pardtMovimento is passed to subBuscaPlano in two positions.
        subBuscaPlano("" &
                      " (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada in (" & parCdUnidadeGestora & "))" &
                      " AND EXISTS (SELECT 1 FROM PPAHierarquiaPlanoConta Hierarquia" &
                      "              WHERE Hierarquia.cdContaContabilPai = PPAOCOR.cdContaContabil" &
                      "                AND Hierarquia.cdContaContabil IN (" & parContaContabil & "))",
                      pardtMovimento, parContainerRetorno, pardtMovimento, parSelecionaSintetica, True, False, False)

    End Sub
    ''' <summary>
    ''' Fills parContainerRetorno with the accounts that PPAPlanoContaFuncionamento links to
    ''' parcdContaContabil for movement paridMovimento. The synthetic accounts above them in the
    ''' hierarchy are included too.
    ''' </summary>
    Public Sub subBuscaPlanoFuncionamento(paridMovimento As Short, parcdContaContabil As Integer, pardtMovimento As Date,
                                          parCdUnidadeGestora As Integer, parSelecionaSintetica As Boolean,
                                          parContainerRetorno As SULibrary.clsContainer)
        '---------------------------------------------------------------------------------------------------------------------------
        '   Busca do Plano de Contas de contas correspondentes do PLanoContaFuncionamento
        '---------------------------------------------------------------------------------------------------------------------------
        '   parCdUnidadeGestora - Unidade Gestora da instalação (e não a que está sendo movimentada)
        '---------------------------------------------------------------------------------------------------------------------------
        Dim ContasVinculadasDESEMBOLSO As String = ""
        Dim pSQL As String
        Dim ContaContabil As New clsContainer

        ' Each row holds one linked account; the column is then joined with commas into an IN
        ' list.
        pSQL = "SELECT cdContaContabilVinculada"
        pSQL += "  FROM PPAPlanoContaFuncionamento"
        pSQL += " WHERE idMovimentacao = " & paridMovimento
        pSQL += "   AND cdContaContabil = " & parcdContaContabil
        Call CarregaSQL(pSQL, ContaContabil, enuBancoFinanceira.CP)
        ContasVinculadasDESEMBOLSO = ContaContabil.FieldByName("cdContaContabilVinculada").Join(",")
        ' -1 keeps the IN list well formed while matching no account.
        If ContasVinculadasDESEMBOLSO = "" Then ContasVinculadasDESEMBOLSO = "-1"  'So para nao retornar nada caso seja a ultima

        ' The first branch keeps analytic accounts from the list created by glbCdUgCriacao and
        ' linked to 9999 or this unit. The second keeps synthetic accounts that are hierarchy
        ' parents of an account meeting those same conditions.
        subBuscaPlano("((PPAOCOR.cdContaContabil in (" & ContasVinculadasDESEMBOLSO & ")" &
                                           " AND idTipoConta = '" & "A" & "'" &
                                           " AND cdUnidadeGestora = " & Val(glbCdUgCriacao) &
                                           " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada = " & parCdUnidadeGestora & "))" &
                                           " OR (PPAOcor.idTipoConta = '" & "S" & "'" &
                                           "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC" &
                                           "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And cc.cdContaContabil = DD.cdContaContabil" &
                                           "                   AND cc.cdContaContabil in (" & ContasVinculadasDESEMBOLSO & ")" &
                                           "                         AND idTipoConta = '" & "A" & "'" &
                                           "                         AND cdUnidadeGestora = " & Val(glbCdUgCriacao) &
                                           "                         AND (cc.cdUGVinculada = 9999 OR cc.cdUGVinculada = " & parCdUnidadeGestora & "))))",
                      pardtMovimento, parContainerRetorno, pardtMovimento, parSelecionaSintetica, True)

    End Sub
    ''' <summary>
    ''' Returns False when fugRetornaContaContabilVariosGrupos finds parContaContabil among the
    ''' groups in parGrupoAssunto, and True when it does not. In the True case, with
    ''' parMostraMensagem set, a message lists up to ten of those groups by code and description.
    ''' </summary>
    Public Function fugMensagemContaNaoPertenceGrupo(parGrupoAssunto As Object, pardtMovimento As Date, parCdUnidadeGestora As String, _
                                                     parContaContabil As Integer, parMostraMensagem As Boolean, Optional parTipoConta As String = "A") As Boolean

        Dim retorno As Boolean = True
        Dim glbMovimento As RecordSetFinanceira
        Dim GruposTXT As String
        Dim GrupoMsg As String
        Dim GrupoSQL As String
        Dim ExisteDisponibilidadeFinanceira As Boolean
        Dim ContasRetorno As String = ""

        ' Only whether the returned string is empty matters here; ContasRetorno is not read
        ' afterwards.
        If fugRetornaContaContabilVariosGrupos(parGrupoAssunto, pardtMovimento, parCdUnidadeGestora, parContaContabil, "", parTipoConta, ContasRetorno, True) <> "" Then
            retorno = False
        Else

            Dim GrupoAssunto
            GrupoAssunto = Nothing
            GruposTXT = ""
            GrupoMsg = ""
            GrupoSQL = ""
            glbMovimento = New RecordSetFinanceira

            If parMostraMensagem = True Then

                ' parGrupoAssunto must be enumerable. Its codes are joined with ', ' into an SQL
                ' IN list, and the presence of DisponibilidadeFinanceira is noted for an extra
                ' line in the message.
                For Each GrupoAssunto In parGrupoAssunto
                    If Trim(GruposTXT) <> "" Then
                        GruposTXT = GruposTXT & ", "
                    End If
                    If GrupoAssunto = enuCodigoGruposAssuntoPlano.DisponibilidadeFinanceira Then
                        ExisteDisponibilidadeFinanceira = True
                    End If
                    GruposTXT = GruposTXT & GrupoAssunto
                Next

                ' Formata o SQL dos Grupos de Assunto
                GrupoSQL = "SELECT TOP 10 COMPLETA(GA.cdGrupoAssunto, '00') cdGrupoAssunto, dsGrupoAssunto "
                GrupoSQL = GrupoSQL & "  FROM PPAGrupoAssunto GA, PPATipoGrupoAssunto TGA "
                GrupoSQL = GrupoSQL & " WHERE GA.idTipoGrupoAssunto = TGA.idTipoGrupoAssunto"
                GrupoSQL = GrupoSQL & "   AND GA.idTipoGrupoAssunto = " & enumTipoGrupoAssunto.PlanoContas
                ' Only PlanoContas-type groups whose codes are in the list are shown. TOP 10 caps
                ' the message at ten groups, and COMPLETA formats each code with the '00' mask.
                GrupoSQL = GrupoSQL & "   AND GA.cdGrupoAssunto in (" & GruposTXT & ")"
                GrupoSQL = GrupoSQL & " ORDER BY cdGrupoAssunto "
                ' Cria um Recordset
                glbMovimento.setSQL(GrupoSQL, enuBancoFinanceira.CP)
                ' Percorre o recordset montando a mensagem
                If glbMovimento.Exec Then
                    ' Plural wording is used only when UBound6 of the array's first dimension is
                    ' greater than 1.
                    GrupoMsg = "Conta Contábil não pertence " & If(VBLibrary.VB6ArrayMethods.UBound6(parGrupoAssunto, 1) > 1, "aos Grupos do Plano de Contas:", "ao Grupo do Plano de Contas:")
                    While Not glbMovimento.EOF
                        GrupoMsg = GrupoMsg & vbCrLf & glbMovimento("cdGrupoAssunto") & " - " & glbMovimento("dsGrupoAssunto")
                        glbMovimento.MoveNext()
                    End While
                    ' Adds a closing line when DisponibilidadeFinanceira was among the groups.
                    If ExisteDisponibilidadeFinanceira Then
                        GrupoMsg = GrupoMsg & vbCrLf & vbCrLf & " e nem é a conta de Disponibilidade Financeira a Classificar"
                    End If
                    ' The box appears only if the query ran; if Exec fails, no message is shown
                    ' but the result stays True.
                    supSMsgBox(GrupoMsg, vbExclamation)
                End If
            End If
        End If

        ' True unless the lookup found the account in the groups.
        fugMensagemContaNaoPertenceGrupo = retorno

    End Function

End Module
