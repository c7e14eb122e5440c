' Two private helpers of clsContaCorrenteTCE prepare data for TCE current-account movements. The
' first finds the latest earlier MovimentoCC_TCE row for the same management unit, TCE account,
' system sequence and movement date, and loads it into the caller's container. It then blanks the
' bank, account, destination and consolidated-debt fields, and sometimes the resource source, so
' the caller can match on the rest. It reads the globals glfRefazMovimentoCC and
' glbDatabaseMvtoODBC. The second looks up an accounting account in CacheCadastros and checks its
' first level.
Imports SULibrary
Imports VBLibrary
Imports System.Data.Odbc
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports System.Data.SqlClient
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class clsContaCorrenteTCE

    Private Function funObterDetalhamentoMovimentacaoAnterior(parMovCC_TCE As Boolean, parcdUnidadeGestora As Short, parcdContaCorrenteTCE As Short, parnrSequencia As Integer, parnrSequenciaSistema As Integer, parDadosLancamentoContabil As clsContainer, parElementosCC As clsContainer, ByRef parMovimentoCC As clsContainer, ByRef parFonteRecursoZeradaSistema As Boolean) As Boolean
        Dim lfrsMovimentacaoAnterior As DAORecordset
        ' The flag is reset first, so it stays False when nothing is queried or no row is found.
        parFonteRecursoZeradaSistema = False

        ' When parMovCC_TCE is True, no query runs and the function returns True with
        ' parMovimentoCC unchanged.
        If Not parMovCC_TCE Then
            Dim lSQL = "SELECT TOP 1 TCE.* FROM MovimentoCC_TCE TCE, Movimento"
            lSQL = lSQL & " WHERE TCE.cdUnidadeGestora = " & CStr(parcdUnidadeGestora)
            lSQL = lSQL & "   AND TCE.cdContaCorrenteTCE = " & CStr(parcdContaCorrenteTCE)
            lSQL = lSQL & "   AND TCE.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            lSQL = lSQL & "   AND TCE.nrSequencia = Movimento.nrSequencia"
            ' During a rebuild, only rows with a lower sequence count, so the movement being
            ' rebuilt can't match itself. For example, parnrSequencia 120 allows only sequences up
            ' to 119.
            If glfRefazMovimentoCC Then
                lSQL = lSQL & "   AND Movimento.nrSequencia < " & CStr(parnrSequencia)
            End If
            lSQL = lSQL & "   AND Movimento.nrSequenciaSistema = " & CStr(parnrSequenciaSistema)
            lSQL = lSQL & "   AND Movimento.dtMovimento = " & funSQLAjustaData_SQLSemConversao(parDadosLancamentoContabil.FieldByName("dtMovimento").AsDate)
            ' Descending order combined with TOP 1 returns the highest matching sequence.
            lSQL = lSQL & " ORDER BY Movimento.nrSequencia DESC"

            ' On a query failure, False is returned at once, and the caller must treat it as an
            ' error.
            If Not supConsultaSQL(lSQL, 512, glbDatabaseMvtoODBC, lfrsMovimentacaoAnterior) Then Return False
            ' On EOF no earlier movement exists, and parMovimentoCC keeps whatever it held before
            ' the call.
            If Not lfrsMovimentacaoAnterior.EOF Then
                parMovimentoCC.LoadRecordFromRecordset(lfrsMovimentacaoAnterior)

                If glfRefazMovimentoCC Then
                    ' Both reformatting calls run only during a rebuild, in this order, on the row
                    ' just loaded.
                    subReformatacdAcaoMovimentoCC(parElementosCC, parMovimentoCC, parDadosLancamentoContabil, 74)
                    subReformatacdAcaoMovimentoCC(parElementosCC, parMovimentoCC, parDadosLancamentoContabil, 45)
                End If

                ' Each field is cleared only if the container has it, so layouts missing some of
                ' these columns still work.
                If parMovimentoCC.FieldExists("cdBanco") Then
                    parMovimentoCC.FieldByName("cdBanco").AsString = ""
                End If
                If parMovimentoCC.FieldExists("cdAgencia") Then
                    parMovimentoCC.FieldByName("cdAgencia").AsString = ""
                End If
                If parMovimentoCC.FieldExists("cdContaCorrente") Then
                    parMovimentoCC.FieldByName("cdContaCorrente").AsString = ""
                End If
                If parMovimentoCC.FieldExists("ID_FONTEDESTINACAO") Then
                    parMovimentoCC.FieldByName("ID_FONTEDESTINACAO").AsString = ""
                End If
                If parMovimentoCC.FieldExists("DIVIDA_CONSOLIDADA") Then
                    parMovimentoCC.FieldByName("DIVIDA_CONSOLIDADA").AsString = ""
                End If

                'Caso o lançamento contábil seja de uma funcionalidade onde o usuário informa a fonte de recurso, e o registro de
                'MovimentoCC_TCE seja de origem de Empenho/Anulação, o cdFonteRecurso é zerado para que, localize o lançamento original (emissão
                'ou estorno) que já registrou a fonte de recurso do Movimento original
                If parMovimentoCC.FieldExists("cdFonteRecurso") Then
                    If funIdOrigemLancamentoContabil(parDadosLancamentoContabil.FieldByName("idFuncionalidade").AsInteger) Then
                        parMovimentoCC.FieldByName("cdFonteRecurso").AsString = ""
                        parFonteRecursoZeradaSistema = True
                    Else
                        ' Otherwise a stored source of zero counts as absent and is also cleared,
                        ' which raises the flag. Nonzero sources are kept as loaded.
                        If parMovimentoCC.FieldByName("cdFonteRecurso").AsInteger = 0 Then
                            parMovimentoCC.FieldByName("cdFonteRecurso").AsString = ""
                            parFonteRecursoZeradaSistema = True
                        End If
                    End If
                End If
            End If
            lfrsMovimentacaoAnterior.Close()
        End If

        Return True
    End Function
    ''' <summary>
    ''' The result is True only when funRetornaNivel reads a first level of 1 or 2. CShort raises an
    ''' overflow error for a UG outside the Short range.
    ''' </summary>
    Private Function FunContaContabilAtivoPassivo(ByVal parcdContaContabil As Integer, parUGMovimento As Integer, ByVal pardtMovimento As Date) As Boolean
        Dim lMsgErro As String
        Dim lDadosContaContabil As ContaContabilDTO
        ' If the lookup fails, the message is passed to sugRepassaMensagemExcecao, and the level
        ' test then reads lDadosContaContabil.
        If Not CacheCadastros.ObterContaContabil(parcdContaContabil, CShort(parUGMovimento), pardtMovimento, lDadosContaContabil, lMsgErro) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(lMsgErro)
        End If

        'Tratar NIVEL 1 e 2 (ativo e passivo).
        Return funRetornaNivel(lDadosContaContabil.nrNivelConta, 1) = 1 OrElse funRetornaNivel(lDadosContaContabil.nrNivelConta, 1) = 2
    End Function
End Class
