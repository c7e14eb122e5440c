' Migrates time-of-service ranges into absence groups inside one transaction. It reads the highest
' existing group code, selects qualifying FaixaTempo ranges, and for each range builds up to two
' new groups from its FaixaTempoFalta rows: one from rows flagged inPerdePeriodo and one from rows
' flagged inSuspendePeriodo. Each group gets a header row, a link row back to the range, a single
' day band and one item per absence code. A statement or recordset open that returns False jumps
' to a shared handler that rolls back, logs the last SQL with the error, and flags the report as
' cancelled.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Module AbsenceGroupConverter

    Public Sub MigrateTimeRangeAbsenceGroups()

        ' Held as a Short, so incrementing past 32767 raises an overflow error, which the On Error
        ' handler routes to Trata_Erro, rolling back every group inserted so far.
        Dim iCdGrupo As Short

        ' These two calls run before On Error GoTo is set, so an error raised inside them is not
        ' handled by Trata_Erro.
        Call subAtualizaTabelaSegurancaConverte(6)
        supBeginTrans()
        On Error GoTo Trata_Erro

        ' coalesce makes the query yield 0 on an empty table, so the first new group gets code 1;
        ' with a current maximum of 12, the first range having both kinds of rows receives groups
        ' 13 and 14.
        glbSQL = "Select coalesce(max(cdGrupo),0) as MaiorGrupo  from GrupoFaltaAfast"

        ' If this open fails, control falls past the Exit Sub inside the If and reaches
        ' Trata_Erro, so the transaction is rolled back.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork) Then

            If snpWork.RecordCount > 0 Then
                iCdGrupo = snpWork("MaiorGrupo").Value
            End If

            snpWork.Close()

            ' A range qualifies when inApuraFaltasAfastSeparado is 0 and inGrupo is 0, or when
            ' inApuraFaltasAfastSeparado is -1 and the NOT EXISTS over the join of
            ' FaixaTempoFaltaDia and FaixaTempoFalta finds no row.
            glbSQL = "Select * from FaixaTempo"
            glbSQL = glbSQL & " where (inApuraFaltasAfastSeparado = 0"
            glbSQL = glbSQL & "   and inGrupo = 0) or "
            glbSQL = glbSQL & "( inApuraFaltasAfastSeparado = -1"
            glbSQL = glbSQL & " and not exists (Select FaixaTempoFaltaDia.cdFaixa from FaixaTempoFaltaDia,FaixaTempoFalta"
            glbSQL = glbSQL & " where FaixaTempoFaltaDia.cdFaixa = FaixaTempoFalta.cdFaixa"
            glbSQL = glbSQL & " and FaixaTempoFalta.cdFaixa = FaixaTempoFaltaDia.cdFaixa"
            glbSQL = glbSQL & " and FaixaTempoFaltaDia.cdFalta = FaixaTempoFalta.cdFalta))"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork) Then

                Do While Not snpWork.EOF

                    ' First pass: only the range's absence links flagged inPerdePeriodo = -1; an
                    ' empty result creates no group for this pass.
                    glbSQL = "Select * from FaixaTempoFalta"
                    glbSQL = glbSQL & " where cdFaixa = " & snpWork("cdFaixa").Value
                    glbSQL = glbSQL & "   and inPerdePeriodo = -1"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork1) Then

                        If snpWork1.EOF = False Then

                            ' The code is advanced only when rows exist, so new group codes stay
                            ' contiguous with no gaps for empty passes.
                            iCdGrupo = iCdGrupo + 1

                            glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
                            glbSQL = glbSQL & " VALUES ("
                            glbSQL = glbSQL & iCdGrupo
                            ' The name is built from the range code and description, and the
                            ' second pass builds the same name, so one range can produce two
                            ' groups with identical names but different codes.
                            glbSQL = glbSQL & ",""" & supDuplicaAspas("Tempo de Serviço " & snpWork("cdFaixa").Value & " - " & snpWork("dsFaixa").Value) & """)"

                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = False Then
                                GoTo Trata_Erro
                            End If

                            glbSQL = "INSERT INTO FaixaTempoGrupoFXA ("
                            glbSQL = glbSQL & "cdFaixa,"
                            glbSQL = glbSQL & "cdGrupo,"
                            glbSQL = glbSQL & "inPerdePeriodo,"
                            glbSQL = glbSQL & "inSuspendePeriodo"
                            glbSQL = glbSQL & ")"
                            glbSQL = glbSQL & " Values ("
                            glbSQL = glbSQL & snpWork("cdFaixa").Value & ","
                            glbSQL = glbSQL & iCdGrupo & ","
                            ' snpWork1 still sits on its first row and the query filtered on -1,
                            ' so the link records -1 for losing the period and 0 for suspending
                            ' it.
                            glbSQL = glbSQL & snpWork1("inPerdePeriodo").Value & ","
                            glbSQL = glbSQL & "0"
                            glbSQL = glbSQL & ")"

                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = False Then
                                GoTo Trata_Erro
                            End If

                            ' Every new group gets exactly one day band with sequence 1, covering
                            ' days 1 through 9999 and storing 99999 as its table value.
                            glbSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA ("
                            glbSQL = glbSQL & " CdGrupo, "
                            glbSQL = glbSQL & "nrSequencia, "
                            glbSQL = glbSQL & "NrDiasDe, "
                            glbSQL = glbSQL & "NrDiasAte, "
                            glbSQL = glbSQL & "NrDiasTabela)"
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & iCdGrupo & ","
                            glbSQL = glbSQL & 1 & ","
                            glbSQL = glbSQL & 1 & ","
                            glbSQL = glbSQL & 9999 & ","
                            glbSQL = glbSQL & 99999
                            glbSQL = glbSQL & ")"

                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = False Then
                                GoTo Trata_Erro
                            End If

                            ' Iteration begins at the first row because the EOF test did not move
                            ' the cursor; each row becomes an item of type 1 pointing at its
                            ' cdFalta, interval 1, with inNaoAlteraPeriodoFerias set to -1.
                            Do While Not snpWork1.EOF

                                glbSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                                glbSQL = glbSQL & "CdGrupo, "
                                glbSQL = glbSQL & "tpItem, "
                                glbSQL = glbSQL & "cdItem, "
                                glbSQL = glbSQL & "sqIntervalo, "
                                glbSQL = glbSQL & "inNaoAlteraPeriodoFerias)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & iCdGrupo & ","
                                glbSQL = glbSQL & 1 & ","
                                glbSQL = glbSQL & snpWork1("cdFalta").Value & ","
                                glbSQL = glbSQL & 1 & ","
                                glbSQL = glbSQL & "-1"
                                glbSQL = glbSQL & ")"

                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = False Then
                                    GoTo Trata_Erro
                                End If

                                snpWork1.MoveNext()

                            Loop

                        End If

                        snpWork1.Close()

                    Else
                        ' Failing to open this lookup aborts the whole migration instead of
                        ' skipping the range.
                        GoTo Trata_Erro
                    End If

                    ' Second pass repeats the same four inserts for links flagged
                    ' inSuspendePeriodo = -1, reusing snpWork1 after it was closed above.
                    glbSQL = "Select * from FaixaTempoFalta"
                    glbSQL = glbSQL & " where cdFaixa = " & snpWork("cdFaixa").Value
                    glbSQL = glbSQL & "   and inSuspendePeriodo = -1"

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenForwardOnly, glbPlataforma, snpWork1) Then

                        If snpWork1.EOF = False Then

                            iCdGrupo = iCdGrupo + 1

                            glbSQL = "INSERT INTO GRUPOFALTAAFAST (CdGrupo, NmGrupo)"
                            glbSQL = glbSQL & " VALUES ("
                            glbSQL = glbSQL & iCdGrupo
                            glbSQL = glbSQL & ",""" & supDuplicaAspas("Tempo de Serviço " & snpWork("cdFaixa").Value & " - " & snpWork("dsFaixa").Value) & """)"

                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = False Then
                                GoTo Trata_Erro
                            End If

                            glbSQL = "INSERT INTO FaixaTempoGrupoFXA ("
                            glbSQL = glbSQL & "cdFaixa,"
                            glbSQL = glbSQL & "cdGrupo,"
                            glbSQL = glbSQL & "inPerdePeriodo,"
                            glbSQL = glbSQL & "inSuspendePeriodo"
                            glbSQL = glbSQL & ")"
                            glbSQL = glbSQL & " Values ("
                            glbSQL = glbSQL & snpWork("cdFaixa").Value & ","
                            glbSQL = glbSQL & iCdGrupo & ","
                            ' Mirror of the first pass: losing is written as 0 and suspending
                            ' takes the first row's flag, which the filter makes -1.
                            glbSQL = glbSQL & "0,"
                            glbSQL = glbSQL & snpWork1("inSuspendePeriodo").Value
                            glbSQL = glbSQL & ")"

                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = False Then
                                GoTo Trata_Erro
                            End If

                            glbSQL = "INSERT INTO GRUPOFALTAAFASTITEMDIA ("
                            glbSQL = glbSQL & " CdGrupo, "
                            glbSQL = glbSQL & "nrSequencia, "
                            glbSQL = glbSQL & "NrDiasDe, "
                            glbSQL = glbSQL & "NrDiasAte, "
                            glbSQL = glbSQL & "NrDiasTabela)"
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & iCdGrupo & ","
                            glbSQL = glbSQL & 1 & ","
                            glbSQL = glbSQL & 1 & ","
                            glbSQL = glbSQL & 9999 & ","
                            glbSQL = glbSQL & 99999
                            glbSQL = glbSQL & ")"

                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = False Then
                                GoTo Trata_Erro
                            End If

                            Do While Not snpWork1.EOF

                                glbSQL = "INSERT INTO GRUPOFALTAAFASTITEM ("
                                glbSQL = glbSQL & "CdGrupo, "
                                glbSQL = glbSQL & "tpItem, "
                                glbSQL = glbSQL & "cdItem, "
                                glbSQL = glbSQL & "sqIntervalo, "
                                glbSQL = glbSQL & "inNaoAlteraPeriodoFerias)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & iCdGrupo & ","
                                glbSQL = glbSQL & 1 & ","
                                glbSQL = glbSQL & snpWork1("cdFalta").Value & ","
                                glbSQL = glbSQL & 1 & ","
                                glbSQL = glbSQL & "-1"
                                glbSQL = glbSQL & ")"

                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = False Then
                                    GoTo Trata_Erro
                                End If

                                snpWork1.MoveNext()

                            Loop

                        End If

                        snpWork1.Close()

                    Else
                        GoTo Trata_Erro
                    End If

                    snpWork.MoveNext()

                Loop

                snpWork.Close()

                ' After all ranges are processed, the audit call checks whether FaixaTempoBackup
                ' already has inJaCorrigiu; when it reports the column absent, the column is
                ' added, subAtualizaTabelaSegurancaConverte is called with 0 and the transaction
                ' is committed, all inside this branch.
                If AuditaBaseDados_AuditaDB("GP", "FaixaTempoBackup", "inJaCorrigiu", " ", 0) = False Then

                    glbSQL = "ALTER TABLE FaixaTempoBackup ADD COLUMN inJaCorrigiu SMALLINT"

                    ' This call passes 128 as its second argument where every other call here
                    ' passes 0.
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

                    Call subAtualizaTabelaSegurancaConverte(0)

                    supCommitTrans()

                End If

                ' Leaving here keeps a completed run from falling into the error handler placed
                ' directly below.
                Exit Sub

            End If

        End If

Trata_Erro:

        ' Rolls back everything since supBeginTrans, including groups already created for earlier
        ' ranges.
        supRollback()

        ' glbSQL still holds the last statement built, so the log shows the query or insert that
        ' was in progress when the failure happened.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())

        ' The failure is reported to callers only through this global flag and the log file.
        glbRelatorioCancelado = True

    End Sub
End Module
