' Cancels an employee's termination (rescisão) from the form's button bar. Complementary
' terminations go through funExcluiRescisaoComplementar, and an eSocial S-2299 retification
' follows. Other terminations first read the FichaFinanceira calculations. There the user may roll
' HistoricoRescisao and Funcionario back to an earlier calculation's dates, or delete the
' termination ficha. Full cancellation then adjusts vacation/13th data, deletes the
' HistoricoRescisao row, clears termination fields on Funcionario, removes rateio and filter
' results, logs the action and, for type 1, queues an S-2299 exclusion. The two private helpers
' wrap clseSocialLayoutS2299 calls and pass exceptions to supTrataErro.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports SUControls
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports GARMETIX.eSocial.Layouts

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador

    '-------------------------------------------------------------
    'Declaração de Variaveis
    '-------------------------------------------------------------

    Sub sbbButtonBar_Exclui()
        'Definições de variáveis
        Dim supMensagemErro As String

        'Inicializações Variaveis
        supMensagemErro = ""

        ' Complementary terminations take their own path. If the deletion fails, focus returns to
        ' the button bar and nothing else runs, so the eSocial retification is queued only after a
        ' successful deletion.
        If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoComplementar Then
            If Not funExcluiRescisaoComplementar() Then supVoltaCampo(sbbButtonBar) : Exit Sub

            ' VB's And evaluates both operands, so the S-2200 check runs even when eSocial is
            ' disabled for "Empregado". The message is queued only when both are true.
            If funHabilitaeSocial("Empregado") And eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200) Then
                EnviaParaFilaeSocial_RetificaResc(LoccdMatricula, mskSqContrato.Text, mskDtDesligamento.Text)
            End If

        Else
            ' From here on, runtime errors jump to L2, where the result of supVerificaErro decides
            ' between retrying the failing statement and clearing the form.
            On Error GoTo L2

            ' Both bounds are the first day of the dismissal month; a dismissal on day 15 of month
            ' 03 gives "01/03/" plus the year for both. If that month has payroll movement and a
            ' closed calculation (check type 9), the cancellation stops.
            If VerificaDataMovimentoFolha("01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy"), "01/" & Format6(mskDtDesligamento.FormattedText, "mm/yyyy")) Then
                If VerificaCalculoFechado(CBool(True), 9) Then Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' For normal terminations, fugVerificaExcluiRescHistoricoTS fills supMensagemErro when
            ' deletion is refused. The jump to L1 only resets the pointer, so the form keeps its
            ' data.
            If glfIdTipoRescisao = enuTipoRescisao.enuTipoRescisaoNormal Then
                'Verifica se o cálculo era r7:
                If Not fugVerificaExcluiRescHistoricoTS(LoccdMatricula, mskSqContrato.Text, supMensagemErro, mskDtDesligamento.Text) Then
                    supSMsgBox(supMensagemErro, vbExclamation)
                    supVoltaCampo(sbbButtonBar)
                    GoTo L1
                End If
            End If

            ' The complementary field holds month/year, so "01/" makes it a full date before both
            ' sides are reduced to yyyy/mm. This branch runs only when the complementary month
            ' differs from the dismissal month.
            If Format6("01/" & mskDtRescComplementar.FormattedText, "yyyy/mm") <> Format6(mskDtDesligamento.FormattedText, "yyyy/mm") Then
                'Verifica se file "Rescisão Complementar"

                glbSQL = "Select distinct tpCalculo, DtCompetencia,DtPagamento from FichaFinanceira"
                ' Lists the distinct type 1 (termination) and type 2 (complementary) calculations
                ' of this contract. Any type 2 rows come first, each group newest competence
                ' first, so the first row tells whether a complementary exists.
                glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                glbSQL = glbSQL & "   and sqContrato =" & CShort(mskSqContrato.Text)
                glbSQL = glbSQL & "   and (tpCalculo = 1 or tpCalculo = 2)"
                glbSQL = glbSQL & "   order by tpCalculo desc, DtCompetencia desc"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork) Then
                    supRollback()
                    Exit Sub
                End If

                ' With no rows, the recordset is closed and flow goes straight to the final
                ' confirmation below.
                If Not snpWork.EOF Then
                    If snpWork("tpCalculo").Value = 2 Then
                        If supFMsgBox("Confirma o cancelamento da Rescisão Complementar?", vbYesNo + vbQuestion) <> vbYes Then
                            snpWork.Close()
                            GoTo L0
                        Else
                            supBeginTrans()
                            ' If the complementary calculation at glbDtRef has a "B"/"DP" value
                            ' above zero, it is deleted and the cursor moves past that row. The
                            ' next row, the earlier calculation, then supplies the dates to
                            ' restore; otherwise the current row does.
                            If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, glbDtRef, 2, 1) > 0 Then
                                DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, glbDtRef, 2, 1, False)
                                snpWork.MoveNext()
                            End If
                            ' With no row left, only the deletion is committed and no dates are
                            ' restored.
                            If Not snpWork.EOF Then
                                glbSQL = "Update HistoricoRescisao"
                                ' Dates go into the SQL as #mm/dd/yyyy# literals taken from the
                                ' chosen row's competence and payment dates.
                                glbSQL = glbSQL & " set dtTermoRescisao =#" & Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & ", DtPagtoRescisao =#" & Format6(snpWork("DtPagamento").Value, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                                glbSQL = glbSQL & "   and sqContrato =" & CShort(mskSqContrato.Text)
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Command, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If

                                glbSQL = "UPDATE Funcionario SET "
                                glbSQL = glbSQL & " dtCalcRescisao = #" & Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & ", inPagaDiaDesligamento = 'N'"
                                glbSQL = glbSQL & " WHERE "
                                glbSQL = glbSQL & "CdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " AND SqContrato = " & CShort(mskSqContrato.Text)
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Command, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If
                            End If
                            ' After the commit, the form is cleared and the method returns,
                            ' skipping the full cancellation further down.
                            supCommitTrans()
                            supLimpaForm(Form)
                            Screen6.MousePointer = MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    ElseIf snpWork("tpCalculo").Value = 1 Then
                        ' If a termination ficha value exists, its calculation is deleted and flow
                        ' continues to the full cancellation confirmation.
                        If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locDtCalcRescisao, "mm/yyyy"), 1, 1) > 0 Then
                            DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, "01/" & Format6(mskDtRescComplementar.FormattedText, "mm/yyyy"), 1, 1)
                        Else
                            ' Zero-padded yyyy/mm strings compare in date order, so a payment
                            ' month 02 against a reference month 03 of the same year passes. Only
                            ' then can the user restore this row's dates instead of cancelling the
                            ' termination outright.
                            If Format6(snpWork("DtPagamento").Value, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
                                If supFMsgBox("Confirma o cancelamento da Rescisão Complementar?", vbYesNo + vbQuestion) <> vbYes Then
                                    snpWork.Close()
                                    GoTo L0
                                Else
                                    supBeginTrans()
                                    glbSQL = "Update HistoricoRescisao"
                                    glbSQL = glbSQL & " set dtTermoRescisao =#" & Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                                    glbSQL = glbSQL & ", DtPagtoRescisao =#" & Format6(snpWork("DtPagamento").Value, "mm/dd/yyyy") & "#"
                                    glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                                    glbSQL = glbSQL & "   and sqContrato =" & CShort(mskSqContrato.Text)
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Command, glbPlataforma) Then
                                        supRollback()
                                        Exit Sub
                                    End If

                                    glbSQL = "UPDATE Funcionario SET "
                                    glbSQL = glbSQL & " dtCalcRescisao = #" & Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy") & "#"
                                    glbSQL = glbSQL & ", inPagaDiaDesligamento = 'N'"
                                    glbSQL = glbSQL & " WHERE "
                                    glbSQL = glbSQL & "CdMatricula = " & LoccdMatricula
                                    glbSQL = glbSQL & " AND SqContrato = " & CShort(mskSqContrato.Text)
                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Command, glbPlataforma) Then
                                        supRollback()
                                        Exit Sub
                                    End If
                                    supCommitTrans()
                                    supLimpaForm(Form)
                                    Screen6.MousePointer = MousePointerConstants.vbDefault
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If

                ' Reached when no rollback or early exit happened; the full cancellation follows.
                snpWork.Close()
            Else
                ' The complementary and dismissal months are equal here. A termination ficha with
                ' a value must be confirmed for deletion; declining resets the pointer and leaves
                ' without cancelling.
                If BuscaValorFicha("B", "DP", LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locDtCalcRescisao, "mm/yyyy"), 1, 1) > 0 Then
                    If supFMsgBox("Funcionário COM ficha financeira de Rescisão. Confirma a exclusão da Ficha Financeira?", vbYesNo + vbQuestion) = vbYes Then
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, mskSqContrato.Text, "cdPessoa"), LoccdMatricula, mskSqContrato.Text, "01/" & Format6(locDtCalcRescisao, "mm/yyyy"), 1, 1)
                    Else
                        Screen6.MousePointer = MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
            End If

            ' Authorization for "Exclui" is checked only after the user confirms. Without it the
            ' method ends with nothing changed.
            If supFMsgBox("Confirma o cancelamento da rescisão?", vbYesNo + vbQuestion) = vbYes Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

                supBeginTrans()

                ' The vacation/13th adjustment runs in its own transaction and is committed before
                ' the deletions below, which run outside it.
                If Not funAjustaDadosFerias1314ExclusaoRescisao(LoccdMatricula, mskSqContrato.Text, mskDtDesligamento.FormattedText,
                                                                LocDtAdmissao, locDtCalcRescisao) Then
                    supRollback()
                    Exit Sub
                End If

                supCommitTrans()

                'Delecao do historico de rescisao
                glbSQL = "Delete from HistoricoRescisao "
                glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula
                glbSQL = glbSQL & " and SqContrato = " & CShort(mskSqContrato.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Command, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Runs between the history deletion and the Funcionario update.
                subCarregaDadosFuncionario()

                'Atualizar a tabela do funcionario na rescisao
                glbSQL = "UPDATE Funcionario SET "
                ' Resets the dismissal code and every termination-related date on the contract.
                glbSQL = glbSQL & "cdDesligamento = " & 0
                glbSQL = glbSQL & ", dtRescisao =  Null "
                glbSQL = glbSQL & ", dtCalcRescisao =  Null "
                glbSQL = glbSQL & ", dtAvisoPrevio = Null "
                glbSQL = glbSQL & ", dtAltFer13S = Null "

                ' Stored so the same test can control both the extra SQL columns here and the user
                ' message after the update.
                glfehTipoAposentadoriaCAGED = ehTipoAposentadoriaCAGED(mskCdDesligamento.Text)

                ' Retirement date, type and flag are cleared only for a retirement-type dismissal
                ' code when inSituacaoFuncional is not 2.
                If glfehTipoAposentadoriaCAGED And (sncFuncionario("inSituacaoFuncional").Value <> 2) Then
                    glbSQL = glbSQL & ", DtAposentadoria = NULL"
                    glbSQL = glbSQL & ", cdTipoAposentadoria = 0"
                    glbSQL = glbSQL & ", InAposentado = 'N'"
                End If

                glbSQL = glbSQL & ", inPagaDiaDesligamento = 'N'"

                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "CdMatricula = " & LoccdMatricula
                glbSQL = glbSQL & " AND SqContrato = " & CShort(mskSqContrato.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Command, glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                ' Cleanup after Funcionario is updated: Exclui1TercoCovid19, the log entry, rateio
                ' and filter results.
                Exclui1TercoCovid19()

                ' The log records matrícula, contract and dismissal date so the cancellation can
                ' be traced.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC RESCISAOFUNCIONARIO-cdMatricula:" & LoccdMatricula & "-" & mskSqContrato.Text &
                                  ";dtDesligamento:" & mskDtDesligamento.FormattedText)

                'Deleta o Rateio do Funcionário
                GPSDeletaRateio(LoccdMatricula, CShort(mskSqContrato.Text), 1, 0)

                'DELETA RESULTADODOFILTRO DO FUNCIONÁRIO
                DeletaFiltroResultadoCod(LoccdMatricula, mskSqContrato.Text, 0)

                ' Repeats the condition from the update, so the message appears only when the
                ' retirement fields were actually cleared.
                If glfehTipoAposentadoriaCAGED And (sncFuncionario("inSituacaoFuncional").Value <> 2) Then
                    supSMsgBox("A informação dos campos 'Data de Aposentadoria' e 'Tipo de Aposentadoria' foram removidas do Registro de Contrato, aba Aposentado. Se necessário, informe novamente estas informações.", vbInformation)
                End If

                'R99
                If idTipoRescisao = 1 Then
                    ' Only type 1 terminations queue the S-2299 exclusion, under the same eSocial
                    ' conditions as the complementary path.
                    If funHabilitaeSocial("Empregado") And eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200) Then
                        EnviaParaFilaeSocial_ExcluiResc(LoccdMatricula, mskSqContrato.Text, mskDtDesligamento.Text)
                    End If
                End If
            End If
        End If

