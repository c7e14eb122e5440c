' Deletes fixed payroll entries (MovimentoFixo) from the button bar. In value mode it hands the
' work to ExcluiSeleciona. Otherwise, inside one transaction, it removes every entry read from a
' registration query, or every row loaded into the LocMovimento grid array. For each entry it
' clears dependent results and legal-act links, has clsHistorico reprocess history for pay items
' 1003 and 1280, regenerates salary history and writes two audit logs. Deleted keys collect in
' locIncluidos, which goes to the eSocial queue after the commit; failures jump to Erro, where
' supVerificaErro chooses between retrying, clearing the form or leaving.
Imports SULibrary
Imports VBLibrary
Imports VB6 = VBLibrary.VB6Methods

Partial Public Class clrMovimentoFixo
    Inherits SUControlador

    ''' <summary>
    ''' The closed-calculation checks, the confirmation prompt and the permission check all exit
    ''' before supBeginTrans, so nothing has been written when any of them leaves.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        ' Query cursor walked in the registration path; it is opened only there.
        Dim locRsOcorrInclusao As DAORecordset
        ' Lookup of Funcionario or MovimentoFuncao used to regenerate salary history; it is
        ' reopened and closed for each entry with pay item 1003 or 1280.
        Dim locRsConsulta As DAORecordset

        ' Resets the list of deleted keys to a single slot. Each append grows the upper bound by
        ' one and fills the new last slot, so the first key lands at index 1 and slot 0 is never
        ' filled here.
        ReDim locIncluidos(0)
        ' When the reference date falls in the payroll movement period and the type 9 calculation
        ' is closed, only the flag is set; unlike the per-row check below, this does not leave the
        ' method.
        If VerificaDataMovimentoFolha(glbDtRef, glbDtRef) = True Then
            If VerificaCalculoFechado(0, 9) Then
                LocInCalculoFechado = True
            End If
        End If
        ' Value mode hands the whole deletion to ExcluiSeleciona; the transaction, logging and
        ' eSocial steps below do not run for it.
        If optValor.Value Then
            ExcluiSeleciona()
        Else
            ' Grid mode needs at least one loaded row. Style 48 shows the exclamation icon, and
            ' focus returns to the grid.
            If trgMovimento.Rows = 0 Then
                supSMsgBox("Falta informar o movimento!", 48)
                supVoltaCampo(trgMovimento)
                Exit Sub
            End If
            ' From here on, runtime errors are routed to Erro.
            On Error GoTo Erro

            ' LocMovimento is indexed as (field, row), with rows starting at 1; fields 8 and 9
            ' hold validity start and end. If any row's period touches the payroll movement while
            ' the type 9 calculation is closed, the whole deletion stops before the prompt.
            For locContador = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                If VerificaDataMovimentoFolha(LocMovimento(8, locContador), _
                                               LocMovimento(9, locContador)) = True Then
                    If VerificaCalculoFechado(-1, 9) Then Exit Sub
                End If
            Next
            ' Style 36 is Yes/No buttons (4) plus the question icon (32), and answering No leaves
            ' with nothing changed. The text points users to shift+del for deleting single
            ' entries.
            If VB6.MsgBox6("Excluir todos os lançamentos? " + Chr(13) + "Para excluir individualmente, " + "utilize as teclas shift+del." _
                    , 36, "Mensagem") = MsgBoxResult.No Then
                Exit Sub
            End If
            ' The cursor goes back to default at the end of the transaction or in Erro.
            VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub
            ' Counts the records processed in the registration path; its text form is passed as
            ' the sequence argument of GravaLogCadastroAtualizacao.
            Dim musculo As Short = 0

            ' Every delete and history call below shares this transaction up to supCommitTrans.
            Call supBeginTrans()

            ' A single clsHistorico instance serves every entry. Its matricula and Seq_Contrato
            ' are overwritten per entry before each Servico call, and the instance is set to
            ' Nothing on commit and on error.
            glfHistorico = New clsHistorico

            ' Registration path: entries come from locSqlLeitura, which is built elsewhere in the
            ' class, rather than from the grid.
            If optMatricula.Value Then


                ' Opened as a SELECT into locRsOcorrInclusao; if it fails, control goes straight
                ' to Erro.
                If Not supCreateRecordset(locSqlLeitura, _
                                                            CInt(0), _
                                                            glbDataBaseEmpresa, _
                                                            glbDatabaseEmpresaODBC, _
                                                            TipoRecordset.RSSELECT, _
                                                            glbPlataforma, _
                                                            locRsOcorrInclusao) Then GoTo Erro
                ' Each row is handled completely (calculation cleanup, history, deletes, logs)
                ' before MoveNext.
                Do Until locRsOcorrInclusao.EOF

                    musculo = musculo + 1
                    ' Stored calculations for the reference date are discarded only when the
                    ' entry's validity overlaps the payroll movement. cdPessoa is looked up from
                    ' registration and contract first because DeletaCalculoMatricula takes it as
                    ' its first argument.
                    If VerificaDataMovimentoFolha(locRsOcorrInclusao("dtInicioValidade").Value, _
                                                    locRsOcorrInclusao("DtFinalValidade").Value) = True Then
                        DeletaCalculoMatricula(BuscaInformacaoFuncionario(CStr(locRsOcorrInclusao("cdMatricula").Value), CStr(locRsOcorrInclusao("sqContrato").Value), "cdPessoa"), _
                                                locRsOcorrInclusao("cdMatricula").Value, locRsOcorrInclusao("sqContrato").Value, _
                                                glbDtRef, 9, 1, False, False, False, 0, True, 0)
                    End If

                    ' Clears cached filter results under the MovimentoFixo key for this
                    ' registration and contract, for every row whatever its pay item.
                    DeletaFiltroResultado(CInt(locRsOcorrInclusao("cdMatricula").Value), _
                                                  CShort(locRsOcorrInclusao("sqContrato").Value), "MovimentoFixo", 0)


                    'CORREÇÂO DA VERBA 1003 E 1280
                    If locRsOcorrInclusao("cdVerba").Value = 1003 Then

                        ' For pay item 1003, the history service gets a pipe-separated command:
                        ' codes 21 and 17 followed by validity start and end, i.e. "21|17|" &
                        ' start & "|" & end.
                        glfHistorico.matricula = locRsOcorrInclusao("cdMatricula").Value
                        glfHistorico.Seq_Contrato = locRsOcorrInclusao("sqContrato").Value
                        If Not glfHistorico.Servico(CStr(21) & "|" & CStr(17) & "|" & locRsOcorrInclusao("dtInicioValidade").Value & "|" & locRsOcorrInclusao("DtFinalValidade").Value, Nothing) Then
                            GoTo Erro
                        End If
                    End If
                    If locRsOcorrInclusao("cdVerba").Value = 1280 Then

                        ' For pay item 1280, the validity period is first queued on the history
                        ' object and then service "29|2" is called. If queuing fails, the object
                        ' is released before leaving through Erro.
                        If glfHistorico.AdicionaItemArrayDataMovimentoContrato(locRsOcorrInclusao("dtInicioValidade").Value, _
                                                                                    locRsOcorrInclusao("DtFinalValidade").Value) = False Then
                            glfHistorico = Nothing
                            GoTo Erro
                        End If
                        glfHistorico.matricula = locRsOcorrInclusao("cdMatricula").Value
                        glfHistorico.Seq_Contrato = locRsOcorrInclusao("sqContrato").Value
                        If Not glfHistorico.Servico(CStr(29) + "|" + CStr(2), Nothing) Then
                            GoTo Erro
                        End If
                    End If

                    ' Removes every MovimentoFixo row with this registration, contract, pay item
                    ' and calculation type, so one pass can remove more than the current row.
                    ' Values are concatenated into the SQL exactly as read from the recordset.
                    glbSQL = "DELETE FROM MovimentoFixo WHERE "
                    glbSQL &= "CdMatricula = " & locRsOcorrInclusao("cdMatricula").Value
                    glbSQL &= " AND SqContrato = " & locRsOcorrInclusao("sqContrato").Value
                    glbSQL &= " AND CdVerba = " & locRsOcorrInclusao("cdVerba").Value
                    glbSQL &= " AND TpCalculo = " & locRsOcorrInclusao("tpCalculo").Value

                    If Not supCreateRecordset(glbSQL, _
                                                CInt(0), _
                                                glbDataBaseEmpresa, _
                                                glbDatabaseEmpresaODBC, _
                                                TipoRecordset.RSSQL, _
                                                glbPlataforma) Then
                        ' Closes the query cursor before leaving through Erro.
                        locRsOcorrInclusao.Close()
                        GoTo Erro
                    End If
                    ' Appends the deleted key by growing the array by one and filling the new last
                    ' slot. For example, an upper bound of 2 becomes 3, and slot 3 receives
                    ' registration, contract and pay item.
                    ReDim Preserve locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1) + 1)
                    locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1)).cdMatricula = CInt(locRsOcorrInclusao("cdMatricula").Value)
                    locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1)).sqContrato = CShort(locRsOcorrInclusao("sqContrato").Value)
                    locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1)).cdVerba = CShort(locRsOcorrInclusao("cdVerba").Value)
                    ' Also removes the type 6 legal-act link for this entry. Dates are written as
                    ' #mm/dd/yyyy# literals, and the pay item code is matched against SqMovimento.
                    glbSQL = "DELETE FROM MovimentoAtoLegal "
                    glbSQL &= " WHERE (CdMatricula = " & locRsOcorrInclusao("cdMatricula").Value
                    glbSQL &= " AND SqContrato = " & locRsOcorrInclusao("sqContrato").Value & ")"
                    glbSQL &= " AND dtInicioValidade =#" & VB6.Format6(locRsOcorrInclusao("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= " AND SqMovimento = " & locRsOcorrInclusao("cdVerba").Value
                    glbSQL &= " and cdTipoMovimentoAto = 6"
                    If Not supCreateRecordset(glbSQL, _
                                                CInt(0), _
                                                glbDataBaseEmpresa, _
                                                glbDatabaseEmpresaODBC, _
                                                TipoRecordset.RSSQL, _
                                                glbPlataforma) Then
                        locRsOcorrInclusao.Close()
                        GoTo Erro
                    End If


                    ' For 1003, salary history is regenerated from the current cargo, level, band
                    ' and structure fields of Funcionario. The date passed is the first day of the
                    ' movement's start month, built as "01/" plus month/year: a start in month 03
                    ' gives "01/03/" followed by the year.
                    If locRsOcorrInclusao("cdVerba").Value = 1003 Then
                        locSQL = "Select * from Funcionario"
                        locSQL &= " where cdMatricula =" & locRsOcorrInclusao("cdMatricula").Value
                        locSQL &= " and sqContrato =" & locRsOcorrInclusao("sqContrato").Value

                        If Not supCreateRecordset(locSQL, _
                                               CInt(0), _
                                               glbDataBaseEmpresa, _
                                               glbDatabaseEmpresaODBC, _
                                               TipoRecordset.RSSELECT, _
                                               glbPlataforma, locRsConsulta) Then GoTo Erro

                        If Not GeraHistoricoSalarial(locRsOcorrInclusao("cdMatricula").Value, _
                                                            locRsOcorrInclusao("sqContrato").Value, "01/" & VB6.Format6(locRsOcorrInclusao("dtInicioMovto").Value, "mm/yyyy", 0, 0), _
                                                            locRsConsulta("cdCargo").Value, _
                                                            locRsConsulta("nrNivelCargo").Value, _
                                                            locRsConsulta("cdFuncaoCargo").Value, _
                                                            locMotivo, _
                                                            0, _
                                                            locRsConsulta("nrSequenciaFaixa").Value, _
                                                            locRsConsulta("cdGrupoFaixaSalarial").Value, _
                                                            locRsConsulta("cdEstruturaSalarial").Value, _
                                                            "", "", _
                                                            False, locRsConsulta("tpPagamento").Value, _
                                                            0, 6, False, 0, False) Then GoTo Erro
                        locRsConsulta.Close()
                    ElseIf locRsOcorrInclusao("cdVerba").Value = 1280 Then
                        ' For 1280, the source is the function record whose dtInicio..dtFim range
                        ' contains the movement start. When no such record exists, no history is
                        ' generated, but the cursor is still closed.
                        locSQL = "Select * from MovimentoFuncao"
                        locSQL &= " where cdMatricula =" & locRsOcorrInclusao("cdMatricula").Value
                        locSQL &= " and sqContrato =" & locRsOcorrInclusao("sqContrato").Value
                        locSQL &= " and #" & VB6.Format6(locRsOcorrInclusao("dtInicioMovto").Value, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim"

                        If Not supCreateRecordset(locSQL, _
                                               CInt(0), _
                                               glbDataBaseEmpresa, _
                                               glbDatabaseEmpresaODBC, _
                                               TipoRecordset.RSSELECT, _
                                               glbPlataforma, locRsConsulta) Then GoTo Erro

                        If locRsConsulta.EOF = False Then
                            If Not GeraHistoricoSalarial(locRsOcorrInclusao("cdMatricula").Value, _
                                                                locRsOcorrInclusao("sqContrato").Value, "01/" & VB6.Format6(locRsOcorrInclusao("dtInicioMovto").Value, "mm/yyyy", 0, 0), _
                                                                locRsConsulta("cdFuncao").Value, _
                                                                locRsConsulta("nrNivelFuncao").Value, _
                                                                locRsConsulta("cdFuncaoCargo").Value, _
                                                                locMotivo, _
                                                                0, _
                                                                locRsConsulta("nrSequenciaFaixa").Value, _
                                                                locRsConsulta("cdGrupoFaixaSalarial").Value, _
                                                                locRsConsulta("cdEstruturaSalarial").Value, _
                                                                "", "", _
                                                                True, locRsConsulta("tpPagamentoFuncao").Value, _
                                                                0, 6, True, 0, False) Then GoTo Erro
                        End If
                        locRsConsulta.Close()
                    End If
                    ' The audit text lists the deleted row's fields separated by " ;" and adds the
                    ' pay item description from Procuraverba.
                    locDescricaoLog = "EXC MOVIMENTO FIXO - Matrícula:" & locRsOcorrInclusao("cdMatricula").Value
                    locDescricaoLog &= " ;Contrato:" & locRsOcorrInclusao("sqContrato").Value
                    locDescricaoLog &= " ;Verba:" & locRsOcorrInclusao("cdVerba").Value & " - " & Procuraverba(locRsOcorrInclusao("cdVerba").Value, "A")
                    locDescricaoLog &= " ;Valor:" & locRsOcorrInclusao("vlMovimento").Value
                    locDescricaoLog &= " ;Data Início:" & locRsOcorrInclusao("dtInicioValidade").Value
                    locDescricaoLog &= " ;Data Fim:" & locRsOcorrInclusao("DtFinalValidade").Value
                    locDescricaoLog &= " ;Ocorrências:" & locRsOcorrInclusao("nrOcorrencia").Value
                    locDescricaoLog &= " ;Ocorrido:" & locRsOcorrInclusao("NrOcorrido").Value
                    locDescricaoLog &= " ;Suspenso:" & locRsOcorrInclusao("inSuspenso").Value
                    supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                    ' The second log uses the counter as its sequence and identifies the person by
                    ' LoccdMatricula and the contract typed on screen, not by the values in the
                    ' recordset row.
                    GravaLogCadastroAtualizacao(7, "EXC", CStr(musculo), LoccdMatricula & " " & mskSqContrato.Text, "", "cdVerba = " & locRsOcorrInclusao("cdVerba").Value & " Valor:" & locRsOcorrInclusao("vlMovimento").Value, "")

                    locRsOcorrInclusao.MoveNext()
                Loop
                ' Closed only after every row has been processed.
                locRsOcorrInclusao.Close()
            Else
                ' Grid path: walks every loaded row and skips rows whose registration (field 1) is
                ' empty. Field layout: 1 registration, 2 contract, 4 pay item, 5 its description,
                ' 6 value, 7 movement start, 8 and 9 validity start and end, 10 to 12 occurrences,
                ' occurred and suspended.
                For locContador = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
                    If LocMovimento(1, locContador) <> "" Then

                        ' A displayed registration containing a dash loses the character before
                        ' the last one and keeps the last. For example, "12345-6" (length 7)
                        ' becomes "12345" & "6" = "123456".
                        If InStr(CStr(LocMovimento(1, locContador)), "-") Then
                            LoccdMatricula = Mid(CStr(LocMovimento(1, locContador)), _
                                                      1, _
                                                      VB6.Len6(LocMovimento(1, locContador)) - 2) & _
                                              Mid(CStr(LocMovimento(1, locContador)), _
                                                 VB6.Len6(LocMovimento(1, locContador)), _
                                                 1)
                        Else
                            LoccdMatricula = LocMovimento(1, locContador)
                        End If

                        ' Same filter cleanup as the registration path, but DeletaCalculoMatricula
                        ' is not called in this path.
                        DeletaFiltroResultado(LoccdMatricula, CShort(LocMovimento(2, locContador)), "MovimentoFixo", 0)

                        'CORREÇÂO DA VERBA 1003 E 1280
                        If LocMovimento(4, locContador) = 1003 Then
                            ' Reprocessing for pay item 1003 takes its period from fields 8 and 9.
                            glfHistorico.matricula = LoccdMatricula
                            glfHistorico.Seq_Contrato = LocMovimento(2, locContador)
                            If Not glfHistorico.Servico(CStr(21) & "|" & CStr(17) & "|" & LocMovimento(8, locContador) & "|" & LocMovimento(9, locContador), Nothing) Then
                                GoTo Erro
                            End If
                        End If

                        If LocMovimento(4, locContador) = 1280 Then

                            ' For pay item 1280, the period is queued on the history object and
                            ' then the same "21|17|start|end" service used for 1003 is called.
                            If glfHistorico.AdicionaItemArrayDataMovimentoContrato(LocMovimento(8, locContador), _
                                                                                    LocMovimento(9, locContador)) = False Then
                                glfHistorico = Nothing
                                GoTo Erro
                            End If
                            glfHistorico.matricula = LoccdMatricula
                            glfHistorico.Seq_Contrato = LocMovimento(2, locContador)
                            If Not glfHistorico.Servico(CStr(21) & "|" & CStr(17) & "|" & LocMovimento(8, locContador) & "|" & LocMovimento(9, locContador), Nothing) Then
                                GoTo Erro
                            End If
                        End If
                        ' Here the delete is narrowed by movement start (field 7), so only the
                        ' entry shown in this row is removed, unlike the registration path.
                        glbSQL = "DELETE FROM MovimentoFixo"
                        glbSQL += " WHERE cdMatricula = " & LoccdMatricula
                        glbSQL &= " AND sqContrato = " & LocMovimento(2, locContador)
                        glbSQL &= " AND cdVerba = " & LocMovimento(4, locContador)
                        glbSQL += " AND dtInicioMovto =#" & VB6.Format6(LocMovimento(7, locContador), "mm/dd/yyyy", 0, 0) & "#"

                        If Not supCreateRecordset(glbSQL, _
                                                    CInt(0), _
                                                    glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, _
                                                    TipoRecordset.RSSQL, _
                                                    glbPlataforma) Then GoTo Erro
                        ' Records the deleted key with the same grow-and-fill-last-slot append
                        ' used in the registration path.
                        ReDim Preserve locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1) + 1)
                        locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1)).cdMatricula = LoccdMatricula
                        locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1)).sqContrato = CShort(LocMovimento(2, locContador))
                        locIncluidos(VB6ArrayMethods.UBound6(locIncluidos, 1)).cdVerba = CShort(LocMovimento(4, locContador))
                        glbSQL = "DELETE FROM MovimentoAtoLegal"
                        If InStr(CStr(LocMovimento(1, locContador)), "-") Then
                            ' The registration is derived again from the grid cell using the same
                            ' dash rule before it goes into the legal-act delete.
                            LoccdMatricula = Mid(CStr(LocMovimento(1, locContador)), _
                                                      1, _
                                                      VB6.Len6(LocMovimento(1, locContador)) - 2) & _
                                              Mid(CStr(LocMovimento(1, locContador)), _
                                                 VB6.Len6(LocMovimento(1, locContador)), _
                                                 1)
                        Else
                            LoccdMatricula = LocMovimento(1, locContador)
                        End If
                        glbSQL += " WHERE cdMatricula = " & LoccdMatricula
                        glbSQL &= " AND sqContrato = " & LocMovimento(2, locContador)
                        ' The legal-act link is matched on validity start (field 8), while the
                        ' MovimentoFixo delete above used movement start (field 7).
                        glbSQL += " AND dtInicioValidade =#" & VB6.Format6(LocMovimento(8, locContador), "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL &= " AND sqMovimento = " & LocMovimento(4, locContador)
                        glbSQL &= " and cdTipoMovimentoAto = 6"
                        If Not supCreateRecordset(glbSQL, _
                                                    CInt(0), _
                                                    glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, _
                                                    TipoRecordset.RSSQL, _
                                                    glbPlataforma) Then
                            locRsOcorrInclusao.Close()
                            GoTo Erro
                        End If
                        ' This path picks the salary-history branch from the pay item typed in
                        ' mskcdVerba, not from field 4 of the row.
                        If mskcdVerba.Text = "1003" Then
                            locSQL = "Select * from Funcionario"
                            locSQL &= " where cdMatricula =" & LoccdMatricula
                            locSQL &= " and sqContrato =" & LocMovimento(2, locContador)

                            If Not supCreateRecordset(locSQL, _
                                                    CInt(0), _
                                                    glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, _
                                                    TipoRecordset.RSSELECT, _
                                                    glbPlataforma, locRsConsulta) Then GoTo Erro

                            ' Same regeneration as the registration path, with the first-of-month
                            ' date taken from field 7.
                            If Not GeraHistoricoSalarial(LoccdMatricula, _
                                                                LocMovimento(2, locContador), "01/" & VB6.Format6(LocMovimento(7, locContador), "mm/yyyy", 0, 0), _
                                                                locRsConsulta("cdCargo").Value, _
                                                                locRsConsulta("nrNivelCargo").Value, _
                                                                locRsConsulta("cdFuncaoCargo").Value, _
                                                                locMotivo, _
                                                                0, _
                                                                locRsConsulta("nrSequenciaFaixa").Value, _
                                                                locRsConsulta("cdGrupoFaixaSalarial").Value, _
                                                                locRsConsulta("cdEstruturaSalarial").Value, _
                                                                "", "", _
                                                                False, locRsConsulta("tpPagamento").Value, _
                                                                0, 6, False, 0, False) Then GoTo Erro
                            locRsConsulta.Close()

                        ElseIf mskcdVerba.Text = "1280" Then

                            ' The function record is located by checking that field 7 falls
                            ' between dtInicio and dtFim.
                            locSQL = "Select * from MovimentoFuncao"
                            locSQL &= " where cdMatricula =" & LoccdMatricula
                            locSQL &= " and sqContrato =" & LocMovimento(2, locContador)
                            locSQL &= " and #" & VB6.Format6(LocMovimento(7, locContador), "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim"

                            If Not supCreateRecordset(locSQL, _
                                                   CInt(0), _
                                                   glbDataBaseEmpresa, _
                                                   glbDatabaseEmpresaODBC, _
                                                   TipoRecordset.RSSELECT, _
                                                   glbPlataforma, locRsConsulta) Then GoTo Erro

                            If locRsConsulta.EOF = False Then
                                If Not GeraHistoricoSalarial(LoccdMatricula, _
                                                                    LocMovimento(2, locContador), "01/" & VB6.Format6(LocMovimento(7, locContador), "mm/yyyy", 0, 0), _
                                                                    locRsConsulta("cdFuncao").Value, _
                                                                    locRsConsulta("nrNivelCargo").Value, _
                                                                    locRsConsulta("cdFuncaoCargo").Value, _
                                                                    locMotivo, _
                                                                    0, _
                                                                    locRsConsulta("nrSequenciaFaixa").Value, _
                                                                    locRsConsulta("cdGrupoFaixaSalarial").Value, _
                                                                    locRsConsulta("cdEstruturaSalarial").Value, _
                                                                    "", "", _
                                                                    True, locRsConsulta("tpPagamentoFuncao").Value, _
                                                                    0, 6, True, 0, False) Then GoTo Erro
                            End If
                            locRsConsulta.Close()
                        End If
                        ' The audit text is built from grid fields, so the registration is logged
                        ' as displayed, dash included.
                        locDescricaoLog = "EXC MOVIMENTO FIXO - Matrícula:" & LocMovimento(1, locContador)
                        locDescricaoLog &= " ;Contrato:" & LocMovimento(2, locContador)
                        locDescricaoLog &= " ;Verba:" & LocMovimento(4, locContador) & " - " & LocMovimento(5, locContador)
                        locDescricaoLog &= " ;Valor:" & LocMovimento(6, locContador)
                        locDescricaoLog &= " ;Data Início:" & LocMovimento(8, locContador)
                        locDescricaoLog &= " ;Data Fim:" & LocMovimento(9, locContador)
                        locDescricaoLog &= " ;Ocorrências:" & LocMovimento(10, locContador)
                        locDescricaoLog &= " ;Ocorrido:" & LocMovimento(11, locContador)
                        locDescricaoLog &= " ;Suspenso:" & LocMovimento(12, locContador)
                        supLogAtualizacao(sbbButtonBar.Menu, locDescricaoLog)
                        ' Here the sequence argument is the grid row index, and Val turns the pay
                        ' item text into a number.
                        GravaLogCadastroAtualizacao(7, "EXC", CStr(locContador), LoccdMatricula & " " & mskSqContrato.Text, "", "cdVerba = " & Val(LocMovimento(4, locContador)), "")
                    End If
                Next

            End If
            ' The history object is released before the commit.
            glfHistorico = Nothing
            ' Commits once, after all entries have been processed. Only then does the eSocial
            ' queue receive locIncluidos.
            Call supCommitTrans()
            eSocial_EnviaFilaInclusaoVerbaValorFixo(locIncluidos)
            VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
' Sair clears the form after a successful deletion and also after an error that supVerificaErro
' classifies as 2.
Sair:     supLimpaForm(MyBase.Form)
        End If
        Exit Sub

' Releases the history object and restores the cursor before classifying the error.
Erro:
        glfHistorico = Nothing
        VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Result 1 re-executes the failing statement through Resume. Result 2 falls through to
        ' GoTo Sair and clears the form. Any other value leaves without clearing it.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2

            Case Else
                Exit Sub
        End Select
        GoTo Sair

    End Sub

End Class
