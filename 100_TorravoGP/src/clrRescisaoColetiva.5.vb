' Cancels a collective rescission for the employee contracts listed in LocMovimento. For each row
' that passes the complementary-rescission and service-history checks and has PintarLinha 1, it
' subtracts the glcTotalDias* amounts from the matching PeriodoAquisicao counters and deletes the
' rescission's 'R' concession and instalment rows. It then calls DeletaCalculoMatricula for the
' payment month and either restores the previous rescission dates from the LOG table or clears the
' rescission fields in Funcionario. Each contract's changes run in one transaction from
' supBeginTrans to supCommitTrans, and any failed statement rolls back and leaves the routine.
' Queries are built in the shared glbSQL string, and reads made without a recordset argument are
' taken from glbSnapShot, so each result must be used before the next read. A second pass calls
' LeituraFuncionario for rows whose PintarLinha is 0 before the form is cleared.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SUControls

Partial Public Class clrRescisaoColetiva
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Runs from the button bar's delete action. Nothing is changed unless the calculation check
    ''' passes, the user confirms and the user holds the "Exclui" permission. After that, rows are
    ''' processed one contract at a time, each in its own transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        ' Rst holds the PeriodoAquisicao row read on each concession pass, and RstPeriodoConcessao
        ' holds the 'R' concession rows being rolled back.
        Dim Rst As DAORecordset
        Dim RstPeriodoConcessao As DAORecordset
        ' Counts the contracts processed in the first loop for the progress text. It is reset to 0
        ' and reused for the second loop.
        Dim Contador As Short
        ' RstLog receives 'INC RESCISAOFUNCIONARIO' log entries and RstLog1 receives 'ALT'
        ' entries, both read from glbDatabase newest first.
        Dim RstLog As DAORecordset
        Dim RstLog1 As DAORecordset
        ' Net days of the acquisition period: entitlement plus both abono columns minus both loss
        ' columns. It feeds both balance formulas.
        Dim TotalPeriodo As Short
        ' sqVaga of the latest HistoricoCargo row for the current cargo. It stays 0 when there is
        ' none, and it is written to Funcionario only when the rescission is cleared outright.
        Dim SqVaga As Short
        ' Filled by fugVerificaExcluiRescHistoricoTS with the reason a row cannot be cancelled.
        Dim strMsg As String = ""
        ' The first day of this date's month is the competence whose calculations are deleted
        ' below.
        Dim dtPagamento As String = ""

        ' Both dates become year-first, zero-padded text, so string comparison orders them the
        ' same way as the months themselves. When the dismissal month is before the reference
        ' month glbDtRef, the payment date field decides the competence; otherwise the dismissal
        ' date does.
        If Format6(mskDtDesligamento.FormattedText, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
            dtPagamento = mskDtPagto.FormattedText
        Else
            dtPagamento = mskDtDesligamento.FormattedText
        End If
        ' Errors from here on jump to Erro, which restores the mouse pointer and lets
        ' supVerificaErro choose between retrying and clearing the form.
        On Error GoTo Erro

        'Verifica se o calculo esta fechado
        If Not funVerificaCalculoFechado() Then Exit Sub 'modVERIFICACOES


        ' Answering No skips straight to restoring the mouse pointer, and nothing is written.
        If supFMsgBox("M0002 - Confirma o cancelamento da Rescisão (Ficha Financeira e Líquido)?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass '*** HourGlass

            'Verifica se o usuario tem permissao de Exclusao 
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub ''modVERIFICAACESSO

            'VERIFICAÇÃO Rescisao complementar
            For locContador = 1 To UBound6(LocMovimento, 1)
                ' A blank matricula marks the end of the filled part of LocMovimento, so the scan
                ' stops at the first one instead of running to UBound6.
                If LocMovimento(locContador).cdMatricula = "" Then Exit For
                ' A False result means the contract has a complementary rescission. The row is
                ' only reported, and the loop goes on with the next row.
                If funVerificaRescComplementar(CInt(LocMovimento(locContador).cdMatricula), CShort(LocMovimento(locContador).Sqcontrato)) = False Then
                    supSMsgBox("Existe Funcionário com Rescisão Complementar. Não poderá ser excluído.", 48)
                ElseIf Not fugVerificaExcluiRescHistoricoTS(CInt(LocMovimento(locContador).cdMatricula), CShort(LocMovimento(locContador).Sqcontrato), strMsg,
                                                          CDate(CType(mskDtDesligamento, ISUControl).Text)) Then    'modFOLHA
                    ' The row is skipped after this message, and the remaining rows are still
                    ' examined.
                    supSMsgBox(strMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                Else
                    ' Only rows whose PintarLinha is 1 are cancelled; rows that passed both checks
                    ' with any other value are left alone in this loop.
                    If LocMovimento(locContador).PintarLinha = 1 Then
                        'Contador -> Conta a qtde. de rescisao(matriculas) excluidos 
                        Contador = Contador + 1
                        'Mensagem em barra de progresso
                        InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)
                        ' The total shown is UBound6 of the array, not the number of selected
                        ' rows. For example, "n 2 de 50" can appear when only two rows are
                        ' selected.
                        InstanciaProgressoAtualiza("", "Atualizando", "Exclusão ", _
                                                   LocMovimento(locContador).cdMatricula & "/" & LocMovimento(locContador).Sqcontrato & " " & CStr(Contador) & " de " & UBound6(LocMovimento, 1), 0)
                        ' Lets the progress window repaint before the database work for this
                        ' contract starts.
                        DoEvents6()


                        'Excluir funcionarios   

                        If Trim(LocMovimento(locContador).cdMatricula) <> "" And LocMovimento(locContador).cdMatricula <> "0" Then
                            ' A matricula typed with a hyphen before its last character is rebuilt
                            ' without it: the text up to two characters from the end is joined to
                            ' the last character, so "1234-5" becomes "12345". The hyphen is
                            ' assumed to sit right before the last character.
                            If InStr(LocMovimento(locContador).cdMatricula, "-") <> 0 Then
                                LoccdMatricula = Mid(LocMovimento(locContador).cdMatricula, 1, Len6(LocMovimento(locContador).cdMatricula) - 2) & Mid(LocMovimento(locContador).cdMatricula, Len6(LocMovimento(locContador).cdMatricula), 1)
                            Else
                                LoccdMatricula = LocMovimento(locContador).cdMatricula
                            End If

                            ' Concession rows of type 'R' that start on the dismissal date drive
                            ' the rollback. Each one points, by NrPeriodo and dtInicioPeriodo, to
                            ' the acquisition period whose counters are reduced.
                            glbSQL = "select * from PeriodoConcessao "
                            glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                            ' Jet date literals between # are read month-first, hence mm/dd/yyyy
                            ' whatever the masked field displays.
                            glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " AND inTipoConcessao = 'R'"

                            ' The transaction opens before the first read so every update and
                            ' delete for this contract commits together at supCommitTrans. Every
                            ' failure path below calls supRollback and leaves the whole routine,
                            ' so later rows are not processed.
                            supBeginTrans()

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, RstPeriodoConcessao) Then  'modSUSQL
                                supRollback()
                                Exit Sub
                            End If


                            While Not RstPeriodoConcessao.EOF

                                ' Its result is not used directly; the UPDATE below relies on the
                                ' glcTotalDias* values that are read after this call.
                                BuscaTotalDiasConcedidos(CInt(LoccdMatricula), CShort(LocMovimento(locContador).Sqcontrato),
                                                         CStr(RstPeriodoConcessao("dtInicioPeriodo").Value))

                                'GUARDA TOTAL Dias Concedidos

                                glbSQL = "select * from PeriodoAquisicao "
                                glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                                glbSQL = glbSQL & " and NrPeriodo = " & RstPeriodoConcessao("NrPeriodo").Value
                                glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(RstPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, Rst) Then  'modSUSQL
                                    supRollback()
                                    Exit Sub
                                End If

                                ' Called again with the acquisition row's own dtInicioPeriodo,
                                ' which the WHERE clause above makes equal to the concession's,
                                ' right before the glcTotalDias* values are used.
                                BuscaTotalDiasConcedidos(CInt(LoccdMatricula), CShort(LocMovimento(locContador).Sqcontrato),
                                                        CStr(Rst!dtInicioPeriodo.Value))

                                ' Each programmed and calculated counter is reduced by its
                                ' matching glcTotalDias* amount. For example,
                                ' NrDiasFeriasCalculadas 30 with glcTotalDiasFeriasCalc 20 is
                                ' written back as 10. Each result goes through
                                ' supConverteNumeroFormatoAmericano before it is placed in the SQL
                                ' text.
                                glbSQL = "UPDATE PeriodoAquisicao SET "
                                glbSQL = glbSQL & " NrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(Rst!nrDiasFeriasProgramadas.Value - glcTotalDiasFeriasProg)
                                glbSQL = glbSQL & ", NrDiasAbonoProgramadas = " & supConverteNumeroFormatoAmericano(Rst!nrDiasAbonoProgramadas.Value - glcTotalDiasAbonoProg)
                                glbSQL = glbSQL & ", NrDiasFeriasCalculadas = " & supConverteNumeroFormatoAmericano(Rst!NrDiasFeriasCalculadas.Value - glcTotalDiasFeriasCalc)
                                glbSQL = glbSQL & ", NrDiasAbonoCalculadas = " & supConverteNumeroFormatoAmericano(Rst!NrDiasAbonoCalculadas.Value - glcTotalDiasAbonoCalc)

                                'gravar valor em saldo direito de ferias calculadas
                                TotalPeriodo = Rst!NrDiasFeriasDireito.Value + Rst!NrDiasAbonoAusencia.Value + Rst!NrDiasAbonoAfastamento.Value -
                                                (Rst!nrDiasPerdeAusencia.Value + Rst!nrDiasPerdeAfastamento.Value)

                                ' Vacation balance: if the period total minus all four glc amounts
                                ' is negative, the balance is 0. Otherwise it is the total minus
                                ' the four reduced counters. Example: TotalPeriodo 30, FeriasProg
                                ' 10, FeriasCalc 20, other counters 0, glcTotalDiasFeriasCalc 20,
                                ' other glc 0. The test gives 30 - 20 = 10, which is not negative,
                                ' so the balance is 30 - (10 + 0 + 0 + 0) = 20.
                                If (TotalPeriodo -
                                   (glcTotalDiasFeriasProg + glcTotalDiasAbonoProg + glcTotalDiasFeriasCalc + glcTotalDiasAbonoCalc)) < 0 Then
                                    glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = 0"
                                Else
                                    glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(TotalPeriodo -
                                                    ((Rst!nrDiasFeriasProgramadas.Value - glcTotalDiasFeriasProg) + (Rst!nrDiasAbonoProgramadas.Value - glcTotalDiasAbonoProg) _
                                                    + (Rst!NrDiasFeriasCalculadas.Value - glcTotalDiasFeriasCalc) + (Rst!NrDiasAbonoCalculadas.Value - glcTotalDiasAbonoCalc)))
                                End If

                                ' Abono balance is based on one third of TotalPeriodo. The test
                                ' subtracts only the reduced FeriasProgramadas and adds the other
                                ' three reduced counters, while the stored value subtracts only
                                ' the two reduced abono counters. With the example above, the test
                                ' gives 10 - 10 + 0 + 0 + 0 = 0, so the value written is 10 - (0 +
                                ' 0) = 10.
                                If ((TotalPeriodo / 3) - (Rst!nrDiasFeriasProgramadas.Value - glcTotalDiasFeriasProg) + (Rst!nrDiasAbonoProgramadas.Value - glcTotalDiasAbonoProg) _
                                    + (Rst!NrDiasFeriasCalculadas.Value - glcTotalDiasFeriasCalc) + (Rst!NrDiasAbonoCalculadas.Value - glcTotalDiasAbonoCalc)) < 0 Then
                                    glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = 0"
                                Else
                                    ' The / operator yields a Double, so a TotalPeriodo of 29
                                    ' gives 9.666... here, and that value is passed through
                                    ' supConverteNumeroFormatoAmericano into the SQL text.
                                    glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano((TotalPeriodo / 3) -
                                        ((Rst!nrDiasAbonoProgramadas.Value - glcTotalDiasAbonoProg) + (Rst!NrDiasAbonoCalculadas.Value - glcTotalDiasAbonoCalc)))
                                End If

                                ' Uses the same key as the SELECT above, taken from the concession
                                ' row, so the rows read into Rst are the ones updated.
                                glbSQL = glbSQL & " where cdMatricula = " & LoccdMatricula
                                glbSQL = glbSQL & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                                glbSQL = glbSQL & " and NrPeriodo = " & RstPeriodoConcessao("NrPeriodo").Value
                                glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(RstPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"

                                ' On failure, both open recordsets are closed before leaving.
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                    supRollback()
                                    Rst.Close()
                                    RstPeriodoConcessao.Close()
                                    Exit Sub
                                End If

                                ' Rst is reopened on every concession pass, so it is closed at the
                                ' end of each one.
                                Rst.Close()

                                RstPeriodoConcessao.MoveNext()
                            End While

                            ' Removes the same 'R' concession rows the loop just walked. This has
                            ' to come after the loop, because the loop reads them.
                            glbSQL = "DELETE from PeriodoConcessao "
                            glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                            glbSQL = glbSQL & " and DtInicioConcessao = #" & Format6(mskDtDesligamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & " AND inTipoConcessao = 'R'"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            ' Periodo13sParcelas rows with inParcela 'R' are deleted for the whole
                            ' contract, with no date filter.
                            glbSQL = "DELETE Periodo13sParcelas.* "
                            glbSQL = glbSQL & " FROM Periodo13sParcelas "
                            glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula _
                                      & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                            glbSQL = glbSQL & " AND inParcela = 'R'"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            ' Same rule for Periodo14sParcelas: every 'R' row of the contract
                            ' goes.
                            glbSQL = "DELETE Periodo14sParcelas.* "
                            glbSQL = glbSQL & " FROM Periodo14sParcelas "
                            glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula _
                                      & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                            glbSQL = glbSQL & " AND inParcela = 'R'"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            'INSERE INFORMACAO ULTIMO PERIODO
                            modFOLHA.AtualizaDtUltPerFerGozFuncionario(CInt(LoccdMatricula), CShort(LocMovimento(locContador).Sqcontrato), "")

                            ' The two calls differ only in the fifth argument, 1 and then 2, which
                            ' are the same two values the FICHAFINANCEIRA query below filters
                            ' tpCalculo on. The date passed is day 01 of dtPagamento's month, in
                            ' dd/mm/yyyy order.
                            DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdPessoa"), LoccdMatricula, LocMovimento(locContador).Sqcontrato, "01/" & Format6(dtPagamento, "mm/yyyy", 0, 0), 1, 1, False, False, False, 0, True, 0)
                            DeletaCalculoMatricula(BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdPessoa"), LoccdMatricula, LocMovimento(locContador).Sqcontrato, "01/" & Format6(dtPagamento, "mm/yyyy", 0, 0), 2, 1, False, False, False, 0, True, 0)

                            SqVaga = 0
                            ' Finds the latest HistoricoCargo row for the employee's current
                            ' cdCargo, newest dtHistorico first. Only its sqVaga is needed.
                            glbSQL = "Select * from HistoricoCargo"
                            glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
                            glbSQL = glbSQL & " and sqContrato =" & LocMovimento(locContador).Sqcontrato
                            glbSQL = glbSQL & " and cdCargo =" & BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdCargo")
                            glbSQL = glbSQL & " order by dtHistorico Desc"

                            ' Without a recordset argument, the result is read from glbSnapShot,
                            ' which the next read replaces. That is why it is closed before the
                            ' FICHAFINANCEIRA query.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            If glbSnapShot.EOF = False Then
                                SqVaga = glbSnapShot("sqVaga").Value
                            End If

                            glbSnapShot.Close()

                            ' Looks for calculations of type 1 or 2 from competences before
                            ' glbDtRef, newest first. If one exists, the rescission dates are
                            ' restored from the LOG table; if none exists, the rescission data is
                            ' cleared.
                            glbSQL = "SELECT DISTINCT DTCOMPETENCIA, tpCalculo, dtPagamento FROM FICHAFINANCEIRA "
                            glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula _
                                      & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                            glbSQL = glbSQL & " and (tpCalculo = 1 or tpCalculo = 2)"
                            glbSQL = glbSQL & " AND dtCompetencia < #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
                            glbSQL = glbSQL & " ORDER BY dtCompetencia DESC "

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then
                                ' If the newest earlier calculation is type 1, both Funcionario
                                ' dates and every HistoricoRescisao date come from the most recent
                                ' 'INC RESCISAOFUNCIONARIO' log entry before glbDtRef.
                                If glbSnapShot("tpCalculo").Value = 1 Then

                                    ' The LOG table is read from glbDatabase, not the company
                                    ' database. The matricula may appear anywhere in the text,
                                    ' while the second LIKE requires the text to start with the
                                    ' INC prefix.
                                    glbSQL = "SELECT *  FROM LOG WHERE dsAtualizacao LIKE '%" & LoccdMatricula & "%'"
                                    glbSQL = glbSQL & " AND dsAtualizacao like 'INC RESCISAOFUNCIONARIO%' "
                                    glbSQL = glbSQL & " AND dtLog < #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
                                    glbSQL = glbSQL & " order by DtLog desc"

                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma, RstLog) Then
                                        supRollback()
                                        Exit Sub
                                    End If

                                    ' If no matching log entry exists, nothing is restored and the
                                    ' contract's Funcionario and HistoricoRescisao rows keep their
                                    ' current values.
                                    If Not RstLog.EOF Then
                                        'Restaura Rescisao no Funcionario
                                        glbSQL = "UPDATE Funcionario "
                                        ' The last 10 characters of the log text are read as a
                                        ' date and rewritten as a Jet date literal.
                                        glbSQL = glbSQL & " SET dtRescisao = #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#" _
                                                 & ", dtCalcRescisao = #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula _
                                                & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                            supRollback()
                                            Exit Sub
                                        End If

                                        'Restaura Rescisao no HistoricoRescisao
                                        glbSQL = "UPDATE HistoricoRescisao "
                                        ' All six HistoricoRescisao date columns receive that same
                                        ' log date.
                                        glbSQL = glbSQL & " SET dtRescisao =  #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " ,dtTermoRescisao =  #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " , dtEmissaoTermo = #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " , DtFinalServico = #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " , DtAvisoPrevio =#" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " , DtSaldoSalario =#" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        ' The payment date comes from the newest FICHAFINANCEIRA
                                        ' row, the one that selected this branch.
                                        glbSQL = glbSQL & " , DtPagtoRescisao = #" & Format6(glbSnapShot("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & "WHERE CdMatricula = " & LoccdMatricula _
                                                 & " and SqContrato = " & LocMovimento(locContador).Sqcontrato

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                            supRollback()
                                            Exit Sub
                                        End If
                                    End If
                                Else
                                    ' If the newest earlier calculation is type 2, dtCalcRescisao
                                    ' comes from the newest 'ALT RESCISAOFUNCIONARIO' entry and
                                    ' every other date from the newest 'INC' entry.
                                    glbSQL = "SELECT *  FROM LOG WHERE dsAtualizacao LIKE '%" & LoccdMatricula & "%'"
                                    glbSQL = glbSQL & " AND dsAtualizacao like 'ALT RESCISAOFUNCIONARIO%' "
                                    glbSQL = glbSQL & " AND dtLog < #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
                                    glbSQL = glbSQL & " order by DtLog desc"

                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma, RstLog1) Then
                                        supRollback()
                                        Exit Sub
                                    End If

                                    glbSQL = "SELECT *  FROM LOG WHERE dsAtualizacao LIKE '%" & LoccdMatricula & "%'"
                                    glbSQL = glbSQL & " AND dsAtualizacao like 'INC RESCISAOFUNCIONARIO%' "
                                    glbSQL = glbSQL & " AND dtLog < #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# "
                                    glbSQL = glbSQL & " order by DtLog desc"

                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Leitura, glbPlataforma, RstLog) Then
                                        supRollback()
                                        Exit Sub
                                    End If

                                    ' Both log entries must exist; if either is missing, nothing
                                    ' is restored for this contract.
                                    If Not RstLog.EOF And Not RstLog1.EOF Then
                                        'Restaura Rescisao no Funcionario
                                        glbSQL = "UPDATE Funcionario "
                                        glbSQL = glbSQL & " SET dtRescisao = #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#" _
                                                 & ", dtCalcRescisao = #" & Format6(Right(RstLog1("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula _
                                                & " and SqContrato = " & LocMovimento(locContador).Sqcontrato

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                            supRollback()
                                            Exit Sub
                                        End If

                                        'Restaura Rescisao no HistoricoRescisao
                                        glbSQL = "UPDATE HistoricoRescisao "
                                        glbSQL = glbSQL & " SET  dtRescisao =  #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & ", dtTermoRescisao =  #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " , dtEmissaoTermo = #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " , DtFinalServico = #" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " , DtAvisoPrevio =#" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & " , DtSaldoSalario =#" & Format6(Right(RstLog("dsAtualizacao").Value, 10), "mm/dd/yyyy", 0, 0) & "#"
                                        ' Steps past the type 2 row that selected this branch and
                                        ' walks older rows for the first type 1 calculation, whose
                                        ' dtPagamento becomes DtPagtoRescisao. If there is no such
                                        ' row, DtPagtoRescisao is left out of the SET list and
                                        ' keeps its value.
                                        glbSnapShot.MoveNext()

                                        While Not glbSnapShot.EOF
                                            If glbSnapShot("tpCalculo").Value = 1 Then
                                                glbSQL = glbSQL & " , DtPagtoRescisao = #" & Format6(glbSnapShot("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                                Exit While
                                            End If
                                            glbSnapShot.MoveNext()
                                        End While

                                        glbSQL = glbSQL & "WHERE CdMatricula = " & LoccdMatricula _
                                                 & " and SqContrato = " & LocMovimento(locContador).Sqcontrato

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                            supRollback()
                                            Exit Sub
                                        End If
                                    End If
                                End If
                            Else
                                ' With no earlier calculation, the rescission fields are cleared,
                                ' inPagaDiaDesligamento is reset to 'N' and the vacancy found
                                ' above goes back to the employee (0 when HistoricoCargo had no
                                ' row).
                                glbSQL = "UPDATE Funcionario "
                                glbSQL = glbSQL & " SET CdDesligamento = 0, dtRescisao = null, dtCalcRescisao = null, DtAvisoPrevio = NULL"
                                glbSQL = glbSQL & ", inPagaDiaDesligamento = 'N'"
                                glbSQL = glbSQL & ", sqVaga =" & CStr(SqVaga)
                                glbSQL = glbSQL & " WHERE CdMatricula = " & LoccdMatricula _
                                          & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If

                                'Deleta rescisao do HistoricoRescisao
                                glbSQL = "DELETE HistoricoRescisao.* "
                                ' Every HistoricoRescisao row of the contract is removed.
                                glbSQL = glbSQL & " FROM HistoricoRescisao "
                                glbSQL = glbSQL & "WHERE CdMatricula = " & LoccdMatricula _
                                          & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If

                            End If

                            ' cdPessoa and dtAdmissao key the two service-history deletes below.
                            Loccdpessoa = Val(BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdPessoa"))
                            LocDtAdmissao = BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "dtAdmissao")

                            'Deleta HistoricoTempoServico
                            glbSQL = "DELETE from HistoricoTempoServico "
                            ' Rows are keyed only by person and admission date, so this person's
                            ' periods that start on another date are kept.
                            glbSQL = glbSQL & " where cdPessoa = " & CStr(Loccdpessoa)
                            glbSQL = glbSQL & " and dtDe = #" & Format6(LocDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            'Deleta HistoricoTempoServicoContr
                            glbSQL = "DELETE from HistoricoTempoServicoContr "
                            ' HistoricoTempoServicoContr also carries the contract key, which
                            ' narrows this delete to this matricula and contract.
                            glbSQL = glbSQL & " where cdPessoa = " & BuscaInformacaoFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato, "cdPessoa")
                            glbSQL = glbSQL & " and CdMatricula = " & LoccdMatricula
                            glbSQL = glbSQL & " and SqContrato = " & LocMovimento(locContador).Sqcontrato
                            glbSQL = glbSQL & " and dtDe = #" & Format6(LocDtAdmissao, "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            'Log de atualizacao
                            supLogAtualizacao(sbbButtonBar.Menu, "EXC RESCISAOFUNCIONARIO-cdMatricula:" & LoccdMatricula _
                            & ";dtDesligamento:" & mskDtDesligamento.FormattedText)

                            ' RstPeriodoConcessao is closed here, on the success path, after the
                            ' loop has reached EOF.
                            RstPeriodoConcessao.Close()

                            'Deleta Filtro Resultado
                            modFILTRO.DeletaFiltroResultadoCod(LoccdMatricula, LocMovimento(locContador).Sqcontrato, 0)

                            'Deleta rateio
                            modGPGPS.GPSDeletaRateio(CDbl(LoccdMatricula), CShort(LocMovimento(locContador).Sqcontrato), 1, 0)

                            ' Commits every change made for this contract since supBeginTrans.
                            supCommitTrans()
                        End If

                    End If
                End If
            Next

            'Contador -> Conta a qtde. de rescisao(matriculas) a atualizar
            Contador = 0
            ' Second pass over the same rows, again stopping at the first blank matricula. It acts
            ' only on rows whose PintarLinha is 0.
            For locContador = 1 To UBound6(LocMovimento, 1)
                If LocMovimento(locContador).cdMatricula = "" Then Exit For
                If LocMovimento(locContador).PintarLinha = 0 Then
                    'Contador -> Conta a qtde. de rescisao(matriculas) atualizados 
                    Contador = Contador + 1


                    'Mensagem em barra de progresso
                    InstanciaProgressoAtualiza("", "Atualizando", "Vagas Cargo... ", _
                                           LocMovimento(locContador).cdMatricula & "/" & LocMovimento(locContador).Sqcontrato & " " & CStr(Contador) & " de " & UBound6(LocMovimento, 1), 0)


                    'Atuliza Rescisao 
                    If Trim(LocMovimento(locContador).cdMatricula) <> "" And LocMovimento(locContador).cdMatricula <> "0" Then

                        ' Removes the hyphen the same way as the first loop.
                        If InStr(LocMovimento(locContador).cdMatricula, "-") <> 0 Then
                            LoccdMatricula = Mid(LocMovimento(locContador).cdMatricula, 1, Len6(LocMovimento(locContador).cdMatricula) - 2) & Mid(LocMovimento(locContador).cdMatricula, Len6(LocMovimento(locContador).cdMatricula), 1)
                        Else
                            LoccdMatricula = LocMovimento(locContador).cdMatricula
                        End If

                        ' Receives the rebuilt matricula and the contract of each row with
                        ' PintarLinha 0.
                        LeituraFuncionario(LoccdMatricula, LocMovimento(locContador).Sqcontrato)

                    End If

                End If
            Next

            'Fecha o Datafeedback
            InstanciaProgressoDestroi()

            'Funcao limpaForm o form
            supLimpaForm(Form)

        End If
        ' Reached both after processing and when the user answers No.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
        ' clears the form, and any other result simply leaves the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

End Class
