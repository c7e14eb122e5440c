' Converts time-range settings kept in backup tables into absence groups, all inside one
' transaction. A single routine reads the current highest group code and walks the backed-up
' ranges selected by their flag. For each range it may build two new groups: one from its absence
' rows flagged as losing the period, and one from those flagged as suspending it. Each group gets
' a header row, a link row back to the range, one catch-all day row and one item per matching
' absence. Any failed statement or raised error jumps to a shared handler, which rolls back, logs
' the last SQL and the error, and marks the run as cancelled.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades2

    ''' <summary>
    ''' New group codes continue from the current maximum, so they do not collide with existing
    ''' groups. For example, with a maximum of 12, a range with both lose and suspend rows gets
    ''' groups 13 and 14, and a later range with only suspend rows gets 15.
    ''' </summary>
    Public Sub ConvertTimeRangeTableWithoutLeaveOption()

        ' A Short holds at most 32767, so counting past it raises an overflow error, which the
        ' handler turns into a rollback.
        Dim vnCdGrupo As Short

        Call supBeginTrans()
        ' The handler is armed only after the transaction begins, so the rollback in Erro always
        ' has an open transaction to undo.
        On Error GoTo Erro

        ' coalesce turns an empty GrupoFaltaAfast into 0, so numbering then starts at 1.
        glbSQL = "Select coalesce(max(cdGrupo),0) as MaiorGrupo " & _
                " from GrupoFaltaAfast"
        ' If this query cannot be opened, control passes the End If and falls into Erro, rolling
        ' back the whole conversion.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
            If snpWork.RecordCount > 0 Then
                vnCdGrupo = snpWork("MaiorGrupo").Value
            End If
            snpWork.Close()

            ' Only backup ranges with inApuraFaltasAfastSeparado = -1 are converted, and only
            ' while the NOT EXISTS subquery over the two backup absence tables finds no row.
            glbSQL = "Select * from FaixaTempoBackup" & _
                    " where ( inApuraFaltasAfastSeparado = -1" & _
                    " and not exists " & _
                    "(Select FaixaTempoAfastamentoDiaBackup.cdFaixa from FaixaTempoAfastamentoDiaBackup,FaixaTempoAfastBackup" & _
                    " where FaixaTempoAfastamentoDiaBackup.cdFaixa = FaixaTempoAfastBackup.cdFaixa" & _
                    " and FaixaTempoAfastBackup.cdFaixa = FaixaTempoAfastamentoDiaBackup.cdFaixa" & _
                    " and FaixaTempoAfastamentoDiaBackup.cdAfastamento = FaixaTempoAfastBackup.cdAfastamento))"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then
                Do While Not snpWork.EOF

                    ' Flags use -1 as their set value, matching the values this routine writes.
                    glbSQL = "Select * from FaixaTempoAfastBackup" & _
                            " where cdFaixa = " & snpWork("cdFaixa").Value & _
                            "   and inPerdePeriodo = -1"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork1) Then
                        ' An empty result creates no lose-period group for this range, but the
                        ' suspend case below is still checked.
                        If Not snpWork1.EOF Then
                            vnCdGrupo = vnCdGrupo + 1

                            ' The name combines the range code and description, passed through
                            ' supDuplicaAspas and wrapped in double quotes as a string literal.
                            ' The lose and suspend groups of one range get identical names.
                            glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)" & _
                                    " VALUES (" & _
                                    vnCdGrupo & _
                                    ",""" & supDuplicaAspas("Tempo de Serviço " & snpWork("cdFaixa").Value & " - " & snpWork("dsFaixa").Value) & """)"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then GoTo Erro

                            glbSQL = "INSERT INTO FaixaTempoGrupoFXA (" & _
                                  "cdFaixa," & _
                                  "cdGrupo," & _
                                  "inPerdePeriodo," & _
                                  "inSuspendePeriodo" & _
                                  ")" & _
                                  " Values ("

                            ' The link row takes inPerdePeriodo from the first matching row,
                            ' because the cursor has not moved yet, and writes 0 for the suspend
                            ' flag. Each group therefore carries one of the two flags.
                            glbSQL = glbSQL & _
                                  snpWork("cdFaixa").Value & "," & _
                                  vnCdGrupo & "," & _
                                  snpWork1("inPerdePeriodo").Value & "," & _
                                  "0" & _
                                  ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then GoTo Erro

                            ' One day row is written with sequence 1, days 1 to 9999 and table
                            ' value 99999, giving the group a single bracket.
                            glbSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA (" & _
                                " CdGrupo, " & _
                                "nrSequencia, " & _
                                "NrDiasDe, " & _
                                "NrDiasAte, " & _
                                "NrDiasTabela)" & _
                                "VALUES (" & _
                                vnCdGrupo & "," & 1 & "," & _
                                1 & "," & _
                                9999 & "," & _
                                99999 & _
                            ")"

                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                                ' The loop begins at the same first row used for the link row, so
                                ' every matching absence becomes a type-2 item with its own
                                ' interval and inNaoAlteraPeriodoFerias set to -1.
                                Do While Not snpWork1.EOF
                                    glbSQL = "INSERT INTO GRUPOFALTAAFASTITEM (" & _
                                        "CdGrupo, " & _
                                        "tpItem, " & _
                                        "cdItem, " & _
                                        "sqIntervalo, " & _
                                        "inNaoAlteraPeriodoFerias)" & _
                                        "VALUES (" & _
                                        vnCdGrupo & "," & _
                                        2 & "," & _
                                        snpWork1("cdAfastamento").Value & "," & _
                                        snpWork1("sqIntervalo").Value & "," & _
                                        "-1" & _
                                        ")"

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then GoTo Erro

                                    snpWork1.MoveNext()
                                Loop
                            Else
                                ' A failed day-row insert aborts the whole conversion instead of
                                ' leaving a group without items.
                                GoTo Erro
                            End If

                        End If
                    Else
                        ' Failing to open the absence query aborts everything rather than skipping
                        ' just this range.
                        GoTo Erro
                    End If


                    ' The suspend case repeats the steps above against the inSuspendePeriodo flag,
                    ' reopening snpWork1 for this query.
                    glbSQL = "Select * from FaixaTempoAfastBackup" & _
                            " where cdFaixa = " & snpWork("cdFaixa").Value & _
                            "   and inSuspendePeriodo = -1"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork1) Then
                        If Not snpWork1.EOF Then

                            ' The counter advances only when suspend rows exist, so codes stay
                            ' consecutive with no gaps for empty cases.
                            vnCdGrupo = vnCdGrupo + 1

                            glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)" & _
                                    " VALUES (" & _
                                    vnCdGrupo & _
                                    ",""" & supDuplicaAspas("Tempo de Serviço " & snpWork("cdFaixa").Value & " - " & snpWork("dsFaixa").Value) & """)"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then GoTo Erro

                            glbSQL = "INSERT INTO FaixaTempoGrupoFXA (" & _
                                  "cdFaixa," & _
                                  "cdGrupo," & _
                                  "inPerdePeriodo," & _
                                  "inSuspendePeriodo" & _
                                  ")" & _
                                  " Values ("

                            ' This mirrors the lose case: the lose flag is fixed at 0 and the
                            ' suspend flag comes from the first matching row.
                            glbSQL = glbSQL & _
                                  snpWork("cdFaixa").Value & "," & _
                                  vnCdGrupo & "," & _
                                  "0," & _
                                  snpWork1("inSuspendePeriodo").Value & _
                                  ")"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then GoTo Erro

                            glbSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA (" & _
                                " CdGrupo, " & _
                                "nrSequencia, " & _
                                "NrDiasDe, " & _
                                "NrDiasAte, " & _
                                "NrDiasTabela)" & _
                                "VALUES (" & _
                                vnCdGrupo & "," & 1 & "," & _
                                1 & "," & _
                                9999 & "," & _
                                99999 & _
                            ")"

                            ' A failed insert here is routed to Erro through the Else branch
                            ' below.
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then

                                Do While Not snpWork1.EOF
                                    glbSQL = "INSERT INTO GRUPOFALTAAFASTITEM (" & _
                                        "CdGrupo, " & _
                                        "tpItem, " & _
                                        "cdItem, " & _
                                        "sqIntervalo, " & _
                                        "inNaoAlteraPeriodoFerias)" & _
                                        "VALUES (" & _
                                        vnCdGrupo & "," & _
                                        2 & "," & _
                                        snpWork1("cdAfastamento").Value & "," & _
                                        snpWork1("sqIntervalo").Value & "," & _
                                        "-1" & _
                                        ")"

                                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Comando, glbPlataforma) Then GoTo Erro

                                    snpWork1.MoveNext()
                                Loop
                            Else
                                GoTo Erro
                            End If
                        End If
                    Else
                        GoTo Erro
                    End If
                    ' snpWork1 is closed once per range, after both the lose and suspend queries
                    ' have used it.
                    snpWork1.Close()
                    snpWork.MoveNext()
                Loop
            Else
                GoTo Erro
            End If
            ' The outer recordset is closed only after every selected range has been processed.
            snpWork.Close()

            ' The commit happens only after all ranges are converted, and Exit Sub keeps the
            ' success path from running the handler.
            Call supCommitTrans()
            Exit Sub
        End If

' Erro is reached both by explicit GoTo after a failed statement and by any runtime error such as
' the Short overflow.
Erro:
        Call supRollback()
        ' glbSQL still holds the last statement built, which is the one that failed or was running
        ' when the error was raised.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())

        ' After a rollback this global flag is the only trace of the failure left for the rest of
        ' the program.
        glbRelatorioCancelado = True
    End Sub

End Module
