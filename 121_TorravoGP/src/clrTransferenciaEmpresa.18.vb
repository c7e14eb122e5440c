' Moves one employee's matrícula and contract into a destination company database, doing every
' write inside one transaction. For Histórico Cargo, Salarial, Sindicato, Vínculo, Movimento Fixo
' and Movimento Função, the origin rows are copied into a scratch table in the work database.
' There they are renumbered to the new matrícula and destination contract, and their codes are
' translated to the destination's equivalents. They are then inserted into the destination after
' its existing rows for that key are deleted. The remaining tables go through TransfereTabela,
' after which history dates are realigned to the reference date, and lotação history, Funcionario
' origin/destination fields and a closing history service call are written. Progress is shared
' through glf* fields: glfNrProcedimento names the current step, glfIdTeveOcorrencia stops a
' section's writes once a code can't be mapped, and glfAbandona marks an aborted run; nothing is
' committed unless OptAtualizar is set.
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUMENUS
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUWindows
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN


Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs the whole transfer for PMatricula, the matrícula the employee receives in the
    ''' destination. snpFuncionarioFilial and snpFuncionario are only handed on to
    ''' GravaTabelasParte1, apart from the origin cdPessoa read from snpFuncionario. Every failure
    ''' path ends in proc_Err, which rolls back. The method's outcome is left in glfAbandona and
    ''' glfIdTeveOcorrencia rather than returned.
    ''' </summary>
    Private Sub GravaTabelas(PMatricula As Integer, snpFuncionarioFilial As DAORecordset, snpFuncionario As DAORecordset)
        Dim snpHistoricoCargo As DAORecordset
        Dim sSql As String
        Dim snpWork As DAORecordset
        Dim snpHistoricoCargoNovo As DAORecordset
        Dim I As Short
        ' The shared status flags are cleared first because later branches test them. glfAbandona
        ' stops the run after each preparatory part, and glfErroDuranteProcessoMatricula gates
        ' both the origin exclusion and the closing Funcionario and lotação writes near the end.
        glfIdTeveOcorrencia = False
        glfAbandona = False
        glfErroDuranteProcessoMatricula = False
        ' PMatricula goes through Str6 to text and back through Val, so glfMatriculaNova holds the
        ' new matrícula as a number. Every destination UPDATE, DELETE and lookup below keys on it
        ' together with glfSqContratoDestino.
        glfMatriculaNova = Val(Str6(PMatricula))
        ' Step counter shown in the abort messages below. Each statement group sets its own value
        ' before it runs, so a message such as "( 2003 )" tells which group was active when the
        ' run stopped.
        glfNrProcedimento = 0
        'GPN9999 - Alteração - 05/05/2022
        glfCdPessoaOrigem = snpFuncionario("cdPessoa").Value

        ' The transaction is opened only after the origin cdPessoa has been captured, and it
        ' covers every write that follows. It is committed only near the end, when OptAtualizar is
        ' set; otherwise it is rolled back, both at the end and in proc_Err.
        supBeginTrans()

        ' The two preparatory parts run in this order before any history table is touched. Their
        ' outcome reaches this method through chkVolta, glbRelatorioCancelado and glfAbandona,
        ' which are tested right after.
        GravaTabelasParte1(snpFuncionarioFilial, snpFuncionario)

        GravaTabelasParte1_2(snpHistoricoCargo)

        ' With chkVolta checked, the method returns straight after the preparatory parts, so none
        ' of the history sections below runs.
        If chkVolta.Checked = True Then
            Exit Sub
        End If
        ' A cancelled run jumps to proc_Err, which rolls back everything done since supBeginTrans.
        If glbRelatorioCancelado Then GoTo proc_Err
        If glfAbandona Then
            ' The message includes the current glfNrProcedimento, so the operator can note which
            ' step was reached when the run was abandoned.
            MsgBox6("Processo interrompido anote mensagem( " & glfNrProcedimento & " )  erro = " & Err.Number & " sql=" & sSql) ' GPN0000
            GoTo proc_Err
        End If

        '*****************************************
        GravaTabelasParte2()

        ' GravaTabelasParte2 is followed by the same two checks, so a cancel or abandon seen after
        ' it also ends in a rollback.
        If glbRelatorioCancelado Then GoTo proc_Err

        If glfAbandona Then
            MsgBox6("Processo interrompido anote mensagem ( " & glfNrProcedimento & " ) erro = " & Err.Number & " sql=" & sSql) ' GPNO0000
            GoTo proc_Err

        End If

        glfNrProcedimento = 2000

        ' In Legal mode (OptLegal checked) the empty Then branch skips the Histórico Cargo
        ' section; the same test skips Salarial, Sindicato and Vínculo. Movimento Fixo and
        ' Movimento Função are always processed.
        If OptLegal.Value = True Then
        Else

            ' Every section reuses the single scratch table named by glfNomeWork, so it is dropped
            ' first to free the name for the SELECT ... INTO below. The result of the drop is not
            ' tested, so dropping a table that does not exist does not stop the run.
            sSql = "DROP TABLE " & glfNomeWork

            supCreateRecordset(sSql, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma)

            ' Cleared at the start of each section so that the occurrence tests inside the section
            ' reflect only the codes checked here.
            glfIdTeveOcorrencia = False
            ' Probe query: TOP 1 ordered by DtHistorico DESC fetches only the newest origin row.
            ' It decides whether the section runs at all, and it is also the recordset the
            ' translation loop walks below, so that loop sees only this newest row's cargo.
            sSql = "SELECT TOP 1 *" & vbCrLf
            sSql = sSql & "FROM HistoricoCargo" & vbCrLf
            sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
            sSql = sSql & "AND sqContrato = " & glfSqContrato & vbCrLf
            sSql = sSql & "ORDER BY DtHistorico DESC"

            ' If the probe cannot be opened, the empty Then branch skips the section without
            ' aborting. An empty result is handled the same way: the recordset is closed and
            ' nothing else happens for this table.
            If Not supCreateRecordset(sSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then
            Else

                If snpHistoricoCargo.EOF Then
                    snpHistoricoCargo.Close()
                Else

                    glfNrProcedimento = 2001
                    pnlAviso.Caption = "Histórico Cargo"
                    pnlAviso.Refresh()
                    ' SELECT ... INTO builds the scratch table in the work database
                    ' (NomeDatabaseGPWork.DBO.glfNomeWork) from every origin row for this
                    ' matrícula and contract, not just the newest one. It runs on the origin
                    ' connection because that is where HistoricoCargo lives.
                    sSql = "SELECT HistoricoCargo.*" & vbCrLf
                    sSql = sSql & "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbCrLf
                    sSql = sSql & "FROM HistoricoCargo" & vbCrLf
                    sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
                    sSql = sSql & "AND sqContrato = " & glfSqContrato & vbCrLf
                    sSql = sSql & "ORDER BY DtHistorico DESC"

                    ' Unlike a failed probe, a failed copy aborts the whole transfer through
                    ' proc_Err.
                    If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                        GoTo proc_Err
                    Else

                        glfNrProcedimento = 2002
                        ' Renumbers the scratch copy to the destination key. The WHERE uses the
                        ' probe row's own matrícula and contract. Those equal glfCdMatricula and
                        ' glfSqContrato because of the probe's filter, so every copied row is
                        ' renumbered.
                        sSql = "UPDATE " & glfNomeWork & vbCrLf
                        sSql = sSql & "SET CdMatricula = " & glfMatriculaNova & vbCrLf
                        sSql = sSql & "	,sqContrato = " & glfSqContratoDestino & vbCrLf
                        sSql = sSql & "WHERE CdMatricula = " & snpHistoricoCargo("cdMatricula").Value & vbCrLf
                        sSql = sSql & "	AND SqContrato = " & snpHistoricoCargo("sqContrato").Value

                        If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                            GoTo proc_Err
                        Else

                            ' Translation loop: the row's cargo is mapped to its destination
                            ' equivalent, checked in the destination, and, if it differs,
                            ' rewritten in the scratch table. Rows whose cdCargo is 0 or not
                            ' numeric are left as they are.
                            While snpHistoricoCargo.EOF = False
                                glfNrProcedimento = 2003
                                If Val(snpHistoricoCargo("cdCargo").Value) > 0 Then
                                    ' busca cargoe faixa correspondente no destino
                                    glfNrProcedimento = 2004
                                    ' Only the cargo matters for HistoricoCargo, so level,
                                    ' structure, group and band are passed as zeros. The mapped
                                    ' cargo is then taken with a single supRetiraRetorno call and
                                    ' kept in glfCdVerba, which serves here as the cargo holder.
                                    glbItemSelect = VerificaCargoFaixaCorr(Val(snpHistoricoCargo("cdCargo").Value), 0, 0, 0, 0, 0)
                                    glfCdVerba = Val(supRetiraRetorno())
                                    ' LeituraCargo looks up the mapped code in the destination
                                    ' database, and an empty answer is treated as "not
                                    ' registered". Example: origin cargo 15 maps to a code the
                                    ' destination lacks, and 30 is typed in mskCdCargo; 30 is
                                    ' adopted and only a warning is recorded. With mskCdCargo
                                    ' empty or 0, an occurrence is recorded instead.
                                    glfMsg = LeituraCargo(glfCdVerba, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                                    If glfMsg = "" Then
                                        glfNrProcedimento = 2005
                                        ' verifica se o codigo digitado existe como cargo
                                        If Val(mskCdCargo.Text) > 0 Then
                                            glfCdVerba = Val(mskCdCargo.Text)
                                            glfMsg = "Cargo(Histórico Cargo) não Cadastrado: " & snpHistoricoCargo("cdCargo").Value & " Adotado=" & glfCdVerba
                                            CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                                        Else
                                            glfMsg = "Cargo(Histórico Cargo) não Cadastrado: " & snpHistoricoCargo("cdCargo").Value
                                            CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                        End If


                                    End If

                                    glfNrProcedimento = 2006
                                    ' The scratch table is changed only while no occurrence has
                                    ' been raised in this section.
                                    If Not glfIdTeveOcorrencia Then
                                        glfNrProcedimento = 2007
                                        'Alterar o Cargo se for diferente
                                        '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                        If glfCdVerba <> snpHistoricoCargo("cdCargo").Value And glfCdVerba > 0 Then
                                            ' The UPDATE keys on the old cargo code rather than on
                                            ' one row, so every scratch row holding that code is
                                            ' rewritten at once. For example, mapping 15 to 30
                                            ' turns all rows with cdCargo 15 into 30. The guard
                                            ' above skips the statement when the code is unchanged
                                            ' or the mapping gave 0.
                                            sSql = "UPDATE " & glfNomeWork & vbCrLf
                                            sSql = sSql & "SET cdCargo = " & glfCdVerba & vbCrLf
                                            sSql = sSql & "WHERE cdCargo = " & snpHistoricoCargo("cdCargo").Value
                                            If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err
                                        End If
                                    End If
                                End If


                                snpHistoricoCargo.MoveNext()
                            End While

                            ' When an occurrence was raised, the scratch data for this table is
                            ' dropped: the recordset is closed and nothing is counted or inserted
                            ' into the destination.
                            If glfIdTeveOcorrencia <> 0 Then
                                snpHistoricoCargo.Close()
                            Else

                                snpHistoricoCargo.Close()

                                glfNrProcedimento = 2008
                                ' Reads the translated scratch table back, so the summary count
                                ' and the inserts both use the mapped codes and the new key.
                                sSql = "SELECT * FROM " & glfNomeWork
                                If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then GoTo proc_Err

                                If Not (snpHistoricoCargo.EOF) Then
                                    ' The count becomes a summary line for the employee, for
                                    ' example "Registros na tabela Histórico Cargo: 4".
                                    glfMsg = "Registros na tabela Histórico Cargo: " & snpHistoricoCargo.RecordCount
                                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                                End If

                                glfNrProcedimento = 2009
                                ' The destination is written only when OptAtualizar is set;
                                ' otherwise the section ends after the summary. The destination's
                                ' rows for the new key are deleted first, so a repeated run
                                ' replaces them instead of adding duplicates.
                                If OptAtualizar.Value = True Then
                                    glfNrProcedimento = 2010
                                    sSql = "DELETE" & vbCrLf
                                    sSql = sSql & "FROM HistoricoCargo" & vbCrLf
                                    sSql = sSql & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf
                                    sSql = sSql & "	AND sqContrato = " & glfSqContratoDestino
                                    If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err

                                    While snpHistoricoCargo.EOF = False
                                        ' MontaInsert builds an INSERT into HistoricoCargo from
                                        ' the current scratch row. Each row is inserted on its
                                        ' own, and the first failing insert aborts the whole
                                        ' transfer.
                                        sSql = MontaInsert(snpHistoricoCargo, "HistoricoCargo")
                                        If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err

                                        snpHistoricoCargo.MoveNext()
                                    End While
                                End If
                                snpHistoricoCargo.Close()
                            End If
                        End If
                    End If
                End If
            End If
        End If

        glfNrProcedimento = 2070

        ' Histórico Salarial follows the same drop, probe, copy, renumber, translate and insert
        ' steps as Histórico Cargo. Here, though, the translation covers the whole salary
        ' position: cargo, level, salary structure, band group and band.
        If OptLegal.Value = True Then
        Else

            sSql = "DROP TABLE " & glfNomeWork

            supCreateRecordset(sSql, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma)

            glfIdTeveOcorrencia = False
            sSql = "SELECT TOP 1 *" & vbCrLf
            sSql = sSql & "FROM HistoricoSalarial" & vbCrLf
            sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
            sSql = sSql & "	AND sqContrato = " & glfSqContrato & vbCrLf
            sSql = sSql & "ORDER BY DtHistorico DESC"

            ' As before, the TOP 1 probe both gates the section and is the single row the
            ' translation loop visits.
            If Not supCreateRecordset(sSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then
            Else

                If snpHistoricoCargo.EOF Then
                    snpHistoricoCargo.Close()
                Else

                    glfNrProcedimento = 2071
                    pnlAviso.Caption = "Histórico Salarial"
                    pnlAviso.Refresh()

                    sSql = "SELECT HistoricoSalarial.*" & vbCrLf
                    sSql = sSql & "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbCrLf
                    sSql = sSql & "FROM HistoricoSalarial" & vbCrLf
                    sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
                    sSql = sSql & "	AND sqContrato = " & glfSqContrato & vbCrLf
                    sSql = sSql & "ORDER BY DtHistorico DESC"


                    If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                        GoTo proc_Err
                    Else

                        glfNrProcedimento = 2072
                        sSql = "UPDATE " & glfNomeWork & vbCrLf
                        sSql = sSql & "SET CdMatricula = " & glfMatriculaNova & vbCrLf
                        sSql = sSql & "	,sqContrato = " & glfSqContratoDestino & vbCrLf
                        sSql = sSql & "WHERE CdMatricula = " & snpHistoricoCargo("cdMatricula").Value & vbCrLf
                        sSql = sSql & "	AND SqContrato = " & snpHistoricoCargo("sqContrato").Value

                        If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                            GoTo proc_Err
                        Else

                            While snpHistoricoCargo.EOF = False
                                glfNrProcedimento = 2073
                                If Val(snpHistoricoCargo("cdCargo").Value) > 0 Then
                                    glfNrProcedimento = 2074
                                    ' All five position fields go to VerificaCargoFaixaCorr, with
                                    ' nrSequenciaFaixa passed for both the band and the band-limit
                                    ' arguments. The mapped values are taken in order through
                                    ' successive supRetiraRetorno calls (cargo, level, structure,
                                    ' group, band). The function's own return, kept in
                                    ' glbItemSelect, becomes glfCdFaixaLimite.
                                    glbItemSelect = VerificaCargoFaixaCorr(Val(snpHistoricoCargo("cdCargo").Value), Val(snpHistoricoCargo("nrNivelCargo").Value), Val(snpHistoricoCargo("cdEstruturaSalarial").Value), Val(snpHistoricoCargo("cdGrupoFaixaSalarial").Value), Val(snpHistoricoCargo("nrSequenciaFaixa").Value), Val(snpHistoricoCargo("nrSequenciaFaixa").Value))
                                    glfCdVerba = Val(supRetiraRetorno())
                                    glfNrNivelCargo = Val(supRetiraRetorno())
                                    glfCdEstruturaSalarial = Val(supRetiraRetorno())
                                    glfCdGrupoFaixaSalarial = Val(supRetiraRetorno())
                                    glfCdFaixaSal = Val(supRetiraRetorno())
                                    glfCdFaixaLimite = Val(CStr(glbItemSelect))

                                    ' A mapped value of 0 means no replacement, so the origin
                                    ' row's value is kept. For example, if the structure maps to 0
                                    ' while the row holds 5, 5 is used. Cargo and level have no
                                    ' such fallback.
                                    If glfCdEstruturaSalarial = 0 Then glfCdEstruturaSalarial = snpHistoricoCargo("cdEstruturaSalarial").Value
                                    If glfCdGrupoFaixaSalarial = 0 Then glfCdGrupoFaixaSalarial = snpHistoricoCargo("cdGrupoFaixaSalarial").Value
                                    If glfCdFaixaSal = 0 Then glfCdFaixaSal = snpHistoricoCargo("nrSequenciaFaixa").Value

                                    ' Same destination check for the cargo, and the same
                                    ' mskCdCargo fallback with a warning, as in the Histórico
                                    ' Cargo section; the messages here name Histórico Salarial.
                                    glfMsg = LeituraCargo(glfCdVerba, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                                    If glfMsg = "" Then
                                        glfNrProcedimento = 2075
                                        ' verifica se o codigo digitado existe como cargo
                                        If Val(mskCdCargo.Text) > 0 Then
                                            glfCdVerba = Val(mskCdCargo.Text)
                                            glfMsg = "Cargo(Histórico Salarial) não Cadastrado: " & snpHistoricoCargo("cdCargo").Value & " Adotado=" & glfCdVerba
                                            CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                                        Else
                                            glfMsg = "Cargo(Histórico Salarial) não Cadastrado: " & snpHistoricoCargo("cdCargo").Value
                                            CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                        End If


                                    End If

                                    ' When the band is non-zero, the full combination of cargo,
                                    ' level, structure, group and band is looked up in the
                                    ' destination through ProcuraCargoFaixaForm. An empty answer
                                    ' records an occurrence for the employee.
                                    If glfCdFaixaSal > 0 Then
                                        glfNrProcedimento = 2082
                                        glfMsg = ProcuraCargoFaixaForm(glfCdVerba, glfNrNivelCargo, glfCdEstruturaSalarial, glfCdGrupoFaixaSalarial, glfCdFaixaSal, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                                        If glfMsg = "" Then
                                            glfMsg = "Faixa Salarial(Histórico Salarial) não Cadastrada : " & glfCdFuncao & " " & glfCdEstruturaSalarial & " " & glfCdGrupoFaixaSalarial & " " & glfCdFaixaSal
                                            CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                        End If
                                    End If

                                    glfNrProcedimento = 2076
                                    If Not glfIdTeveOcorrencia Then
                                        glfNrProcedimento = 2077
                                        'Alterar o Cargo se for diferente
                                        '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                        If (glfCdVerba <> snpHistoricoCargo("cdCargo").Value Or glfNrNivelCargo <> snpHistoricoCargo("nrNivelCargo").Value Or glfCdEstruturaSalarial <> snpHistoricoCargo("cdEstruturaSalarial").Value Or glfCdGrupoFaixaSalarial <> snpHistoricoCargo("cdGrupoFaixaSalarial").Value Or glfCdFaixaSal <> snpHistoricoCargo("nrSequenciaFaixa").Value) And glfCdVerba > 0 Then
                                            ' The scratch UPDATE runs when any of the five fields
                                            ' changed and the cargo is positive. cdCargo is always
                                            ' written; each other column is appended only when its
                                            ' new value is positive and different. Example: cargo
                                            ' 10→12, level unchanged, structure 3→4 gives "UPDATE
                                            ' work SET cdCargo = 12,cdEstruturaSalarial =4 WHERE
                                            ' cdCargo = 10".
                                            sSql = "UPDATE " & glfNomeWork & " SET "
                                            sSql = sSql & "cdCargo = " & glfCdVerba
                                            'Alterar o Nível se for maior que zero e diferente
                                            '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                            If glfNrNivelCargo > 0 And glfNrNivelCargo <> snpHistoricoCargo("nrNivelCargo").Value Then
                                                sSql = sSql & ",nrNivelCargo =" & glfNrNivelCargo
                                            End If
                                            'Alterar o Estrutura Salarial se for maior que zero e diferente
                                            '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                            If glfCdEstruturaSalarial > 0 And glfCdEstruturaSalarial <> snpHistoricoCargo("cdEstruturaSalarial").Value Then
                                                sSql = sSql & ",cdEstruturaSalarial =" & glfCdEstruturaSalarial
                                            End If
                                            'Alterar o Grupo Faixa Salarial se for maior que zero e diferente
                                            '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                            If glfCdGrupoFaixaSalarial > 0 And glfCdGrupoFaixaSalarial <> snpHistoricoCargo("cdGrupoFaixaSalarial").Value Then
                                                sSql = sSql & ",cdGrupoFaixaSalarial =" & glfCdGrupoFaixaSalarial
                                            End If

                                            'Alterar o Nr. Sequencia Faixa se for maior que zero e diferente
                                            '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                            If glfCdFaixaSal > 0 And glfCdFaixaSal <> snpHistoricoCargo("nrSequenciaFaixa").Value Then
                                                sSql = sSql & ",nrSequenciaFaixa =" & glfCdFaixaSal
                                            End If

                                            ' As in the cargo section, the WHERE matches only the
                                            ' old cargo code, so every scratch row with that cargo
                                            ' receives the same level, structure, group and band.
                                            sSql = sSql & " WHERE cdCargo = " & snpHistoricoCargo("cdCargo").Value
                                            If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err
                                        End If
                                    End If
                                End If


                                snpHistoricoCargo.MoveNext()
                            End While

                            If glfIdTeveOcorrencia <> 0 Then
                                snpHistoricoCargo.Close()
                            Else

                                snpHistoricoCargo.Close()

                                glfNrProcedimento = 2078
                                ' ExcluiRegistrosDuplosHistoricoSalarial runs on the scratch table
                                ' before it is read back, so the rows counted and inserted are the
                                ' ones left after that call.
                                ExcluiRegistrosDuplosHistoricoSalarial(glfNomeWork)
                                sSql = "SELECT * FROM " & glfNomeWork
                                If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then GoTo proc_Err

                                If Not (snpHistoricoCargo.EOF) Then
                                    glfMsg = "Registros na tabela Histórico Salarial: " & snpHistoricoCargo.RecordCount
                                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                                End If

                                glfNrProcedimento = 2079
                                ' Same replace-then-insert step as for Histórico Cargo: the
                                ' destination rows for the new key are deleted, then each scratch
                                ' row is inserted through MontaInsert.
                                If OptAtualizar.Value = True Then
                                    glfNrProcedimento = 2080
                                    sSql = "DELETE" & vbCrLf
                                    sSql = sSql & "FROM HistoricoSalarial" & vbCrLf
                                    sSql = sSql & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf
                                    sSql = sSql & "	AND sqContrato = " & glfSqContratoDestino

                                    If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err

                                    While snpHistoricoCargo.EOF = False
                                        sSql = MontaInsert(snpHistoricoCargo, "HistoricoSalarial")
                                        If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err
                                        snpHistoricoCargo.MoveNext()
                                    End While
                                End If
                                snpHistoricoCargo.Close()
                            End If
                        End If
                    End If
                End If
            End If
        End If
        '*
        'Histórico Sindicato
        '*
        glfNrProcedimento = 2011

        ' Histórico Sindicato repeats the pattern with the sindicato code, again only outside
        ' Legal mode. Its probe and copy are ordered by AnoPagto, so the loop checks the sindicato
        ' of the latest payment year.
        If OptLegal.Value = True Then
        Else
            sSql = "DROP TABLE " & glfNomeWork
            supCreateRecordset(sSql, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma)

            glfNrProcedimento = 2012
            glfIdTeveOcorrencia = False
            sSql = "SELECT TOP 1 *" & vbCrLf
            sSql = sSql & "FROM HistoricoSindicato" & vbCrLf
            sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
            sSql = sSql & "	AND sqContrato = " & glfSqContrato & vbCrLf
            'GPN0182 - Alteração - sqmovimento -> anopagto
            sSql = sSql & "ORDER BY AnoPagto DESC"

            If Not supCreateRecordset(sSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then
            Else

                If snpHistoricoCargo.EOF Then
                    snpHistoricoCargo.Close()
                Else

                    glfNrProcedimento = 2013
                    pnlAviso.Caption = "Histórico Sindicato"
                    pnlAviso.Refresh()

                    sSql = "SELECT HistoricoSindicato.*" & vbCrLf
                    sSql = sSql & "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbCrLf
                    sSql = sSql & "FROM HistoricoSindicato" & vbCrLf
                    sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
                    sSql = sSql & "	AND sqContrato = " & glfSqContrato & vbCrLf
                    'GPN0182 - Alteração - sqmovimento -> anopagto
                    sSql = sSql & "ORDER BY AnoPagto DESC"

                    If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                        GoTo proc_Err
                    Else

                        glfNrProcedimento = 2014
                        sSql = "UPDATE " & glfNomeWork & vbCrLf
                        sSql = sSql & "SET CdMatricula = " & glfMatriculaNova & vbCrLf
                        sSql = sSql & "	,sqContrato = " & glfSqContratoDestino & vbCrLf
                        sSql = sSql & "WHERE CdMatricula = " & snpHistoricoCargo("cdMatricula").Value & vbCrLf
                        sSql = sSql & "	AND SqContrato = " & snpHistoricoCargo("sqContrato").Value

                        If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                            GoTo proc_Err
                        Else


                            glfNrProcedimento = 2015
                            While snpHistoricoCargo.EOF = False
                                If Val(snpHistoricoCargo("cdSindicato").Value) > 0 Then
                                    ' busca sindicato correspondente ao codigo digitado
                                    glfNrProcedimento = 2016
                                    ' VerificaSindicatoCorr gives the destination sindicato and
                                    ' ProcuraSindicato confirms it in the destination. There is no
                                    ' typed override for this table, so a missing sindicato always
                                    ' becomes an occurrence.
                                    glfCdSindicato = VerificaSindicatoCorr(snpHistoricoCargo("cdSindicato").Value)
                                    glfMsg = ProcuraSindicato(glfCdSindicato, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                                    If glfMsg = "" Then
                                        glfMsg = "Sindicato(Histórico) não Cadastrado: " & snpHistoricoCargo("cdSindicato").Value
                                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                    End If

                                    If Not glfIdTeveOcorrencia Then
                                        'Alterar o sindicato se for diferente
                                        '20/2/2003 - Incluir para atualizar apenas se o sindicoato for diferente
                                        If glfCdSindicato <> snpHistoricoCargo("cdSindicato").Value And glfCdSindicato > 0 Then
                                            glfNrProcedimento = 2017
                                            ' Every scratch row carrying the old sindicato code is
                                            ' rewritten, and only when the mapped code is positive
                                            ' and different.
                                            sSql = "UPDATE " & glfNomeWork & vbCrLf
                                            sSql = sSql & "SET CdSindicato = " & glfCdSindicato & vbCrLf
                                            sSql = sSql & "WHERE CdSindicato = " & snpHistoricoCargo("cdSindicato").Value
                                            If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err
                                        End If
                                    End If
                                End If
                                snpHistoricoCargo.MoveNext()
                            End While
                            If glfIdTeveOcorrencia <> 0 Then
                                snpHistoricoCargo.Close()
                            Else

                                snpHistoricoCargo.Close()

                                glfNrProcedimento = 2018
                                sSql = "SELECT * FROM " & glfNomeWork
                                If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then GoTo proc_Err

                                If Not (snpHistoricoCargo.EOF) Then
                                    glfMsg = "Registros na tabela Histórico Sindicato: " & snpHistoricoCargo.RecordCount
                                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                                End If

                                ' The destination rows for the new key are replaced only when
                                ' OptAtualizar is set; each scratch row is inserted separately.
                                If OptAtualizar.Value = True Then
                                    glfNrProcedimento = 2019
                                    sSql = "DELETE" & vbCrLf
                                    sSql = sSql & "FROM HistoricoSindicato" & vbCrLf
                                    sSql = sSql & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf

                                    sSql = sSql & "	AND sqContrato = " & glfSqContratoDestino
                                    If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err

                                    While snpHistoricoCargo.EOF = False
                                        sSql = MontaInsert(snpHistoricoCargo, "HistoricoSindicato")
                                        If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err

                                        snpHistoricoCargo.MoveNext()
                                    End While
                                End If

                                snpHistoricoCargo.Close()
                            End If
                        End If
                    End If
                End If
            End If
        End If
        '***

        glfNrProcedimento = 2020

        ' Histórico Vínculo works like Histórico Cargo but is ordered by DtInicio and maps
        ' cdVinculoEmpregaticio. A code typed in mskCdVinculo is adopted, with a warning, when the
        ' mapped vínculo is missing in the destination.
        If OptLegal.Value = True Then
        Else
            sSql = "DROP TABLE " & glfNomeWork
            supCreateRecordset(sSql, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma)

            glfNrProcedimento = 2021
            glfIdTeveOcorrencia = False
            sSql = "SELECT TOP 1 *" & vbCrLf
            sSql = sSql & "FROM HistoricoVinculo" & vbCrLf
            sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
            sSql = sSql & "	AND sqContrato = " & glfSqContrato & vbCrLf
            sSql = sSql & "ORDER BY DtInicio DESC"

            ' The TOP 1 probe by latest DtInicio gates the section and is the only row the
            ' translation loop visits.
            If Not supCreateRecordset(sSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then
            Else

                If snpHistoricoCargo.EOF Then
                    snpHistoricoCargo.Close()
                Else

                    glfNrProcedimento = 2022
                    pnlAviso.Caption = "Histórico Vínculo"
                    pnlAviso.Refresh()

                    sSql = "SELECT HistoricoVinculo.*" & vbCrLf
                    sSql = sSql & "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbCrLf
                    sSql = sSql & "FROM HistoricoVinculo" & vbCrLf
                    sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
                    sSql = sSql & "	AND sqContrato = " & glfSqContrato & vbCrLf
                    sSql = sSql & "ORDER BY DtInicio DESC"

                    If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                        GoTo proc_Err
                    Else

                        glfNrProcedimento = 2023
                        sSql = "UPDATE " & glfNomeWork & vbCrLf
                        sSql = sSql & "SET CdMatricula = " & glfMatriculaNova & vbCrLf
                        sSql = sSql & "	,sqContrato = " & glfSqContratoDestino & vbCrLf
                        sSql = sSql & "WHERE CdMatricula = " & snpHistoricoCargo("cdMatricula").Value & vbCrLf
                        sSql = sSql & "	AND Sqcontrato = " & snpHistoricoCargo("sqContrato").Value

                        If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                            GoTo proc_Err
                        Else

                            While snpHistoricoCargo.EOF = False
                                If Val(snpHistoricoCargo("cdVinculoEmpregaticio").Value) > 0 Then
                                    ' verifica o vinculo correspondente no destino
                                    glfNrProcedimento = 2024
                                    glfCdVinculoEmpregaticio = VerificaVinculoCorr(snpHistoricoCargo("cdVinculoEmpregaticio").Value)

                                    ' ProcuraVinculoEmpregaticioDestino takes only the code,
                                    ' unlike the cargo and sindicato lookups, which are given the
                                    ' destination database explicitly; an empty answer means "not
                                    ' registered".
                                    glfMsg = ProcuraVinculoEmpregaticioDestino(glfCdVinculoEmpregaticio)
                                    If glfMsg = "" Then
                                        If Val(mskCdVinculo.Text) > 0 Then
                                            glfCdVinculoEmpregaticio = Val(mskCdVinculo.Text)
                                            glfMsg = "Vínculo Empregatício(Histórico Tempo Ant.) não Cadastrado: " & snpHistoricoCargo("cdVinculoEmpregaticio").Value & " Adotado=" & glfCdVinculoEmpregaticio
                                            CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                                        Else
                                            glfMsg = "Vínculo Empregatício(Histórico Tempo Ant.) não Cadastrado: " & snpHistoricoCargo("cdVinculoEmpregaticio").Value
                                            CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                        End If
                                    End If

                                    If Not glfIdTeveOcorrencia Then
                                        'Alterar o vinculo se for diferente
                                        '20/2/2003 - Incluir para atualizar apenas se o vinculo for diferente
                                        If glfCdVinculoEmpregaticio <> snpHistoricoCargo("cdVinculoEmpregaticio").Value And glfCdVinculoEmpregaticio > 0 Then
                                            glfNrProcedimento = 2025
                                            sSql = "UPDATE " & glfNomeWork & vbCrLf
                                            sSql = sSql & "SET CdVinculoEmpregaticio = " & glfCdVinculoEmpregaticio & vbCrLf
                                            sSql = sSql & "WHERE CdVinculoEmpregaticio = " & snpHistoricoCargo("cdVinculoEmpregaticio").Value
                                            If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err
                                        End If
                                    End If
                                End If
                                snpHistoricoCargo.MoveNext()
                            End While
                            If glfIdTeveOcorrencia <> 0 Then
                                snpHistoricoCargo.Close()
                            Else

                                snpHistoricoCargo.Close()

                                'a consistência ocorre no programa
                                glfNrProcedimento = 2026
                                sSql = "SELECT * FROM " & glfNomeWork
                                If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then GoTo proc_Err

                                If Not (snpHistoricoCargo.EOF) Then
                                    glfMsg = "Registros na tabela Histórico Vínculo: " & snpHistoricoCargo.RecordCount
                                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                                End If

                                glfNrProcedimento = 2027
                                ' Outside a simulation, the destination's vínculo history for the
                                ' new key is replaced with the scratch rows.
                                If OptAtualizar.Value = True Then
                                    glfNrProcedimento = 2028
                                    sSql = "DELETE" & vbCrLf
                                    sSql = sSql & "FROM HistoricoVinculo" & vbCrLf
                                    sSql = sSql & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf
                                    sSql = sSql & "	AND sqContrato = " & glfSqContratoDestino
                                    If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err

                                    While snpHistoricoCargo.EOF = False
                                        sSql = MontaInsert(snpHistoricoCargo, "HistoricoVinculo")
                                        If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err
                                        snpHistoricoCargo.MoveNext()
                                    End While
                                End If
                                snpHistoricoCargo.Close()
                            End If
                        End If
                    End If
                    '***********************************
                End If
            End If
        End If
        '***********************************
        'MOVIMENTO FIXO
        '***********************************
        glfNrProcedimento = 2029
        ' Movimento Fixo runs whatever OptLegal says. The scratch table is dropped again because
        ' the Vínculo section may have left its copy under the same name.
        sSql = "DROP TABLE " & glfNomeWork
        supCreateRecordset(sSql, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma)

        glfNrProcedimento = 2030
        glfIdTeveOcorrencia = False
        ' This probe has no TOP 1 and no ordering, so it returns every origin row, and the
        ' translation loop below checks the verba of each of them, not just one.
        sSql = "SELECT *" & vbCrLf
        sSql = sSql & "FROM MovimentoFixo" & vbCrLf
        sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
        sSql = sSql & "	AND sqContrato = " & glfSqContrato

        If Not supCreateRecordset(sSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then
        Else

            If snpHistoricoCargo.EOF Then
                snpHistoricoCargo.Close()
            Else

                glfNrProcedimento = 2031
                pnlAviso.Caption = "Movimento Fixo"
                pnlAviso.Refresh()

                sSql = "SELECT MovimentoFixo.*" & vbCrLf
                sSql = sSql & "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbCrLf
                sSql = sSql & "FROM MovimentoFixo" & vbCrLf
                sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
                sSql = sSql & "	AND sqContrato = " & glfSqContrato

                ' Copies all fixed movements of the origin key into the scratch table and then
                ' renumbers them, the same way as the history sections.
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                    GoTo proc_Err
                Else

                    glfNrProcedimento = 2032
                    'GPN0004 - Alteração - sqmovimento -> anopagto
                    'GPN0061 - Alteração - cdVerba -> cdMovimento e eliminação de anopgto e sqMovimento no WHERE 
                    'GPN0197 - Alteração - sqMoviento -> cdverba
                    sSql = "UPDATE " & glfNomeWork & vbCrLf
                    sSql = sSql & "SET CdMatricula = " & glfMatriculaNova & vbCrLf
                    sSql = sSql & "	,sqContrato = " & glfSqContratoDestino & vbCrLf
                    'GPN0061 - Alteração 
                    sSql = sSql & "WHERE CdMatricula = " & snpHistoricoCargo("cdMatricula").Value & vbCrLf
                    sSql = sSql & "	AND SqContrato = " & snpHistoricoCargo("sqContrato").Value & vbCrLf

                    If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                        GoTo proc_Err
                    Else

                        While snpHistoricoCargo.EOF = False
                            ' Verba codes are mapped with VerificaVerbaCorr and confirmed with
                            ' ProcuraVerbaDestino. A missing verba always becomes an occurrence,
                            ' because there is no typed fallback. Since every origin row is
                            ' visited, a verba used by several rows is looked up once per row.
                            If Val(snpHistoricoCargo("cdVerba").Value) > 0 Then
                                glfNrProcedimento = 2033
                                glfCdVerba = VerificaVerbaCorr(snpHistoricoCargo("cdVerba").Value)
                                glfMsg = ProcuraVerbaDestino(glfCdVerba)
                                If glfMsg = "" Then
                                    glfMsg = "Verba (Movto Fixo) não Cadastrado: " & snpHistoricoCargo("cdVerba").Value
                                    CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                End If
                                If Not glfIdTeveOcorrencia Then
                                    'Alterar o cargo se for diferente
                                    '20/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                    If glfCdVerba <> snpHistoricoCargo("cdVerba").Value And glfCdVerba > 0 Then
                                        glfNrProcedimento = 2034
                                        ' The rewrite keys on the old verba code, so all scratch
                                        ' rows with that verba change together, for example every
                                        ' row with verba 101 becoming 205 when 101 maps to 205.
                                        sSql = "UPDATE " & glfNomeWork & vbCrLf
                                        sSql = sSql & "SET CdVerba = " & glfCdVerba & vbCrLf
                                        sSql = sSql & "WHERE CdVerba = " & snpHistoricoCargo("cdVerba").Value
                                        If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                                            GoTo proc_Err
                                        End If
                                    End If
                                End If
                            End If

                            snpHistoricoCargo.MoveNext()
                        End While
                        If glfIdTeveOcorrencia <> 0 Then
                            snpHistoricoCargo.Close()
                        Else

                            snpHistoricoCargo.Close()

                            'a consistência ocorre no programa
                            glfNrProcedimento = 2035
                            ' The translated scratch rows are read back for the summary and, when
                            ' OptAtualizar is set, for the inserts; a failure to read them aborts
                            ' the transfer.
                            sSql = "SELECT * FROM " & glfNomeWork
                            If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then
                                GoTo proc_Err
                            Else

                                If Not (snpHistoricoCargo.EOF) Then
                                    glfMsg = "Registros na tabela Movimento Fixo: " & snpHistoricoCargo.RecordCount
                                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                                End If

                                ' The destination's fixed movements for the new key are deleted
                                ' before the inserts, so running again does not duplicate them.
                                If OptAtualizar.Value = True Then
                                    glfNrProcedimento = 2036
                                    sSql = "DELETE" & vbCrLf
                                    sSql = sSql & "FROM MovimentoFixo" & vbCrLf
                                    sSql = sSql & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf
                                    sSql = sSql & "	AND sqContrato = " & glfSqContratoDestino
                                    If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                                        GoTo proc_Err
                                    End If

                                    While snpHistoricoCargo.EOF = False
                                        sSql = MontaInsert(snpHistoricoCargo, "MovimentoFixo")
                                        glfNrProcedimento = 2037
                                        If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                                            GoTo proc_Err
                                        End If
                                        snpHistoricoCargo.MoveNext()
                                    End While
                                End If

                                snpHistoricoCargo.Close()
                            End If
                            '*************************************
                        End If
                    End If
                End If
            End If
        End If


        '****************************************
        '*        MOVIMENTO FUNCAO
        '****************************************
        glfNrProcedimento = 2038
        ' Movimento Função also runs in every mode and is keyed by cdFuncao. Like Histórico
        ' Salarial it maps the full position, but here the band limit is read from
        ' nrSequenciaFaixaLimite.
        sSql = "DROP TABLE " & glfNomeWork
        supCreateRecordset(sSql, 128, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma)

        glfNrProcedimento = 2039
        glfIdTeveOcorrencia = False
        ' The TOP 1 probe by latest DtInicio is the single row the translation loop visits, so the
        ' mapping found for the newest função is applied to all scratch rows carrying that função.
        sSql = "SELECT TOP 1 *" & vbCrLf
        sSql = sSql & "FROM MovimentoFuncao" & vbCrLf
        sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
        sSql = sSql & "	AND sqContrato = " & glfSqContrato & vbCrLf
        sSql = sSql & "ORDER BY DtInicio DESC"


        If Not supCreateRecordset(sSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then
        Else

            If snpHistoricoCargo.EOF Then
                snpHistoricoCargo.Close()
            Else

                glfNrProcedimento = 2040
                pnlAviso.Caption = "Movimento Função"
                pnlAviso.Refresh()

                'GRAVA TABELA PROVISORIA
                sSql = "SELECT MovimentoFuncao.*" & vbCrLf
                sSql = sSql & "INTO " & NomeDatabaseGPWork & ".DBO." & glfNomeWork & vbCrLf
                sSql = sSql & "FROM MovimentoFuncao" & vbCrLf
                sSql = sSql & "WHERE cdMatricula = " & glfCdMatricula & vbCrLf
                sSql = sSql & "	AND sqContrato = " & glfSqContrato & vbCrLf
                sSql = sSql & "ORDER BY DtInicio DESC"

                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                    GoTo proc_Err
                Else

                    glfNrProcedimento = 2041
                    sSql = "UPDATE " & glfNomeWork & vbCrLf
                    sSql = sSql & "SET CdMatricula = " & glfMatriculaNova & vbCrLf
                    sSql = sSql & "	,sqContrato = " & glfSqContratoDestino & vbCrLf
                    sSql = sSql & "WHERE CdMatricula = " & snpHistoricoCargo("cdMatricula").Value & vbCrLf
                    sSql = sSql & "	AND SqContrato = " & snpHistoricoCargo("sqContrato").Value

                    If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                        GoTo proc_Err
                    Else

                        While snpHistoricoCargo.EOF = False
                            If Val(snpHistoricoCargo("cdFuncao").Value) > 0 Then
                                ' busca cargoe faixa correspondente no destino
                                glfNrProcedimento = 2042
                                ' The six position fields go in and come back through
                                ' supRetiraRetorno in the order função, level, structure, group,
                                ' band; the function's return gives the band limit.
                                glbItemSelect = VerificaCargoFaixaCorr(Val(snpHistoricoCargo("cdFuncao").Value), Val(snpHistoricoCargo("nrNivelCargo").Value), Val(snpHistoricoCargo("cdEstruturaSalarial").Value), Val(snpHistoricoCargo("cdGrupoFaixaSalarial").Value), Val(snpHistoricoCargo("nrSequenciaFaixa").Value), Val(snpHistoricoCargo("nrSequenciaFaixaLimite").Value))
                                glfCdFuncao = Val(supRetiraRetorno())
                                glfNrNivelCargo = Val(supRetiraRetorno())
                                glfCdEstruturaSalarial = Val(supRetiraRetorno())
                                glfCdGrupoFaixaSalarial = Val(supRetiraRetorno())
                                glfCdFaixaSal = Val(supRetiraRetorno())
                                glfCdFaixaLimite = Val(CStr(glbItemSelect))


                                ' Mapped zeros fall back to the origin row's own values, and the
                                ' band limit gets the same fallback from nrSequenciaFaixaLimite.
                                If glfCdEstruturaSalarial = 0 Then glfCdEstruturaSalarial = snpHistoricoCargo("cdEstruturaSalarial").Value
                                If glfCdGrupoFaixaSalarial = 0 Then glfCdGrupoFaixaSalarial = snpHistoricoCargo("cdGrupoFaixaSalarial").Value
                                If glfCdFaixaSal = 0 Then glfCdFaixaSal = snpHistoricoCargo("nrSequenciaFaixa").Value
                                If glfCdFaixaLimite = 0 Then glfCdFaixaLimite = snpHistoricoCargo("nrSequenciaFaixaLimite").Value
                                glfNrProcedimento = 2043
                                ' The mapped função is checked as a cargo in the destination. A
                                ' code typed in mskCdFuncao is adopted with a warning; otherwise
                                ' an occurrence is recorded.
                                glfMsg = LeituraCargo(glfCdFuncao, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                                If glfMsg = "" Then
                                    glfNrProcedimento = 2044
                                    ' verifica se o codigo digitado existe como cargo
                                    If Val(mskCdFuncao.Text) > 0 Then
                                        glfCdFuncao = Val(mskCdFuncao.Text)
                                        glfMsg = "Cargo (Movto Função) não Cadastrado: " & snpHistoricoCargo("cdFuncao").Value & " Adotado=" & glfCdFuncao
                                        CarregaAdvertencia(glfCdMatricula, glfSqContrato)
                                    Else
                                        glfMsg = "Cargo (Movto Função) não Cadastrado: " & snpHistoricoCargo("cdFuncao").Value
                                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                    End If

                                End If

                                ' With a non-zero band, the full position is looked up in the
                                ' destination; an empty answer records a "Faixa Salarial não
                                ' Cadastrada" occurrence.
                                If glfCdFaixaSal > 0 Then
                                    glfNrProcedimento = 2045
                                    'verifica se existe a faixa, se existir atualiza no work
                                    glfMsg = ProcuraCargoFaixaForm(glfCdFuncao, glfNrNivelCargo, glfCdEstruturaSalarial, glfCdGrupoFaixaSalarial, glfCdFaixaSal, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                                    If glfMsg = "" Then
                                        'registra ocorrencia
                                        glfMsg = "Faixa Salarial não Cadastrada: " & glfCdFuncao & " " & glfCdEstruturaSalarial & " " & glfCdGrupoFaixaSalarial & " " & glfCdFaixaSal
                                        CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                    End If
                                End If
                                If Not glfIdTeveOcorrencia Then
                                    'Alterar o Cargo se for diferente
                                    '20/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                    If glfCdFuncao <> snpHistoricoCargo("cdFuncao").Value And glfCdFuncao > 0 Then
                                        glfNrProcedimento = 2046
                                        ' Unlike Histórico Salarial, this UPDATE runs only when
                                        ' the função code itself changed. A change in level,
                                        ' structure, group or band alone leaves the scratch rows
                                        ' as copied.
                                        sSql = "UPDATE " & glfNomeWork & " SET "
                                        sSql = sSql & "CdFuncao = " & glfCdFuncao
                                        'Alterar o Nível se for maior que zero e diferente
                                        '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                        If glfNrNivelCargo > 0 And glfNrNivelCargo <> snpHistoricoCargo("nrNivelCargo").Value Then
                                            sSql = sSql & ",nrNivelCargo =" & glfNrNivelCargo
                                        End If
                                        'Alterar o Estrutura Salarial se for maior que zero e diferente
                                        '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                        If glfCdEstruturaSalarial > 0 And glfCdEstruturaSalarial <> snpHistoricoCargo("cdEstruturaSalarial").Value Then
                                            sSql = sSql & ",cdEstruturaSalarial =" & glfCdEstruturaSalarial
                                        End If
                                        'Alterar o Grupo Faixa Salarial se for maior que zero e diferente
                                        '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                        If glfCdGrupoFaixaSalarial > 0 And glfCdGrupoFaixaSalarial <> snpHistoricoCargo("cdGrupoFaixaSalarial").Value Then
                                            sSql = sSql & ",cdGrupoFaixaSalarial =" & glfCdGrupoFaixaSalarial
                                        End If
                                        'Alterar o Nr. Sequencia Faixa se for maior que zero e diferente
                                        '19/2/2003 - Incluir para atualizar apenas se o cargo for diferente
                                        If glfCdFaixaSal > 0 And glfCdFaixaSal <> snpHistoricoCargo("nrSequenciaFaixa").Value Then
                                            sSql = sSql & ",nrSequenciaFaixa =" & glfCdFaixaSal
                                        End If

                                        ' As elsewhere, the match is on the old função code, so
                                        ' every scratch row with that função gets the same new
                                        ' values.
                                        sSql = sSql & " WHERE CdFuncao = " & snpHistoricoCargo("cdFuncao").Value
                                        If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                                            GoTo proc_Err
                                        End If
                                    End If
                                End If
                            End If

                            snpHistoricoCargo.MoveNext()
                        End While
                        If glfIdTeveOcorrencia <> 0 Then
                            snpHistoricoCargo.Close()
                        Else

                            snpHistoricoCargo.Close()

                            glfNrProcedimento = 2047
                            sSql = "SELECT * FROM " & glfNomeWork
                            If Not supCreateRecordset(sSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargo) Then
                                GoTo proc_Err
                            Else

                                If Not (snpHistoricoCargo.EOF) Then
                                    glfMsg = "Registros na tabela Movimento Função: " & snpHistoricoCargo.RecordCount
                                    CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")
                                End If

                                glfNrProcedimento = 2048
                                ' Replaces the destination's função movements for the new key only
                                ' when OptAtualizar is set; the step numbers 2049 and 2050 tell
                                ' apart an INSERT that could not be built from one that failed to
                                ' run.
                                If OptAtualizar.Value = True Then
                                    sSql = "DELETE" & vbCrLf
                                    sSql = sSql & "FROM MovimentoFuncao" & vbCrLf
                                    sSql = sSql & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf
                                    sSql = sSql & "	AND sqContrato = " & glfSqContratoDestino
                                    If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                                        GoTo proc_Err
                                    End If

                                    While snpHistoricoCargo.EOF = False
                                        glfNrProcedimento = 2049
                                        sSql = MontaInsert(snpHistoricoCargo, "MovimentoFuncao")
                                        glfNrProcedimento = 2050
                                        If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then
                                            GoTo proc_Err
                                        End If
                                        snpHistoricoCargo.MoveNext()
                                    End While
                                End If

                                snpHistoricoCargo.Close()

                            End If
                            '*************************************
                        End If
                    End If
                End If
            End If
        End If
        '*************************************
        glfNrProcedimento = 2051

        ' A pending occurrence sends the run to error_negocio, which marks it and rolls everything
        ' back. glfIdTeveOcorrencia was last cleared at the start of the Movimento Função section,
        ' so this test sees occurrences raised from that point on.
        If glfIdTeveOcorrencia <> 0 Then GoTo error_negocio

        '****************************************
        'GERA HISTORICO DE CARGO PARA A MATRICULA NOVA
        '****************************************
        '***
        If OptLegal.Value = True Then
        Else

            ' Outside Legal mode, the afastamento, afastamento-interval and rescisão histories are
            ' moved with TransfereTabela. Each call must return True, or the whole transfer rolls
            ' back.
            glfNrProcedimento = 2052
            If Not TransfereTabela("HistoricoAfastamento") Then GoTo proc_Err

            '22/02/2008
            glfNrProcedimento = 2064
            If Not TransfereTabela("HistoricoAfastamentoIntervalo") Then GoTo proc_Err

            glfNrProcedimento = 2053
            If Not TransfereTabela("HistoricoRescisao") Then GoTo proc_Err

        End If

        ' The remaining tables always go through TransfereTabela in this fixed order, each under
        ' its own step number. The first failure aborts to proc_Err, and that step number
        ' identifies the table.
        glfNrProcedimento = 2054
        If Not TransfereTabela("HistoricoFuncionario") Then GoTo proc_Err

        'GPN0182 - Alteração - VERIFICAR ALTERAÇÃO


        glfNrProcedimento = 2055
        If Not TransfereTabela("Periodo13SAquisicao") Then GoTo proc_Err

        'GPN0182 - Alteração - Tabela Periodo13SAquisicaoMesesTrab 
        glfNrProcedimento = 2056
        If Not TransfereTabela("Periodo13SAquisicaoMesesTrab") Then GoTo proc_Err


        glfNrProcedimento = 2057
        If Not TransfereTabela("Periodo13SParcelas") Then GoTo proc_Err

        'GPN0182 - Alteração - Tabela Period
        glfNrProcedimento = 2058
        If Not TransfereTabela("PeriodoAquisicao") Then GoTo proc_Err

        'GPN0182 - Alteração - Tabela PeriodoConcessao
        glfNrProcedimento = 2059
        If Not TransfereTabela("PeriodoConcessao") Then GoTo proc_Err

        glfNrProcedimento = 2065
        If Not TransfereTabela("Periodo13SAquisicaoProvisao") Then GoTo proc_Err

        glfNrProcedimento = 2066
        If Not TransfereTabela("PeriodoAquisicaoProvisao") Then GoTo proc_Err


        '*
        'GRAVA HISTORICO CARGO NO PRIMEIRO DIA DO MES ANTERIOR
        '*
        glfNrProcedimento = 2067
        ' HistoricoCargo is copied again through TransfereTabela only when glfAlterouCargoFaixa is
        ' False. When it is True, the destination keeps whatever the earlier Histórico Cargo
        ' section wrote.
        If Not glfAlterouCargoFaixa Then
            'GPN0246 - INICIO - Inclusão de Tzs
            If Not TransfereTabela("HistoricoCargo") Then GoTo proc_Err
            'GPN0246 - FIM - Inclusão de Tzs

        End If
        ' Reads the destination's newest dtHistorico for the new key. glbParametro1 is cleared
        ' first, so that no rows or a Null date leave it empty and the realignment below is
        ' skipped.
        sSql = "SELECT *"
        sSql = sSql & vbCrLf & "FROM HistoricoCargo"
        sSql = sSql & vbCrLf & "WHERE CdMatricula = " & glfMatriculaNova
        sSql = sSql & vbCrLf & "	AND sqContrato = " & glfSqContratoDestino
        sSql = sSql & vbCrLf & "ORDER BY dtHistorico DESC"
        supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpWork)
        'Pegar a última dt histórico
        modComum.glbParametro1 = ""
        If Not (snpWork.EOF) Then
            If Not (modRotinas.IsNull(snpWork("dtHistorico").Value)) Then
                modComum.glbParametro1 = snpWork("dtHistorico").Value
            End If
        End If
        snpWork.Close()

        If IsDate6(modComum.glbParametro1) Then
            ' Keeps only the newest cargo history. Rows dated before the newest dtHistorico are
            ' deleted, then every remaining row is moved to glbDtRef. With rows at D1 < D2, the D1
            ' rows go and the D2 rows are re-dated to glbDtRef. Dates enter the SQL as mm/dd/yyyy
            ' strings.
            sSql = "DELETE *" & vbCrLf & "FROM HistoricoCargo" & vbCrLf
            sSql = sSql & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf & "	AND sqContrato = " & glfSqContratoDestino & vbCrLf & "	AND dtHistorico < '" & Format6(modComum.glbParametro1, "mm/dd/yyyy") & "'"
            supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma)
            'GPN0246 - Alteração - lbpar1 -> modcomum.glbdtref
            sSql = "UPDATE HistoricoCargo" & vbCrLf & "SET dtHistorico = '" & Format6(modComum.glbDtRef, "mm/dd/yyyy") & "'" & vbCrLf & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf & "	AND sqContrato = " & glfSqContratoDestino
            supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma)
        End If

        '*
        'HISTORICO SALARIAL
        '*

        glfNrProcedimento = 2068

        ' When glfAlterouCargoFaixa is False, the salary history is copied by TransfereTabela.
        ' When it is True it is not copied; instead the origin's latest HistoricoCargo and
        ' HistoricoSalarial motives are joined into glfCdMotivoEvolucaoOrigem, two digits each.
        ' For example, cargo motive 3 and salary motive 12 give "0312".
        If Not glfAlterouCargoFaixa Then
            If Not TransfereTabela("HistoricoSalarial") Then
                GoTo proc_Err
            End If
        Else

            sSql = "SELECT *" & vbCrLf & "FROM HistoricoCargo" & vbCrLf & "WHERE CdMatricula = " & glfCdMatricula & vbCrLf & "	AND sqContrato = " & glfSqContrato & vbCrLf & "ORDER BY dtHistorico DESC"
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpWork)
            If Not (snpWork.EOF) Then
                glfCdMotivoEvolucaoOrigem = Format6(snpWork("CdMotivo").Value, "00")
            End If
            snpWork.Close()

            'Pegar a última dt histórico
            sSql = "SELECT *" & vbCrLf & "FROM HistoricoSalarial" & vbCrLf & "WHERE CdMatricula = " & glfCdMatricula & vbCrLf & "	AND sqContrato = " & glfSqContrato & vbCrLf & "ORDER BY dtGravacao DESC"
            ' The salary motive comes from the row with the latest dtGravacao, while the cargo
            ' motive above came from the latest dtHistorico.
            supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpWork)
            If Not (snpWork.EOF) Then
                glfCdMotivoEvolucaoOrigem = glfCdMotivoEvolucaoOrigem & Format6(snpWork("CdMotivo").Value, "00")
            End If
            snpWork.Close()


        End If


        ' Atualiza a data de modo que coincida com o mês anterior
        'FILIAL DESTINO

        sSql = "SELECT *" & vbCrLf & "FROM HistoricoSalarial" & vbCrLf & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf & "	AND sqContrato = " & glfSqContratoDestino & vbCrLf & "ORDER BY dtGravacao DESC"
        ' Newest dtGravacao of the destination's salary history for the new key. Only whether it
        ' is a valid date matters: it decides whether the re-dating loop runs.
        supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpWork)
        modComum.glbParametro1 = ""
        If Not (snpWork.EOF) Then
            If Not (modRotinas.IsNull(snpWork("dtGravacao").Value)) Then
                modComum.glbParametro1 = snpWork("dtGravacao").Value
            End If
        End If
        snpWork.Close()

        If IsDate6(modComum.glbParametro1) Then

            sSql = "SELECT *" & vbCrLf
            sSql = sSql & "FROM HistoricoSalarial" & vbCrLf
            sSql = sSql & "WHERE CdMatricula = " & glfMatriculaNova & vbCrLf
            sSql = sSql & "	AND sqContrato = " & glfSqContratoDestino
            supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpHistoricoCargoNovo)
            I = 0
            While snpHistoricoCargoNovo.EOF = False
                'GRAVA PARA CADA HISTORICO SALARIAL UMA SEGUNDO A FRENTE
                sSql = "UPDATE HistoricoSalarial"
                'GPN0065 - Alteração - dataAdd("M",I,glbDtRef) -> DateAdd("s", i, modcomum.gldtref)
                sSql = sSql & " SET dtHistorico = '" & Format6(DateAdd6("S", I, modComum.glbDtRef), "mm/dd/yyyy hh:mm:ss") & "'" 'GPN0065
                ' Each row is matched on all of its identifying columns, including its current
                ' DtHistorico, so the UPDATE targets that one row. cdFuncaoCargo has & "" added so
                ' a Null becomes an empty string, and it is quoted through supDuplicaAspas.
                sSql = sSql & " WHERE cdMatricula = " & snpHistoricoCargoNovo("cdMatricula").Value ' GPN0024
                sSql = sSql & " AND sqContrato = " & snpHistoricoCargoNovo("sqContrato").Value
                sSql = sSql & " AND DtHistorico = " & snpHistoricoCargoNovo("dtHistorico").Value
                sSql = sSql & " AND cdCargo = " & snpHistoricoCargoNovo("cdCargo").Value
                sSql = sSql & " AND nrNivelCargo = " & snpHistoricoCargoNovo("nrNivelCargo").Value
                sSql = sSql & " AND cdFuncaoCargo = """ & supDuplicaAspas(snpHistoricoCargoNovo("cdFuncaoCargo").Value & "") & """" 'GPN0024
                sSql = sSql & " AND inSimulado = " & snpHistoricoCargoNovo("inSimulado").Value
                sSql = sSql & " AND cdMotivo = " & snpHistoricoCargoNovo("CdMotivo").Value
                sSql = sSql & " AND inMovtoFuncao = " & snpHistoricoCargoNovo("inMovtoFuncao").Value 'GPN0024
                supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma)
                snpHistoricoCargoNovo.MoveNext()
                I = I + 1
            End While
            snpHistoricoCargoNovo.Close()

        End If


        '*************************************************************************************

        If OptAjuste.Value = True Then
            ' resgistro para que nao haja atualizacao
            If Not glfErroDuranteProcessoMatricula Then
                ' Only in Ajuste mode, with no matrícula error and OptAtualizar set, is
                ' ExcluiOrigem called for the origin matrícula, its contract and the cdPessoa
                ' captured before any change. A failure it reports in
                ' glfErroDuranteProcessoExclusao rolls the whole run back through error_negocio.
                If OptAtualizar.Value = True Then
                    glfNrProcedimento = 2060
                    ExcluiOrigem(glfCdMatricula, glfSqContrato, glfCdPessoaOrigem)
                    If glfErroDuranteProcessoExclusao Then GoTo error_negocio

                End If
            End If
        End If
        '*************************************************************************************
        glfNrProcedimento = 7000

        glfNrProcedimento = 2061
        ' The closing writes run only when no matrícula error was flagged. In Legal mode both
        ' sides get a lotação entry and both Funcionario rows are linked; otherwise only the
        ' destination is linked and given its entry.
        If Not (glfErroDuranteProcessoMatricula) Then
            If OptLegal.Value = True Then
                If OptAtualizar.Value = True Then
                    glfNrProcedimento = 2062
                    ' The first Servico call runs with the globals still pointing at the origin
                    ' database, for the origin matrícula. glfString carries, pipe-separated: "E",
                    ' new matrícula, destination contract, admission type, dismissal type,
                    ' destination company, branch, local, "D", 0 and the quoted L/A flag. The
                    ' query below matches these same values.
                    glfHistorico = New clsHistorico
                    glfHistorico.matricula = CInt(glfCdMatricula)
                    glfHistorico.Seq_Contrato = CShort(glfSqContrato)
                    glfHistorico.DataInicioHistorico = Format6(glfDtTrans, "dd/mm/yyyy")

                    'GPN9999 - Alteração - 'cdempresa -> mskcdEmpresa.Text
                    glfString = "E|" & glfMatriculaNova & "|" & glfSqContratoDestino & "|" & Val(MskCdTipoAdmissao.Text)
                    glfString = glfString & "|" & Val(MskCdTipoDesligamento.Text) & "|" & mskcdEmpresa.Text & "|" & Val(glfCdFilialDestino)
                    glfString = glfString & "|" & Val(glfCdLocalDestino) & "|D|0|" & If(OptLegal.Value = True, "'L'", "'A'")
                    If Not glfHistorico.Servico(4 & "|" & 22 & "|" & glfString, Nothing) Then
                        'UPGRADE_NOTE: O objeto glfHistorico pode não ser destruído até o Coletor de Lixo ser executado.
                        glfHistorico = Nothing
                        GoTo proc_Err

                    End If
                    ' Looks up the HistoricoLotacao row matching the values just sent and passes
                    ' it to GravaHistoricoLotacaoLOG; nothing is logged if no row matches.
                    glfSQL = "SELECT * " & "FROM HistoricoLotacao" & vbCrLf & _
                             "WHERE cdMatricula = " & glfCdMatricula & vbCrLf & _
                             "    AND sqContrato = " & glfSqContrato & vbCrLf & _
                             "    AND DtTransferencia = '" & Format6(glfDtTrans, "mm/dd/yyyy") & "'" & vbCrLf & _
                             "    AND TpTransferencia = 'E' " & vbCrLf & _
                             "    AND CdMatriculaTransf = " & glfMatriculaNova & vbCrLf & _
                             "    AND SqContratoTransf = " & glfSqContratoDestino & vbCrLf & _
                             "    AND CdTipoAdmissao = " & Val(MskCdTipoAdmissao.Text) & vbCrLf & _
                             "    AND CdTipoDesligamento = " & Val(MskCdTipoDesligamento.Text) & vbCrLf & _
                             "    AND CdEmpresaTransf = " & Val(mskcdEmpresa.Text) & vbCrLf & _
                             "    AND CdFilialTransf = " & glfCdFilialDestino & vbCrLf & _
                             "    AND CdLocalTransf = " & glfCdLocalDestino & vbCrLf & _
                             "    AND inServico = '" & If(OptLegal.Value = True, "L", "A") & "'" & vbCrLf & _
                             "    AND InTransferencia = 'D'"
                    If Not supCreateRecordset(glfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpWork) Then Exit Sub
                    If Not (snpWork.EOF) Then
                        GravaHistoricoLotacaoLOG(snpWork, 7)
                    End If

                    ' The second call builds the mirror entry under the new matrícula. It points
                    ' back at the origin matrícula, company, branch and local, and carries "O"
                    ' where the first call had "D".
                    glfHistorico.matricula = CInt(glfMatriculaNova) 'GPN0024
                    glfHistorico.Seq_Contrato = CShort(glfSqContratoDestino)
                    glfHistorico.DataInicioHistorico = Format6(glfDtTrans, "dd/mm/yyyy")

                    'GPN9999 - Alteração - cdempresa -> glbcdempresa
                    glfString = "E|" & glfCdMatricula & "|" & glfSqContrato & "|" & Val(MskCdTipoAdmissao.Text)
                    glfString = glfString & "|" & Val(MskCdTipoDesligamento.Text) & "|" & glbCdEmpresa & "|" & Val(glfCdFilialOrigem)
                    glfString = glfString & "|" & Val(glfCdLocalOrigem) & "|O|0|" & If(OptLegal.Value = True, "'L'", "'A'")
                    ' The global company database is swapped to the destination only for the
                    ' Servico call, so the service works on the destination; it is restored right
                    ' after a successful call.
                    glfDataBaseEmpresaAux = glbDataBaseEmpresa
                    glfDataBaseEmpresaODBCAux = glbDatabaseEmpresaODBC

                    glbDataBaseEmpresa = glfDatabaseEmpresaDestino
                    glbDatabaseEmpresaODBC = glfDataBaseEmpresaDestinoODBC

                    If Not glfHistorico.Servico(4 & "|" & 22 & "|" & glfString, Nothing) Then
                        glfHistorico = Nothing
                        GoTo proc_Err
                    End If
                    glbDataBaseEmpresa = glfDataBaseEmpresaAux
                    glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCAux
                    glfSQL = "SELECT * FROM " & vbCrLf & _
                             "HistoricoLotacao" & vbCrLf & _
                             "WHERE cdMatricula = " & glfMatriculaNova & vbCrLf & _
                             "    AND sqContrato = " & glfSqContratoDestino & vbCrLf & _
                             "    AND DtTransferencia = '" & Format6(glfDtTrans, "mm/dd/yyyy") & "'" & vbCrLf & _
                             "    AND TpTransferencia = 'E' " & vbCrLf & _
                             "    AND CdMatriculaTransf = " & glfCdMatricula & vbCrLf & _
                             "    AND SqContratoTransf = " & glfSqContrato & vbCrLf & _
                             "    AND CdTipoAdmissao = " & Val(MskCdTipoAdmissao.Text) & vbCrLf & _
                             "    AND CdTipoDesligamento = " & Val(MskCdTipoDesligamento.Text) & vbCrLf & _
                             "    AND CdEmpresaTransf =  " & glbCdEmpresa & vbCrLf & _
                             "    AND CdFilialTransf =  " & glfCdFilialOrigem & vbCrLf & _
                             "    AND CdLocalTransf =  " & glfCdLocalOrigem & vbCrLf & _
                             "    AND inServico =  '" & If(OptLegal.Value = True, "L", "A") & "'" & vbCrLf & _
                             "    AND InTransferencia = 'O'"
                    If Not supCreateRecordset(glfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpWork) Then Exit Sub
                    If Not (snpWork.EOF) Then
                        GravaHistoricoLotacaoLOG(snpWork, 8)
                    End If
                    ' Closes the origin contract. Rescission date, rescission calculation date and
                    ' transfer date are all set to glfDtTrans, together with the dismissal type
                    ' and pointers to the destination company, matrícula and contract.
                    sSql = "UPDATE Funcionario SET " & vbCrLf & _
                        "DtRescisao = '" & Format6(CDate6(glfDtTrans), "mm/dd/yyyy") & "'" & vbCrLf & _
                        ",dtCalcRescisao = '" & Format6(CDate6(glfDtTrans), "mm/dd/yyyy") & "'" & vbCrLf & _
                        ",CdDesligamento = " & Val(MskCdTipoDesligamento.Text) & vbCrLf & _
                        ",dtTransfDestino = '" & Format6(CDate6(glfDtTrans), "mm/dd/yyyy") & "'" & vbCrLf & _
                        ",inServicoDestino = '" & supDuplicaAspas(If(OptLegal.Value = True, "L", "A")) & "'" & vbCrLf & _
                        ",cdEmpresaDestino = " & Val(mskcdEmpresa.Text) & vbCrLf & _
                        ",cdMatriculaDestino = " & glfMatriculaNova & vbCrLf & _
                        ",sqContratoDestino = " & glfSqContratoDestino & vbCrLf & _
                        "WHERE cdMatricula = " & glfCdMatricula & vbCrLf & _
                        "    AND sqContrato = " & glfSqContrato & vbCrLf
                    If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err
                    ' GeraNrFichaRegistro has to run before the destination UPDATE, because the
                    ' statement reads glfNrFichaRegistroEmpresa or glfNrFichaRegistroFilial.
                    ' glfInFichaRegistro "G" picks the company number; any other value picks the
                    ' branch number.
                    GeraNrFichaRegistro()
                    ' Destination side: the admission type, the transfer date and pointers back to
                    ' the origin company, matrícula and contract are written to the new matrícula
                    ' and contract in the destination database.
                    sSql = "UPDATE Funcionario SET " 'GPN0003
                    sSql = sSql & " CdAdmissao = " & Val(MskCdTipoAdmissao.Text) 'GPN0003
                    sSql = sSql & " , dtTransfOrigem = #" & Format6(CDate6(glfDtTrans), "mm/dd/yyyy") & "#"
                    sSql = sSql & " , inServicoOrigem = """ & supDuplicaAspas(If(OptLegal.Value = True, "L", "A")) & """"
                    sSql = sSql & " , cdEmpresaOrigem = " & glbCdEmpresa
                    sSql = sSql & " , cdMatriculaOrigem = " & glfCdMatricula
                    sSql = sSql & " , sqContratoOrigem = " & glfSqContrato

                    If glfInFichaRegistro = "G" Then
                        sSql = sSql & " , NrFichaRegistro = " & glfNrFichaRegistroEmpresa
                    Else
                        sSql = sSql & " , NrFichaRegistro = " & glfNrFichaRegistroFilial
                    End If

                    sSql = sSql & " WHERE cdMatricula =" & glfMatriculaNova
                    sSql = sSql & " AND sqContrato = " & glfSqContratoDestino
                    '****************************
                    If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err
                End If
            Else

                ' Atualizar funcionario
                If OptAtualizar.Value = True Then
                    ' Non-Legal path with OptAtualizar: the same destination Funcionario update
                    ' but without CdAdmissao, and the origin Funcionario row is not changed.
                    glfNrProcedimento = 2063
                    'GPN9999 - Alteração - cdempresa -> glbcdempresa
                    Call GeraNrFichaRegistro()
                    sSql = "UPDATE Funcionario SET " 'GPN0003
                    sSql = sSql & " dtTransfOrigem = #" & Format6(CDate6(glfDtTrans), "mm/dd/yyyy") & "#"
                    sSql = sSql & " , inServicoOrigem = """ & supDuplicaAspas(If(OptLegal.Value = True, "L", "A")) & """"
                    sSql = sSql & " , cdEmpresaOrigem = " & glbCdEmpresa
                    sSql = sSql & " , cdMatriculaOrigem = " & glfCdMatricula
                    sSql = sSql & " , sqContratoOrigem = " & glfSqContrato

                    If glfInFichaRegistro = "G" Then
                        sSql = sSql & " , NrFichaRegistro = " & glfNrFichaRegistroEmpresa
                    Else
                        sSql = sSql & " , NrFichaRegistro = " & glfNrFichaRegistroFilial
                    End If

                    sSql = sSql & " WHERE cdMatricula =" & glfMatriculaNova
                    sSql = sSql & " AND sqContrato = " & glfSqContratoDestino

                    If Not supCreateRecordset(sSql, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.snpDynaset, glbPlataforma) Then GoTo proc_Err

                    glfHistorico = New clsHistorico
                    glfHistorico.matricula = CInt(glfMatriculaNova)
                    glfHistorico.Seq_Contrato = CShort(glfSqContratoDestino)
                    glfHistorico.DataInicioHistorico = Format6(glfDtTrans, "dd/mm/yyyy")
                    ' This history string uses 0 for the admission and dismissal types and an
                    ' unquoted A. The lookup below matches CdTipoAdmissao 0, CdTipoDesligamento 0
                    ' and inServico 'A' to match.
                    glfString = "E|" & glfCdMatricula & "|" & glfSqContrato & "|0"
                    glfString = glfString & "|0|" & glbCdEmpresa & "|" & Val(glfCdFilialOrigem)
                    glfString = glfString & "|" & Val(glfCdLocalOrigem) & "|O|0|A"

                    glfDataBaseEmpresaAux = glbDataBaseEmpresa
                    glfDataBaseEmpresaODBCAux = glbDatabaseEmpresaODBC

                    glbDataBaseEmpresa = glfDatabaseEmpresaDestino
                    glbDatabaseEmpresaODBC = glfDataBaseEmpresaDestinoODBC

                    If Not (glfHistorico.Servico(4 & "|" & 22 & "|" & glfString, Nothing)) Then
                        'UPGRADE_NOTE: O objeto glfHistorico pode não ser destruído até o Coletor de Lixo ser executado.
                        glfHistorico = Nothing
                        GoTo proc_Err

                    End If
                    glbDataBaseEmpresa = glfDataBaseEmpresaAux
                    glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCAux

                    glfSQL = "SELECT *" & vbCrLf & "FROM HistoricoLotacao" & vbCrLf & "WHERE cdMatricula = " & glfMatriculaNova & vbCrLf & "	AND sqContrato = " & glfSqContratoDestino & vbCrLf & "	AND DtTransferencia = '" & Format6(glfDtTrans, "mm/dd/yyyy") & "'" & vbCrLf & "	AND TpTransferencia = 'E' " & vbCrLf & "	AND CdMatriculaTransf = " & glfCdMatricula & vbCrLf & "	AND SqContratoTransf = " & glfSqContrato & vbCrLf & "	AND CdTipoAdmissao = 0" & vbCrLf & "	AND CdTipoDesligamento = 0" & vbCrLf & "	AND CdEmpresaTransf = " & glbCdEmpresa & vbCrLf & "	AND CdFilialTransf = " & glfCdFilialOrigem & vbCrLf & "	AND CdLocalTransf = " & glfCdLocalOrigem & vbCrLf & "	AND inServico = 'A'" & vbCrLf & "	AND InTransferencia = 'O'"
                    If Not supCreateRecordset(glfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpSnapShot, glbPlataforma, snpWork) Then Exit Sub
                    If Not (snpWork.EOF) Then
                        GravaHistoricoLotacaoLOG(snpWork, 9)
                    End If
                    'GPN9999 - Alteração - cdempresa -> glbcdempresa
                End If
            End If
            ' The audit entry records the transfer date, the destination company and both
            ' matrícula/contract pairs. It is called whenever no matrícula error occurred,
            ' whatever OptAtualizar says.
            supLogAtualizacao(sbbButtonBar.Menu, "INC TRANSFERENCIAEMPRESA-dtTransf: " & Format6(glfDtTrans, "dd/mm/yyyy") & "; CdEmpresaTransf:" & mskcdEmpresa.Text & "; cdMatricula:" & glfCdMatricula & "; sqContrato:" & glfSqContrato & "; CdMatriculaTransf:" & glfMatriculaNova & "; SqContratoTransf:" & glfSqContratoDestino)
        End If

        ' Only with OptAtualizar is the final service run against the destination database, using
        ' glbDtRef as the history start date, and then the transaction committed. Without
        ' OptAtualizar, every change since supBeginTrans is rolled back.
        If OptAtualizar.Value = True Then

            '*****
            'DATABASE EMPRESA DESTINO
            glfHistorico = New clsHistorico
            glfHistorico.matricula = CInt(glfMatriculaNova) 'GPN0024
            glfHistorico.Seq_Contrato = CShort(glfSqContratoDestino)
            glfHistorico.DataInicioHistorico = Format6(glbDtRef, "dd/mm/yyyy")

            glfDataBaseEmpresaAux = glbDataBaseEmpresa
            glfDataBaseEmpresaODBCAux = glbDatabaseEmpresaODBC

            glbDataBaseEmpresa = glfDatabaseEmpresaDestino
            glbDatabaseEmpresaODBC = glfDataBaseEmpresaDestinoODBC

            ' If this call fails, the global database settings are put back before the jump to
            ' proc_Err, so later code does not keep working on the destination.
            If Not (glfHistorico.Servico(21 & "|" & 14 & "|TR_EMPRESA|" & OptLegal.Value, Nothing)) Then
                glbDataBaseEmpresa = glfDataBaseEmpresaAux
                glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCAux

                glfHistorico = Nothing
                GoTo proc_Err

            End If
            glbDataBaseEmpresa = glfDataBaseEmpresaAux
            glbDatabaseEmpresaODBC = glfDataBaseEmpresaODBCAux
            ' The commit is reached only after every section, every TransfereTabela call and both
            ' Servico stages have succeeded.
            supCommitTrans()

        Else
            supRollback()
        End If

        glfNrProcedimento = 2064

        ' Restores the default mouse pointer on the normal exit path.
        Screen6.MousePointer = MousePointerConstants.vbDefault
        Exit Sub
proc_Err:
        ' On Error Resume Next makes the cleanup best-effort: the rollback and closing
        ' snpHistoricoCargo (which may already be closed) cannot raise again. glfAbandona and
        ' glfIdTeveOcorrencia are left True as the visible result of a failed run.
        On Error Resume Next
        supRollback()
        glfAbandona = True

        On Error Resume Next
        glfIdTeveOcorrencia = True
        snpHistoricoCargo.Close()

        Exit Sub
error_negocio:
        ' Business-rule stop, reached from an unmapped code or a failed origin exclusion. It marks
        ' the occurrence and then continues into proc_Err for the rollback and cleanup.
        On Error Resume Next
        glfIdTeveOcorrencia = True ' indica que nao deve atualizar
        Resume proc_Err


    End Sub

End Class
