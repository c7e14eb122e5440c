' Transfers employees to a destination company database, either from an explicit list of
' registration and contract pairs or as every employee of selected branches and locations. For
' each employee it reads the Funcionario row, resolves the destination branch and location
' (falling back to the origin when zero), runs Consistencia, and only when no occurrence was
' raised calls GravaTabelas to write the destination records. The shared error and cancel flags
' then decide between ExcluiDestino plus supRollback or recording the employee with
' CarregaTransferidos. Both routines poll for key presses to offer cancellation, and both end by
' printing occurrences, warnings, statistics and totals in that order. State passes between the
' routines through class-level glf and glb fields rather than parameters.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrTransferenciaEmpresa
    Inherits SUControlador

    '/*------------------------------------------------------------------------------------------------------------------------
    '            VARIAVEIS GLOBAIS PARA O RELATORIO DE Transfencia de Empresa
    '--------------------------------------------------------------------------------------------------------------------------*/

    'Constantes: Mascaras e Pesos

    Private glfNroInscricaoTalraTor As String


    ''' <summary>
    ''' Processes the entries of glfMatricula one by one: campo1 and campo2 are the origin
    ''' registration and contract, campo5 and campo6 the destination ones, campo7 and campo9 the
    ''' destination branch and location, and campo11 the person's name. The loop stops early on a
    ''' confirmed cancel, glbRelatorioCancelado or glfAbandona, and the reports are printed
    ''' afterwards in every case except a failed query or the chkVolta path, which return directly.
    ''' </summary>
    Private Sub TransfereEspecifico()

        Dim sql As String
        Dim rs1 As DAORecordset
        Dim rs3 As DAORecordset

        Dim rsHistCargoDest As DAORecordset

        Dim tmpDataBaseEmpresa As DAODatabase
        Dim tmpDatabaseEmpresaODBC As DAODatabase

        ' Counts the entries the main loop will actually process, using the same filter (not blank
        ' and not "0"), so the progress text reads as "n of total".
        glfTotal4 = 0
        ' The array is read from index 1, so any element 0 is never processed.
        For cont = 1 To VB6ArrayMethods.UBound6(glfMatricula, 1)
            If Trim(glfMatricula(cont).campo1) <> "" Then
                If glfMatricula(cont).campo1 <> "0" Then
                    glfTotal4 += 1
                End If
            End If
        Next

        For cont = 1 To VB6ArrayMethods.UBound6(glfMatricula, 1)
            If Trim(glfMatricula(cont).campo1) <> "" Then
                If glfMatricula(cont).campo1 <> "0" Then

                    ' Yields to the message loop so the panels repaint and a click on the cancel
                    ' button can be handled between employees.
                    VB6Methods.DoEvents6()

                    If supAmbienteDesktop() Then
                        ' The range &H100 to &H108 covers the Win32 keyboard messages; with flag 0
                        ' the message is only inspected, not removed, so any pending key press in
                        ' this window is treated as a cancel request.
                        If PeekMessage(glfMsg0, Me.Form.hWnd, &H100, &H108, 0) > 0 Then
                            glfCancela = True
                        End If
                    End If

                    If glfCancela Then
                        ' Yes hides and disables the cancel button and leaves the loop, after
                        ' which the reports are still printed; No clears the flag and processing
                        ' continues with this employee.
                        If supFMsgBox("Confirma o Cancelamento?",
                                      vbQuestion +
                                      vbYesNo, 0) = vbYes Then
                            cmdCancela.Visible = False
                            cmdCancela.Enabled = False
                            Exit For
                        Else
                            glfCancela = False
                        End If
                    End If

                    VB6Methods.DoEvents6()

                    ' Set outside this routine; leaving here skips the current employee without
                    ' undoing earlier transfers.
                    If glbRelatorioCancelado Then
                        Exit For
                    End If

                    ' The hyphen is stripped, so "1234-5" becomes "12345" for the queries that
                    ' follow.
                    glfCdMatricula = glfMatricula(cont).campo1.Replace("-", "")
                    glfSqContrato = glfMatricula(cont).campo2

                    ' The destination registration must be numeric after removing the hyphen: CInt
                    ' raises an exception on empty or non-numeric text, whereas Val on the next
                    ' line just yields 0.
                    glfCdMatriculaDestino = CInt(glfMatricula(cont).campo5.Replace("-", ""))

                    glfSqContratoDestino = Val(glfMatricula(cont).campo6)
                    glfNmPessoa = glfMatricula(cont).campo11
                    glfProcesso += 1
                    pnlaviso1.Caption = String.Format("Processando {0} de {1} (Mat:{2} Con:{3})",
                                                      glfProcesso, glfTotal4, glfMatricula(cont).campo1, glfSqContrato)
                    pnlaviso1.Refresh()
                    pnlAviso.Caption = "Inicializando..."

                    pnlAviso.Refresh()

                    ' Val turns the stored text into a number, so a non-numeric value simply
                    ' searches for registration 0 and the SQL stays numeric.
                    sql = "SELECT TOP 1 *" & vbNewLine &
                          "FROM Funcionario" & vbNewLine &
                          "WHERE CdMatricula = " & Val(glfCdMatricula) & vbNewLine &
                          "	AND SqContrato = " & Val(glfSqContrato)
                    ' A failure to open the recordset restores the mouse pointer and leaves the
                    ' routine at once, without any of the final reports.
                    If Not supCreateRecordset(sql, _
                                              0, _
                                              glbDataBaseEmpresa, _
                                              glbDatabaseEmpresaODBC, _
                                              SULibrary.TipoRecordset.dbOpenDynaset, _
                                              glbPlataforma, _
                                              rs1) Then

                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        Exit Sub
                    Else
                        ' An unknown employee is logged as an occurrence under the origin
                        ' registration and contract and nothing else is done for this entry.
                        If rs1.EOF Then
                            '/*------------------------------------------------------------------------------------------------------------------------
                            'MENSAGEM DE OCORRENCIA: NAO CADASTRADO
                            '--------------------------------------------------------------------------------------------------------------------------*/
                            glfMsg = "Funcionário não cadastrado"
                            CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                        Else
                            ' Destination branch and location come from campo7 and campo9; a blank
                            ' or zero value makes Val return 0, and the checks below then fall
                            ' back to the origin, for example campo7 "" keeps the employee in the
                            ' same branch.
                            glfCdFilialOrigem = rs1("cdFilial").Value
                            glfCdFilialDestino = Val(glfMatricula(cont).campo7)
                            glfCdLocalDestino = Val(glfMatricula(cont).campo9)

                            If glfCdFilialDestino = 0 Then
                                glfCdFilialDestino = glfCdFilialOrigem
                            End If
                            If glfCdLocalDestino = 0 Then
                                glfCdLocalDestino = glfCdLocalOrigem
                            End If


                            ' Consistencia validates the employee against the chosen destination;
                            ' its verdict is read from glfIdTeveOcorrencia immediately after, so
                            ' that flag must be set by it on every call.
                            Consistencia(rs1)

                            If Not glfIdTeveOcorrencia Then
                                'registro consistido sem erro.

                                glfCdFilial = glfCdFilialDestino
                                ' Copying the destination values into the shared branch and
                                ' location fields before GravaTabelas means the writing routines
                                ' see the destination, not the origin.
                                glfCdLocal = glfCdLocalDestino

                                ' Joins Funcionario to Lotacao by location and to Pessoa by
                                ' person; DISTINCT keeps one row per employee even when the join
                                ' repeats it. This recordset goes to GravaTabelas as its second
                                ' argument and rs1 as its third.
                                sql = "SELECT DISTINCT " & vbNewLine &
                                      "	Funcionario.CdMatricula" & vbNewLine &
                                      "	,Funcionario.SqContrato" & vbNewLine &
                                      "	,Funcionario.CdLocal" & vbNewLine &
                                      "	,Funcionario.CdFilial" & vbNewLine &
                                      "	,Lotacao.CdLotacao" & vbNewLine &
                                      "	,Pessoa.nmPessoa" & vbNewLine &
                                      "	,Pessoa.cdPessoa" & vbNewLine &
                                      "	,Pessoa.cdClone" & vbNewLine &
                                      "	,Pessoa.nmPai" & vbNewLine &
                                      "	,Pessoa.nmMae" & vbNewLine &
                                      "	,Pessoa.dtNascimento" & vbNewLine &
                                      "FROM Funcionario, Lotacao, Pessoa" & vbNewLine &
                                      "WHERE Lotacao.cdLocal = Funcionario.cdLocal" & vbNewLine &
                                      "	AND Pessoa.cdPessoa = Funcionario.cdPessoa" & vbNewLine &
                                      "	AND CdMatricula = " & Val(glfCdMatricula) & vbNewLine &
                                      "	AND SqContrato = " & Val(glfSqContrato)

                                If Not supCreateRecordset(sql,
                                                          0,
                                                          glbDataBaseEmpresa,
                                                          glbDatabaseEmpresaODBC,
                                                          SULibrary.TipoRecordset.dbOpenDynaset,
                                                          glbPlataforma,
                                                          rs3) Then
                                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                    Exit Sub
                                End If

                                ' Both fields are reset before GravaTabelas and read after it, so
                                ' a value left over from the previous employee cannot trigger the
                                ' cargo history rebuild below.
                                glfAlterouCargoFaixa = False
                                glfCdMotivoEvolucaoOrigem = ""
                                GravaTabelas(glfCdMatriculaDestino, rs3, rs1)

                                ' Only under the OptLegal option and only when the write step
                                ' reported a change of cargo or salary range, the destination's
                                ' cargo history at glbDtRef is created or updated and a salary
                                ' history is generated.
                                If OptLegal.Value And glfAlterouCargoFaixa Then
                                    ' Reads the newly written employee in the destination database
                                    ' by glfMatriculaNova, not by the requested destination
                                    ' number, because that is the number actually used there.
                                    sql = "SELECT *" & vbNewLine &
                                          "FROM Funcionario" & vbNewLine &
                                          "WHERE cdMatricula = " & glfMatriculaNova & vbNewLine &
                                          "	AND SqContrato = " & glfSqContratoDestino

                                    If Not supCreateRecordset(sql, _
                                                              0, _
                                                              glfDatabaseEmpresaDestino, _
                                                              glfDataBaseEmpresaDestinoODBC, _
                                                              SULibrary.TipoRecordset.dbOpenDynaset, _
                                                              glbPlataforma, _
                                                              rsHistCargoDest) Then
                                        ' From here on a failure rolls back the pending
                                        ' transaction as well as leaving the routine, since
                                        ' destination rows may already have been written.
                                        supRollback()
                                        Exit Sub
                                    End If

                                    If Not rsHistCargoDest.EOF Then

                                        ' Looks for a cargo history row at the reference date;
                                        ' this call passes no recordset variable, so its result is
                                        ' read through glbSnapShot just below.
                                        sql = "SELECT *" & vbNewLine &
                                              "FROM HistoricoCargo" & vbNewLine &
                                              "WHERE cdMatricula = " & glfMatriculaNova & vbNewLine &
                                              "	AND SqContrato = " & glfSqContratoDestino & vbNewLine &
                                              "	AND dtHistorico = '" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "'"

                                        If Not supCreateRecordset(sql, _
                                                                  0, _
                                                                  glfDatabaseEmpresaDestino, _
                                                                  glfDataBaseEmpresaDestinoODBC, _
                                                                  SULibrary.TipoRecordset.dbOpenDynaset, _
                                                                  glbPlataforma) Then
                                            supRollback()
                                            Exit Sub
                                        End If

                                        ' No row at the reference date leads to an INSERT; an
                                        ' existing row is updated in place instead.
                                        If glbSnapShot.EOF Then

                                            sql = "INSERT INTO HistoricoCargo ("
                                            sql = sql & "cdMatricula, "
                                            sql = sql & "sqContrato, "
                                            sql = sql & "dtHistorico, "
                                            sql = sql & "dtValidade, "
                                            sql = sql & "cdMotivo, "
                                            sql = sql & "cdCargo, "
                                            sql = sql & "nrNivelCargo,"
                                            sql = sql & "cdFuncaoCargo, "
                                            sql = sql & "cdTipoDocumentoLegal, "
                                            sql = sql & "dtAnoDocumentoLegal, "
                                            sql = sql & "nrDocumentoLegal, "
                                            sql = sql & "sqVaga,"
                                            sql = sql & "cdAgenteNocivo)"

                                            sql = sql & " VALUES ("
                                            sql = sql & glfMatriculaNova
                                            sql = sql & ", " & glfSqContratoDestino
                                            ' Both dtHistorico and dtValidade are set to glbDtRef,
                                            ' written as month/day/year between # delimiters.
                                            sql = sql & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                            sql = sql & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                            ' The first two characters of the motive code become
                                            ' cdMotivo; for a code "0512" that is 5, and an empty
                                            ' code gives Val("") = 0.
                                            sql = sql & ", " & Val(Mid(glfCdMotivoEvolucaoOrigem, 1, 2))

                                            sql = sql & ", " & rsHistCargoDest("cdCargo").Value
                                            sql = sql & ", " & rsHistCargoDest("nrNivelCargo").Value
                                            ' cdFuncaoCargo is the only text value here: TrataNulo
                                            ' covers a null column and supDuplicaAspas doubles any
                                            ' embedded quote so the literal stays intact.
                                            sql = sql & ", """ & supDuplicaAspas(TrataNulo((rsHistCargoDest("cdFuncaoCargo").Value), "S")) & """"
                                            ' The legal document type, year, number and vacancy
                                            ' sequence are written as zero, the document number as
                                            ' the text "0".
                                            sql = sql & ", 0"

                                            sql = sql & ", 0"
                                            sql = sql & ", """ & supDuplicaAspas("0") & """"
                                            sql = sql & ", 0"

                                            sql = sql & ", " & rsHistCargoDest("cdAgenteNocivo").Value

                                            sql = sql & ")"

                                        Else
                                            ' The update copies cargo, function and level from the
                                            ' destination employee but takes cdMotivo from its
                                            ' cdAdmissao column, not from the motive code the
                                            ' INSERT uses.
                                            sql = "Update HistoricoCargo set cdCargo =" & rsHistCargoDest("cdCargo").Value
                                            sql = sql & ",cdFuncaoCargo ='" & rsHistCargoDest("cdFuncaoCargo").Value & "'"
                                            sql = sql & ",nrNivelCargo =" & rsHistCargoDest("nrNivelCargo").Value
                                            sql = sql & ",cdMotivo =" & rsHistCargoDest("cdAdmissao").Value
                                            sql = sql & " Where cdMatricula = " & glfMatriculaNova
                                            sql = sql & " AND SqContrato = " & glfSqContratoDestino
                                            sql = sql & " AND dtHistorico =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                        End If

                                        ' The INSERT or UPDATE text is executed through the same
                                        ' recordset helper, here with the snapshot type.
                                        If Not supCreateRecordset(sql, _
                                                                  0, _
                                                                  glfDatabaseEmpresaDestino, _
                                                                  glfDataBaseEmpresaDestinoODBC, _
                                                                  SULibrary.TipoRecordset.dbOpenSnapshot, _
                                                                  glbPlataforma) Then
                                            supRollback()
                                            Exit Sub

                                        End If

                                        ' The shared company connection is pointed at the
                                        ' destination while GeraHistoricoSalarial runs, so the
                                        ' salary history is generated there; both the failure and
                                        ' success paths restore the originals, and any new exit
                                        ' between these lines must do the same.
                                        tmpDataBaseEmpresa = glbDataBaseEmpresa
                                        tmpDatabaseEmpresaODBC = glbDatabaseEmpresaODBC
                                        glbDataBaseEmpresa = glfDatabaseEmpresaDestino
                                        glbDatabaseEmpresaODBC = glfDataBaseEmpresaDestinoODBC
                                        If Not GeraHistoricoSalarial(rsHistCargoDest("cdMatricula").Value, _
                                                                     rsHistCargoDest("sqContrato").Value, _
                                                                     glbDtRef, _
                                                                     rsHistCargoDest("cdCargo").Value, _
                                                                     rsHistCargoDest("nrNivelCargo").Value, _
                                                                     rsHistCargoDest("cdFuncaoCargo").Value, _
                                                                     Val(Mid(glfCdMotivoEvolucaoOrigem, 3, 2)), _
                                                                     0, _
                                                                     rsHistCargoDest("nrSequenciaFaixa").Value, _
                                                                     rsHistCargoDest("cdGrupoFaixaSalarial").Value, _
                                                                     rsHistCargoDest("cdEstruturaSalarial").Value, _
                                                                     glbDtRef, _
                                                                     "", _
                                                                     0, _
                                                                     rsHistCargoDest("tpPagamento").Value, _
                                                                     0,
                                                                     0,
                                                                     False,
                                                                     0,
                                                                     False) Then
                                            supRollback()
                                            glbDataBaseEmpresa = tmpDataBaseEmpresa
                                            glbDatabaseEmpresaODBC = tmpDatabaseEmpresaODBC
                                            Exit Sub

                                        End If
                                        glbDataBaseEmpresa = tmpDataBaseEmpresa
                                        glbDatabaseEmpresaODBC = tmpDatabaseEmpresaODBC

                                    End If

                                    ' Closed only when the cargo history branch opened it.
                                    rsHistCargoDest.Close()

                                End If

                                ' Any error or cancel flag undoes this employee: the destination
                                ' rows are removed and the transaction rolled back, so the
                                ' employee is not listed as transferred.
                                If glfErroDuranteProcessoMatricula Or glbRelatorioCancelado Or glfAbandona Or glfCancela Then
                                    ExcluiDestino(glfMatriculaNova, glfSqContratoDestino, glfCdPessoaDestino)
                                    supRollback()
                                Else

                                    ' When chkVolta is checked, even a successful transfer is
                                    ' removed and rolled back, and the routine ends here, so later
                                    ' entries are not processed and the reports are not printed.
                                    If chkVolta.Checked = True Then

                                        ExcluiDestino(glfMatriculaNova, glfSqContratoDestino, glfCdPessoaDestino)
                                        supRollback()

                                        Exit Sub
                                    End If
                                    ' Records the origin and destination identifiers so the final
                                    ' reports can list this employee as transferred.
                                    CarregaTransferidos(glfCdMatricula, _
                                                        glfSqContrato, _
                                                        glfMatriculaNova, _
                                                        glfSqContratoDestino, _
                                                        glfCdFilialOrigem, _
                                                        glfCdLocalOrigem, _
                                                        glfCdFilialDestino, _
                                                        glfCdLocalDestino)

                                End If

                            End If

                        End If
                    End If
                End If

            End If

            ' Checked after every entry, including skipped ones, so a cancel raised during the
            ' write step stops the list.
            If glbRelatorioCancelado Then Exit For

            If glfAbandona Then Exit For

        Next

        ' Reports run after the loop in a fixed order, whether it finished or was left early.
        ImprimeOcorrencia()

        ImprimeAdvertencia()

        ImprimeEstatistica()

        ImprimeTotal()

    End Sub

    ''' <summary>
    ''' Processes each row of glfFilial: campo1 is the origin branch, campo3 an optional origin
    ''' location, campo5 and campo7 the destination branch and location. Every employee found for
    ''' the row is transferred keeping its contract number, and either its own registration number
    ''' with a recomputed check digit or a number derived from glfCdMatriculaInicial.
    ''' </summary>
    Private Sub TransfereFilial()

        Dim sql As String
        Dim rs1 As DAORecordset
        Dim rs2 As DAORecordset

        ' Starts the destination number at the configured initial registration; when that is
        ' greater than zero, ApuraNovaMatricula is called after each successful transfer.
        glfCdMatriculaDestino = glfCdMatriculaInicial

        For x = 1 To VB6ArrayMethods.UBound6(glfFilial, 1)

            ' Rows with a blank or zero origin branch are skipped entirely.
            If Trim(glfFilial(x).campo1) <> "" And Val(glfFilial(x).campo1) > 0 Then

                sql = "SELECT DISTINCT Funcionario.CdFilial, Funcionario.cdLocal, CdMatricula, SqContrato, Pessoa.nmPessoa, Pessoa.cdPessoa, Pessoa.cdClone, "
                sql = sql & " Pessoa.nmPai, Pessoa.nmMae, Pessoa.dtNascimento "
                sql = sql & " FROM Funcionario, Pessoa "
                sql = sql & " WHERE (Funcionario.CdFilial = " & Val(glfFilial(x).campo1)
                ' A zero origin location selects the whole branch; otherwise only that location,
                ' for example branch 3 with location 0 takes every employee of branch 3.
                If Val(glfFilial(x).campo3) = 0 Then
                    sql = sql & ") "
                Else
                    sql = sql & " and Funcionario.cdLocal = " & Val(glfFilial(x).campo3) & ") "
                End If

                sql = sql & " AND  (Pessoa.cdPessoa = Funcionario.cdPessoa)"

                ' When the active-only box is set, employees with a termination date are left out.
                If suchkAtivos.Value = 1 Then
                    sql = sql & " and dtRescisao is null "
                End If

                ' Ordering by registration and contract gives a stable processing order within
                ' each branch.
                sql = sql & " order by CdMatricula, SqContrato "

                If Not supCreateRecordset(sql, _
                                          0, _
                                          glbDataBaseEmpresa, _
                                          glbDatabaseEmpresaODBC, _
                                          SULibrary.TipoRecordset.dbOpenDynaset, _
                                          glbPlataforma, _
                                          rs1) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not rs1.EOF Then

                    ' The total is per branch; the progress text below reads rs1.RecordCount
                    ' directly.
                    glfTotal4 = rs1.RecordCount

                    While Not rs1.EOF

                        VB6Methods.DoEvents6()

                        If supAmbienteDesktop() Then
                            If PeekMessage(glfMsg0, Me.Form.hWnd, &H100, &H108, 0) > 0 Then
                                glfCancela = True
                            End If
                        End If

                        ' Same confirmation as in TransfereEspecifico, but confirming leaves only
                        ' this branch's employee loop; the branch loop stops afterwards only if
                        ' glbRelatorioCancelado or glfAbandona is set.
                        If glfCancela Then
                            If supFMsgBox("M0001 - Confirma o Cancelamento?",
                                          vbQuestion +
                                          vbYesNo, 0) = vbYes Then

                                cmdCancela.Visible = False
                                cmdCancela.Enabled = False
                                Exit While
                            Else
                                glfCancela = False
                            End If
                        End If

                        VB6Methods.DoEvents6()

                        ' An external cancel also sets glfCancela and hides the button before
                        ' leaving the employee loop; the branch loop then stops on the same flag.
                        If glbRelatorioCancelado Then
                            glfCancela = True
                            cmdCancela.Visible = False
                            cmdCancela.Enabled = False
                            Exit While
                        End If

                        glfCdMatricula = rs1("cdMatricula").Value
                        glfSqContrato = rs1("sqContrato").Value

                        glfProcesso += 1
                        pnlaviso1.Caption = String.Format("Processando {0} de {1} Filial:{2} (Mat:{3}  Con:{4})",
                                                          glfProcesso, rs1.RecordCount, glfFilial(x).campo1,
                                                          glfCdMatricula, glfSqContrato)
                        pnlaviso1.Refresh()
                        pnlAviso.Caption = "Inicializando..."

                        pnlAviso.Refresh()

                        ' The registration and contract come from the recordset as numbers, so no
                        ' Val conversion is needed in this query.
                        sql = "SELECT * FROM Funcionario WHERE CdMatricula = " & glfCdMatricula & " AND SqContrato = " & glfSqContrato

                        If Not supCreateRecordset(sql, _
                                                  0, _
                                                  glbDataBaseEmpresa, _
                                                  glbDatabaseEmpresaODBC, _
                                                  SULibrary.TipoRecordset.dbOpenDynaset, _
                                                  glbPlataforma, _
                                                  rs2) Then
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        End If

                        glfCdFilialOrigem = rs2("cdFilial").Value
                        glfCdLocalOrigem = rs2("cdlocal").Value
                        ' Destination branch from campo5 and location from campo7; zero in either
                        ' falls back to the origin value read from the employee.
                        glfCdFilialDestino = Val(glfFilial(x).campo5)

                        If Val(glfFilial(x).campo7) = 0 Then
                            glfCdLocalDestino = glfCdLocalOrigem
                        Else
                            glfCdLocalDestino = Val(glfFilial(x).campo7)
                        End If

                        If glfCdFilialDestino = 0 Then
                            glfCdFilialDestino = glfCdFilialOrigem
                        End If
                        If glfCdLocalDestino = 0 Then
                            glfCdLocalDestino = glfCdLocalOrigem
                        End If

                        Consistencia(rs2)

                        If Not glfIdTeveOcorrencia Then
                            'registro consistido sem erro.

                            glfCdFilial = glfCdFilialDestino
                            glfCdLocal = glfCdLocalDestino

                            ' With no initial number the employee keeps its own registration with
                            ' a recomputed check digit: the last character is dropped and the new
                            ' digit appended, for example 12345 with a computed digit 7 becomes
                            ' 12347.
                            If glfCdMatriculaInicial = 0 Then
                                glfCdMatriculaDestino = rs2("cdMatricula").Value
                                glbCdMatricula = VB6Methods.Str6(glfCdMatriculaDestino)
                                ' Which check digit routine runs depends on the registration
                                ' number field and then on glfInModuloCalculoDigito (10 or
                                ' otherwise 11), with glfPesos and glfInDVResto as its settings.
                                If glfNroInscricaoTalraTor = "76002641000147" Then

                                    glfDigito = supCalculaDigitoModulo11(VB.Right(glbCdMatricula, 5), False)

                                ElseIf glfInModuloCalculoDigito = 10 Then
                                    glfDigito = CalculaDigitoModulo10(Left(glbCdMatricula, VB6Methods.Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                                Else
                                    glfDigito = CalculaDigitoModulo11(Left((glbCdMatricula), VB6Methods.Len6(glbCdMatricula) - 1), glfPesos, glfInDVResto, 0)
                                End If

                                glfCdMatriculaDestino = Val(Left(glbCdMatricula, VB6Methods.Len6(glbCdMatricula) - 1)) & glfDigito

                            End If


                            ' The destination contract is always the origin contract number.
                            glfSqContratoDestino = rs2("sqContrato").Value

                            ' An existing employee with the same registration and contract in the
                            ' destination is logged as an occurrence and nothing is written for
                            ' it.
                            If ProcuraFuncionarioDestino(glfCdMatriculaDestino, glfSqContratoDestino) = True Then

                                glfMsg = "Matrícula já cadastrada na empresa destino."

                                CarregaOcorrencia(glfCdMatricula, glfSqContrato)

                            Else

                                ' Argument order mirrors TransfereEspecifico: the joined query
                                ' recordset second and the full Funcionario row third.
                                GravaTabelas(glfCdMatriculaDestino, rs1, rs2)

                                If glfErroDuranteProcessoMatricula Or glbRelatorioCancelado Or glfAbandona Or glfCancela Then
                                    ExcluiDestino(glfMatriculaNova, glfSqContratoDestino, glfCdPessoaDestino)
                                    supRollback()
                                Else
                                    ' Only after a successful transfer and only when a starting
                                    ' registration number was configured.
                                    If glfCdMatriculaInicial > 0 Then
                                        ApuraNovaMatricula()
                                    End If
                                    CarregaTransferidos(glfCdMatricula, _
                                                        glfSqContrato, _
                                                        glfMatriculaNova, _
                                                        glfSqContratoDestino, _
                                                        glfCdFilialOrigem, _
                                                        glfCdLocalOrigem, _
                                                        glfCdFilialDestino, _
                                                        glfCdLocalDestino)
                                End If

                            End If

                        End If

                        ' Checked after every employee, whether or not it was transferred.
                        If glbRelatorioCancelado Then Exit While

                        If glfAbandona Then Exit While

                        ' The detail recordset is reopened for each employee, so it is closed
                        ' before moving on.
                        rs2.Close()

                        rs1.MoveNext()
                    End While
                End If
                ' The branch recordset is closed also when the query returned no employees.
                rs1.Close()
            End If

            ' Stops the branch loop after the current branch when the report was cancelled or
            ' processing abandoned.
            If glbRelatorioCancelado Then
                Exit For
            End If

            If glfAbandona Then
                Exit For
            End If

        Next

        ' Reports run after all branches, in the same order as in TransfereEspecifico.
        ImprimeOcorrencia()

        ImprimeAdvertencia()

        ImprimeEstatistica()

        ImprimeTotal()

    End Sub

End Class