' Reached when the user declines a complementary cancellation or the full cancellation finishes.
' It clears the form, then falls into L1.
L0:
        supLimpaForm(Form)
        Screen6.MousePointer = MousePointerConstants.vbDefault

' Exit Sub here keeps normal flow from entering the error handler below.
L1: 'Tratamento DEFAULT
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub

L2: 'Tratamento de Erros
        ' Code 1 resumes at the statement that raised the error. Code 2 clears the form, and any
        ' other code simply ends the method.
        Select Case supVerificaErro(Err())
            Case 1 'Continue(1)
                Resume
            Case 2 'Exit Sub(2)
                supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Builds an S-2299 layout object and asks it to retify the termination of this matrícula and
    ''' contract.
    ''' </summary>
    Private Sub EnviaParaFilaeSocial_RetificaResc(cdMatricula As Integer, sqContrato As Short, dtRescisao As String)
        Dim Obj As New clseSocialLayoutS2299

        Try

            Obj.Retificar(cdMatricula, sqContrato)

        Catch ex As Exception
            ' The exception goes to supTrataErro through Err instead of propagating, so
            ' sbbButtonBar_Exclui continues after a failed queue.
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the retification helper, but calls Excluir to queue removal of the
    ''' termination event.
    ''' </summary>
    Private Sub EnviaParaFilaeSocial_ExcluiResc(cdMatricula As Integer, sqContrato As Short, dtRescisao As String)
        Dim Obj As New clseSocialLayoutS2299

        Try

            Obj.Excluir(cdMatricula, sqContrato)

        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

End Class
