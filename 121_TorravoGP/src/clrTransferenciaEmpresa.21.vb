' Copies one contract's financial-sheet rows from the source company database into the destination
' company database, for FichaFinanceira, FichaFinanceiraHeader, FichaFinanceiraHeaderSistema and
' FichaFinanceiraSistema. Each table follows the same path: drop the work table glfNomeWork, fill
' it by SELECT ... INTO from the source, re-key its rows to glfMatriculaNova and
' glfSqContratoDestino, then read it back and insert each row at the destination through
' MontaInsert. The optLegal option picks the path. One path copies only the previous month's rows.
' The other copies the whole history, translates verba codes, records a summary and, only when
' optAtualizar is set, replaces the destination rows. State is shared through class fields such as
' glfNrProcedimento, glfIdTeveOcorrencia, glfMsg and glfAbandona, and through glbSnapShot, which
' receives the result of every supCreateRecordset call made without a recordset argument.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrTransferenciaEmpresa : Inherits SUControlador

        ''' <summary>
        ''' snpTabelaOrigem is used as a scratch recordset: it is reopened over the source table or
        ''' the work table before each read and closed before the next stage. Required steps that
        ''' fail jump to Abandona. Normal completion, and the early exits for empty source data or a
        ''' recorded occurrence, go through Retorno, which drops the work table. A cancellation seen
        ''' in glbRelatorioCancelado leaves with Exit Sub and skips both labels.
        ''' </summary>
        Private Sub GravaTabelasParte1_2(ByVal snpTabelaOrigem As DAORecordset)

            Try

                ' Cleared at entry so a flag left by an earlier call does not stop this one. The
                ' non-legal stages clear it again and test it after scanning their rows.
                glfIdTeveOcorrencia = 0

                ' glfNrProcedimento is a step marker that is updated before each stage. Because it
                ' is a field, it still holds the last stage reached when the method stops at
                ' Abandona or in the Catch.
                glfNrProcedimento = 84

                ' In legal mode only the month before glbDtRef is copied, for verbas 1005 and 1007
                ' in the sheet tables. Codes are not translated and no destination rows are
                ' deleted first. After this branch the optLegal = False test further down is
                ' false, so control falls through to Retorno.
                If optLegal.Value Then
                    glfNrProcedimento = 85

                    ' Checks whether the source already holds TpCalculo 9 rows for the reference
                    ' month. No recordset argument is passed, so the result lands in glbSnapShot,
                    ' which is why glbSnapShot is tested and closed next. Dates enter the SQL text
                    ' as mm/dd/yyyy strings.
                    If Not supCreateRecordset(String.Format("SELECT cdMatricula
                    FROM FichaFinanceira
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND DtCompetencia = '{2}'
                    	AND TpCalculo = 9", glfCdMatricula, glfSqContrato, VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.SnapShot, glbPlataforma) Then
                        ' Any failed query is treated as fatal. Abandona sets the failure flags
                        ' and leaves the work table in place.
                        GoTo Abandona
                    End If

                    ' When such rows exist, DeletaCalculoMatricula is called for the source
                    ' pessoa, matricula and contract at glbDtRef with calculation type 9 before
                    ' the copy goes on.
                    If Not glbSnapShot.EOF Then
                        glfNrProcedimento = 86

                        Call DeletaCalculoMatricula(glfCdPessoaOrigem, glfCdMatricula, glfSqContrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                    End If
                    glbSnapShot.Close()

                    ' The return value is ignored, so the run continues whether or not a work
                    ' table existed. SELECT INTO below needs the name to be free, because SQL
                    ' Server refuses to create a table that already exists.
                    supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                    ' Copies into the work table the source rows for verbas 1005 and 1007 with
                    ' tpCalculo 9, taken from the month before glbDtRef. DateAdd6 with "m" and -1
                    ' moves the reference back one month, so a March reference reads the February
                    ' competence. The target is qualified as NomeDatabaseGPWork.DBO.name because
                    ' the statement runs on the source company connection.
                    If Not supCreateRecordset(String.Format("SELECT FichaFinanceira.*
                    INTO {0}.DBO.{1}
                    FROM FichaFinanceira
                    WHERE CdMatricula = {2}
                    	AND sqContrato = {3}
                    	AND dtCompetencia = '{4}'
                    	AND cdVerba IN (1005, 1007)
                    	AND tpCalculo = 9", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato, VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0)),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.Execute, glbPlataforma) Then
                        snpTabelaOrigem.Close()
                        GoTo Abandona
                    End If

                    ' There is no WHERE clause, so every work row is re-keyed to the destination
                    ' matricula and contract. This relies on the table having just been rebuilt
                    ' with only this contract's rows.
                    If Not supCreateRecordset(String.Format("UPDATE {0}
                    SET CdMatricula = {1}
                    	,sqContrato = {2}", glfNomeWork, glfMatriculaNova, glfSqContratoDestino),
                    0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TipoRecordset.Execute, glbPlataforma) Then
                        snpTabelaOrigem.Close()
                        GoTo Abandona
                    End If

                    ' Reset per table so the progress caption counts from 1 for each table.
                    glfNrRegistros = 0

                    ' The rows are read back from the work table, not from the source, so each
                    ' INSERT built from them already carries the new matricula and contract.
                    If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                        GoTo Abandona
                    End If

                    Do While Not snpTabelaOrigem.EOF
                        glfNrRegistros += 1
                        ' The caption shows position and total. For the third of twelve rows it
                        ' reads "Ficha Financeira (3/12)". RecordCount is read again on every
                        ' iteration.
                        pnlAviso.Caption = "Ficha Financeira" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                        pnlAviso.Refresh()

                        ' MontaInsert builds an INSERT into the named table from the current row,
                        ' and it runs on the destination connection. No DELETE comes before these
                        ' inserts in legal mode. A failed insert sends control to Abandona and the
                        ' remaining rows are not inserted.
                        If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceira"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                            GoTo Abandona
                        End If

                        snpTabelaOrigem.MoveNext()
                    Loop
                    snpTabelaOrigem.Close()
                    ' Step marker is set back to 85 before the header check, and the same 85/86
                    ' pattern repeats for each table.
                    glfNrProcedimento = 85

                    ' Only the presence of header rows for glbDtRef is checked here. Unlike the
                    ' FichaFinanceira stage, no deletion follows, and the result only moves
                    ' glfNrProcedimento to 86.
                    If Not supCreateRecordset(String.Format("SELECT cdMatricula
                    FROM FichaFinanceiraHeader
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND DtCompetencia = '{2}'", glfCdMatricula, glfSqContrato, VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.SnapShot, glbPlataforma) Then
                        GoTo Abandona
                    End If

                    If Not glbSnapShot.EOF Then

                        glfNrProcedimento = 86
                    End If
                    glbSnapShot.Close()

                    supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                    ' Header rows are filtered only by matricula, contract and the previous month,
                    ' with no verba or calculation-type filter, so every header row of that month
                    ' is copied.
                    If Not supCreateRecordset(String.Format("SELECT FichaFinanceiraHeader.*
                    INTO {0}.DBO.{1}
                    FROM FichaFinanceiraHeader
                    WHERE CdMatricula = {2}
                    	AND sqContrato = {3}
                    	AND dtCompetencia = '{4}'", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato, VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0)),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.Execute, glbPlataforma) Then
                        snpTabelaOrigem.Close()
                        GoTo Abandona
                    End If

                    ' The same unconditional re-key as for FichaFinanceira, needed before
                    ' MontaInsert reads the rows back.
                    If Not supCreateRecordset(String.Format("UPDATE {0}
                    SET CdMatricula = {1}
                    	,sqContrato = {2}", glfNomeWork, glfMatriculaNova, glfSqContratoDestino),
                    0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TipoRecordset.Execute, glbPlataforma) Then
                        snpTabelaOrigem.Close()
                        GoTo Abandona
                    End If

                    glfNrRegistros = 0

                    If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                        GoTo Abandona
                    End If

                    Do While Not snpTabelaOrigem.EOF
                        glfNrRegistros += 1
                        pnlAviso.Caption = "Ficha Financeira Header" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                        pnlAviso.Refresh()

                        If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceiraHeader"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                            GoTo Abandona
                        End If

                        snpTabelaOrigem.MoveNext()
                    Loop
                    snpTabelaOrigem.Close()
                    glfNrProcedimento = 85

                    ' Presence check for FichaFinanceiraHeaderSistema at glbDtRef. As with the
                    ' header table, it only affects the step marker.
                    If Not supCreateRecordset(String.Format("SELECT cdMatricula
                    FROM FichaFinanceiraHeaderSistema
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND DtCompetencia = '{2}'", glfCdMatricula, glfSqContrato, VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.SnapShot, glbPlataforma) Then
                        GoTo Abandona
                    End If

                    If Not glbSnapShot.EOF Then

                        glfNrProcedimento = 86
                    End If
                    glbSnapShot.Close()

                    supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                    ' Previous-month copy of FichaFinanceiraHeaderSistema into the rebuilt work
                    ' table. It is followed by the same re-key and row-by-row insert into the
                    ' destination.
                    If Not supCreateRecordset(String.Format("SELECT FichaFinanceiraHeaderSistema.*
                    INTO {0}.DBO.{1}
                    FROM FichaFinanceiraHeaderSistema
                    WHERE CdMatricula = {2}
                    	AND sqContrato = {3}
                    	AND dtCompetencia = '{4}'", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato, VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0)),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.Execute, glbPlataforma) Then
                        snpTabelaOrigem.Close()
                        GoTo Abandona
                    End If

                    If Not supCreateRecordset(String.Format("UPDATE {0}
                    SET CdMatricula = {1}
                    	,sqContrato = {2}", glfNomeWork, glfMatriculaNova, glfSqContratoDestino),
                    0, glbDatabaseWork, glbDataBaseWorkODBC,
                    TipoRecordset.Execute, glbPlataforma) Then
                        snpTabelaOrigem.Close()
                        GoTo Abandona
                    End If

                    glfNrRegistros = 0

                    If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                        GoTo Abandona
                    End If

                    Do While Not snpTabelaOrigem.EOF
                        glfNrRegistros += 1
                        pnlAviso.Caption = "Ficha Financeira Header Sistema" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                        pnlAviso.Refresh()

                        If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceiraHeaderSistema"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                            GoTo Abandona
                        End If

                        snpTabelaOrigem.MoveNext()
                    Loop
                    ' Last close of the legal branch. The next executed code is the optLegal =
                    ' False test, which fails here, so the method reaches Retorno and drops the
                    ' work table.
                    snpTabelaOrigem.Close()
                Else

                    ' This is the non-legal path. FichaFinanceira is copied for every competence
                    ' of the contract, and its verba codes are translated to the destination's
                    ' codes inside the work table. A summary is then recorded. Destination rows
                    ' are replaced only when optAtualizar is set.
                    If optLegal.Value = False Then

                        pnlAviso.Caption = "Ficha Financeira"
                        pnlAviso.Refresh()

                        glfNrProcedimento = 87

                        ' Clears any work table left by an earlier stage or run. The result is
                        ' ignored for the same reason as in legal mode.
                        supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                        glfNrProcedimento = 88

                        glfIdTeveOcorrencia = 0
                        ' Opens the source rows ordered by cdverba. This recordset drives the
                        ' translation loop, while the work table filled next is what is later
                        ' written to the destination.
                        If Not supCreateRecordset(String.Format("SELECT *
                FROM FichaFinanceira
                WHERE cdMatricula = {0}
                	AND SqContrato = {1}
                ORDER BY cdverba", glfCdMatricula, glfSqContrato),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                            GoTo Abandona
                        End If

                        ' With no FichaFinanceira rows the method goes straight to Retorno.
                        ' FichaFinanceiraHeader, FichaFinanceiraHeaderSistema and
                        ' FichaFinanceiraSistema are then not copied for this contract.
                        If snpTabelaOrigem.EOF Then
                            snpTabelaOrigem.Close()
                            GoTo Retorno
                        End If

                        glfNrProcedimento = 89

                        ' Copies every competence of the contract into the work table, with no
                        ' month, verba or calculation-type filter.
                        If Not supCreateRecordset(String.Format("SELECT FichaFinanceira.*
                INTO {0}.DBO.{1}
                FROM FichaFinanceira
                WHERE CdMatricula = {2}
                	AND sqContrato = {3}", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.Execute, glbPlataforma) Then
                            snpTabelaOrigem.Close()
                            GoTo Abandona
                        End If

                        glfNrProcedimento = 90

                        ' Re-keys all work rows and sets inGerado to the value built from
                        ' supDuplicaAspas("T"). The translation UPDATE below matches inGerado
                        ' against that same value, so the two must stay in step or no work row
                        ' will match.
                        If Not supCreateRecordset(String.Format("UPDATE {0}
                SET CdMatricula = {1}
                	,sqContrato = {2}
                    ,inGerado = ""{3}"" ", glfNomeWork, glfMatriculaNova, glfSqContratoDestino, supDuplicaAspas("T")),
                        0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TipoRecordset.Execute, glbPlataforma) Then
                            snpTabelaOrigem.Close()
                            GoTo Abandona
                        End If

                        glfNrRegistros = 0
                        ' glfCdverba1 ends up holding the last nonzero source verba the loop
                        ' visited.
                        glfCdverba1 = 0
                        Do While Not snpTabelaOrigem.EOF

                            glfNrRegistros += 1
                            pnlAviso.Caption = "Ficha Financeira" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                            pnlAviso.Refresh()

                            glfNrProcedimento = 91

                            ' A row whose cdVerba reads as 0 under Val is skipped without any
                            ' lookup and stays in the work table unchanged.
                            If (Val(snpTabelaOrigem("cdVerba").Value) = 0) Then
                            Else

                                glfCdverba1 = snpTabelaOrigem("cdVerba").Value
                                ' BuscaDescricao looks up dsVerba for this code in the Verba
                                ' table. An empty result means no description was found, and the
                                ' work row then keeps its original code. glfMsg is reused and is
                                ' overwritten a few lines later.
                                glfMsg = BuscaDescricao("Verba", Val(snpTabelaOrigem("cdVerba").Value), "cdVerba", "dsVerba", "")

                                If (glfMsg <> "") Then

                                    ' VerificaVerbaCorr returns the code to use at the
                                    ' destination. The occurrence flag is cleared for each row
                                    ' that gets this far, so after the loop glfIdTeveOcorrencia
                                    ' holds the value left by the last such row.
                                    glfCdVerba = VerificaVerbaCorr(snpTabelaOrigem("cdVerba").Value)
                                    glfIdTeveOcorrencia = 0

                                    ' ProcuraVerbaDestino returns an empty string when the
                                    ' translated code is not registered at the destination. In
                                    ' that case an occurrence with the text "Verba não Cadastrada:
                                    ' " plus the code is recorded through CarregaOcorrencia. The
                                    ' flag tested next decides whether the row is rewritten.
                                    glfMsg = ProcuraVerbaDestino(glfCdVerba)

                                    If (glfMsg = "") Then
                                        glfMsg = "Verba não Cadastrada: " & CStr(glfCdVerba)
                                        Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                    End If

                                    If Not glfIdTeveOcorrencia Then

                                        ' The work row is rewritten only when the translated code
                                        ' differs from the source code and is positive. For
                                        ' example, source verba 120 translated to 340 runs SET
                                        ' CdVerba = 340 WHERE CdVerba = 120 plus the other column
                                        ' matches. A translation to 120 itself, or to 0, leaves
                                        ' the row as copied.
                                        If (glfCdVerba <> snpTabelaOrigem("cdVerba").Value) And (glfCdVerba > 0) Then

                                            glfNrProcedimento = 92

                                            ' The work table has no key linking it to the current
                                            ' snapshot row, so the row is found by matching every
                                            ' value column: dates formatted mm/dd/yyyy, numbers
                                            ' passed through supConverteNumeroFormatoAmericano,
                                            ' and text through supDuplicaAspas. Source rows with
                                            ' identical values all receive the same new code from
                                            ' one statement.
                                            If Not supCreateRecordset(String.Format("UPDATE {0}
                            SET CdVerba = {1}
                            WHERE CdVerba = {2}
                            	AND inRetificacao = ""{3}""
                            	AND dtPagamento = '{4}'
                            	AND DtCompetencia = '{5}'
                            	AND vlComplemento = ""{6}""
                            	AND vlBaseCalculo = {7}
                            	AND vlIntegral = {8}
                            	AND vlMensal = {9}
                            	AND qtIntegral = {10}
                            	AND qtMensal = {11}
                            	AND inGerado = ""{12}""
                            	AND vlAuxiliar = {13}
                            	AND qtHorasIntegral = {14}
                            	AND qtHorasMensal = {15}
                            	AND vlMedia = {16}
                            	AND InHabilitadoMovto = ""{17}"" ", glfNomeWork, glfCdVerba, snpTabelaOrigem("cdVerba").Value, supDuplicaAspas(snpTabelaOrigem("inRetificacao").Value), VB6Methods.Format6(snpTabelaOrigem("DtPagamento").Value, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(snpTabelaOrigem("DtCompetencia").Value, "mm/dd/yyyy", 0, 0), supDuplicaAspas(snpTabelaOrigem("vlComplemento").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlBaseCalculo").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlIntegral").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlMensal").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("qtIntegral").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("QtMensal").Value), supDuplicaAspas("T"), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlAuxiliar").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("qtHorasIntegral").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("qtHorasMensal").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlMedia").Value), supDuplicaAspas(snpTabelaOrigem("InHabilitadoMovto").Value)),
                                                0, glbDatabaseWork, glbDataBaseWorkODBC,
                                                TipoRecordset.Execute, glbPlataforma) Then
                                                snpTabelaOrigem.Close()
                                                GoTo Abandona
                                            End If

                                        End If
                                    End If
                                End If
                            End If

                            snpTabelaOrigem.MoveNext()
                        Loop

                        ' DoEvents6 lets the form process pending events, including a cancel
                        ' request. On cancel the method exits at once and skips Retorno, so the
                        ' work table is not dropped on that path.
                        VB6Methods.DoEvents6()
                        If glbRelatorioCancelado Then
                            Exit Sub
                        End If
                        ' When an occurrence is flagged, nothing from this table reaches the
                        ' destination. Control goes to Retorno, so the header and system tables
                        ' are not copied either.
                        If glfIdTeveOcorrencia Then
                            snpTabelaOrigem.Close()
                            GoTo Retorno
                        End If

                        snpTabelaOrigem.Close()

                        glfNrProcedimento = 93

                        ' Reopens from the work table, which now holds the re-keyed rows with
                        ' translated verba codes. This is the set that is summarized and written.
                        If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                            GoTo Abandona
                        End If

                        If Not snpTabelaOrigem.EOF Then

                            ' glfMsg carries the row-count text into CarregaResumo. The summary is
                            ' recorded whether or not optAtualizar is set.
                            glfMsg = "Registros na tabela Ficha Financeira: " & snpTabelaOrigem.RecordCount

                            Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                        End If

                        glfNrRegistros = 0

                        ' The destination is changed only when optAtualizar is set. Existing rows
                        ' for the new matricula and contract are deleted first and then every work
                        ' row is inserted, so running the transfer again replaces the rows instead
                        ' of adding duplicates.
                        If optAtualizar.Value Then

                            glfNrProcedimento = 94

                            ' Runs on the destination connection and uses the destination keys,
                            ' not the source ones. A failure here abandons the run before any
                            ' insert.
                            If Not supCreateRecordset(String.Format("DELETE
                    FROM FichaFinanceira
                    WHERE CdMatricula = {0}
                    	AND sqContrato = {1}", glfMatriculaNova, glfSqContratoDestino),
                            0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                            TipoRecordset.Execute, glbPlataforma) Then
                                GoTo Abandona
                            End If

                            Do While Not snpTabelaOrigem.EOF
                                glfNrRegistros += 1
                                pnlAviso.Caption = "Ficha Financeira" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                                pnlAviso.Refresh()

                                If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceira"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                                    GoTo Abandona
                                End If

                                snpTabelaOrigem.MoveNext()
                            Loop
                        End If
                        snpTabelaOrigem.Close()
                    Else
                        GoTo Retorno
                    End If
                End If

                ' The header stage runs only on the non-legal path, after FichaFinanceira
                ' completed without an occurrence or cancellation. Each later stage is nested
                ' inside the success branch of the one before.
                If optLegal.Value = False Then
                    pnlAviso.Caption = "FichaFinanceiraHeader"
                    pnlAviso.Refresh()

                    glfNrProcedimento = 87

                    supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                    glfNrProcedimento = 88

                    glfIdTeveOcorrencia = 0
                    ' There is no ORDER BY and no verba translation for headers. The source
                    ' recordset serves only to detect an empty table and to drive the progress
                    ' counter.
                    If Not supCreateRecordset(String.Format("SELECT *
                FROM FichaFinanceiraHeader
                WHERE cdMatricula = {0}
                	AND SqContrato = {1}", glfCdMatricula, glfSqContrato),
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                        GoTo Abandona
                    End If

                    ' An empty header table closes the recordset and skips everything nested below
                    ' it, including FichaFinanceiraHeaderSistema and FichaFinanceiraSistema, and
                    ' then reaches Retorno.
                    If snpTabelaOrigem.EOF Then
                        snpTabelaOrigem.Close()
                    Else

                        glfNrProcedimento = 89

                        If Not supCreateRecordset(String.Format("SELECT FichaFinanceiraHeader.*
                INTO {0}.DBO.{1}
                FROM FichaFinanceiraHeader
                WHERE CdMatricula = {2}
                	AND sqContrato = {3}", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.Execute, glbPlataforma) Then
                            snpTabelaOrigem.Close()
                            GoTo Abandona
                        End If

                        glfNrProcedimento = 90

                        ' Header rows are only re-keyed. Unlike FichaFinanceira and
                        ' FichaFinanceiraSistema, inGerado is not set for this table.
                        If Not supCreateRecordset(String.Format("UPDATE {0}
                SET CdMatricula = {1}
                	,sqContrato = {2}", glfNomeWork, glfMatriculaNova, glfSqContratoDestino),
                        0, glbDatabaseWork, glbDataBaseWorkODBC,
                        TipoRecordset.Execute, glbPlataforma) Then
                            snpTabelaOrigem.Close()
                            GoTo Abandona
                        End If

                        glfNrRegistros = 0
                        glfCdverba1 = 0
                        ' This loop only walks the source rows, updating the caption and clearing
                        ' glfIdTeveOcorrencia on each pass. The label Continua_250 marks the
                        ' MoveNext that the GoTo at the end of the legal FichaFinanceiraSistema
                        ' block returns to.
                        Do While Not snpTabelaOrigem.EOF

                            glfNrRegistros += 1
                            pnlAviso.Caption = "FichaFinanceiraHeader" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                            pnlAviso.Refresh()

                            glfNrProcedimento = 91

                            glfIdTeveOcorrencia = 0
Continua_250:
                            snpTabelaOrigem.MoveNext()
                        Loop

                        ' Cancellation check after the header scan, with the same effect as
                        ' before: immediate exit with the work table left in place.
                        VB6Methods.DoEvents6()
                        If glbRelatorioCancelado Then
                            Exit Sub
                        End If
                        ' With the flag set, the header rows are not summarized or written, and
                        ' the nested system-table stages below do not run.
                        If glfIdTeveOcorrencia Then
                            snpTabelaOrigem.Close()
                        Else
                            snpTabelaOrigem.Close()

                            glfNrProcedimento = 93

                            ' Reads the re-keyed header rows back from the work table for the
                            ' summary and the optional write.
                            If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                                GoTo Abandona
                            End If

                            If Not snpTabelaOrigem.EOF Then

                                glfMsg = "Registros na tabela FichaFinanceiraHeader: " & snpTabelaOrigem.RecordCount

                                Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                            End If

                            glfNrRegistros = 0

                            ' Same replace-then-insert rule as FichaFinanceira: destination header
                            ' rows are deleted and rewritten only when optAtualizar is set.
                            If optAtualizar.Value Then

                                glfNrProcedimento = 94

                                If Not supCreateRecordset(String.Format("DELETE
                    FROM FichaFinanceiraHeader
                    WHERE CdMatricula = {0}
                    	AND sqContrato = {1}", glfMatriculaNova, glfSqContratoDestino),
                                0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                TipoRecordset.Execute, glbPlataforma) Then
                                    GoTo Abandona
                                End If

                                Do While Not snpTabelaOrigem.EOF
                                    glfNrRegistros += 1
                                    pnlAviso.Caption = "FichaFinanceiraHeader" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                                    pnlAviso.Refresh()

                                    If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceiraHeader"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                                        GoTo Abandona
                                    End If

                                    snpTabelaOrigem.MoveNext()
                                Loop
                            End If
                            snpTabelaOrigem.Close()

                            ' Stage for FichaFinanceiraHeaderSistema. It is nested so that it runs
                            ' only after the header stage finished without an occurrence.
                            If optLegal.Value = False Then
                                pnlAviso.Caption = "FichaFinanceiraHeaderSistema"
                                pnlAviso.Refresh()

                                glfNrProcedimento = 87

                                supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                                glfNrProcedimento = 88

                                glfIdTeveOcorrencia = 0
                                If Not supCreateRecordset(String.Format("SELECT *
                FROM FichaFinanceiraHeaderSistema
                WHERE cdMatricula = {0}
                	AND SqContrato = {1}", glfCdMatricula, glfSqContrato),
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                    TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                                    GoTo Abandona
                                End If

                                ' An empty FichaFinanceiraHeaderSistema source closes the
                                ' recordset and skips the FichaFinanceiraSistema stage nested
                                ' below.
                                If snpTabelaOrigem.EOF Then
                                    snpTabelaOrigem.Close()
                                Else
                                    glfNrProcedimento = 89

                                    If Not supCreateRecordset(String.Format("SELECT FichaFinanceiraHeaderSistema.*
                INTO {0}.DBO.{1}
                FROM FichaFinanceiraHeaderSistema
                WHERE CdMatricula = {2}
                	AND sqContrato = {3}", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato),
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                    TipoRecordset.Execute, glbPlataforma) Then
                                        snpTabelaOrigem.Close()
                                        GoTo Abandona
                                    End If

                                    glfNrProcedimento = 90

                                    ' Re-key only. These rows get no verba translation and no
                                    ' inGerado update.
                                    If Not supCreateRecordset(String.Format("UPDATE {0}
                SET CdMatricula = {1}
                	,sqContrato = {2}", glfNomeWork, glfMatriculaNova, glfSqContratoDestino),
                                    0, glbDatabaseWork, glbDataBaseWorkODBC,
                                    TipoRecordset.Execute, glbPlataforma) Then
                                        snpTabelaOrigem.Close()
                                        GoTo Abandona
                                    End If

                                    glfNrRegistros = 0
                                    glfCdverba1 = 0

                                    ' No row scan and no DoEvents6 call come before this
                                    ' cancellation check, unlike the other stages.
                                    If glbRelatorioCancelado Then
                                        Exit Sub
                                    End If
                                    If glfIdTeveOcorrencia Then
                                        snpTabelaOrigem.Close()
                                    Else
                                        ' The source recordset is closed here. From this point
                                        ' only the work table is summarized and written.
                                        snpTabelaOrigem.Close()

                                        glfNrProcedimento = 93

                                        If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                                            GoTo Abandona
                                        End If

                                        If Not snpTabelaOrigem.EOF Then

                                            glfMsg = "Registros na tabela FichaFinanceiraHeaderSistema: " & snpTabelaOrigem.RecordCount

                                            Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                                        End If

                                        glfNrRegistros = 0

                                        If optAtualizar.Value Then

                                            glfNrProcedimento = 94

                                            If Not supCreateRecordset(String.Format("DELETE
                    FROM FichaFinanceiraHeaderSistema
                    WHERE CdMatricula = {0}
                    	AND sqContrato = {1}", glfMatriculaNova, glfSqContratoDestino),
                                            0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                            TipoRecordset.Execute, glbPlataforma) Then
                                                GoTo Abandona
                                            End If

                                            Do While Not snpTabelaOrigem.EOF
                                                glfNrRegistros += 1
                                                pnlAviso.Caption = "FichaFinanceiraHeaderSistema" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                                                pnlAviso.Refresh()

                                                If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceiraHeaderSistema"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                                                    GoTo Abandona
                                                End If

                                                snpTabelaOrigem.MoveNext()
                                            Loop
                                        End If
                                        snpTabelaOrigem.Close()

                                        ' Step marker reset before the FichaFinanceiraSistema
                                        ' stage.
                                        glfNrProcedimento = 84

                                        ' When optLegal reads true here, FichaFinanceiraSistema
                                        ' gets the previous-month copy of verbas 1005 and 1007.
                                        ' The check, work-table copy and insert sequence is
                                        ' performed three times in a row. The third check has no
                                        ' TpCalculo filter, and only the first check leads to
                                        ' DeletaCalculoMatricula.
                                        If optLegal.Value Then

                                            glfNrProcedimento = 85

                                            ' First presence check, on FichaFinanceiraSistema at
                                            ' glbDtRef with TpCalculo 9. Existing rows trigger
                                            ' DeletaCalculoMatricula with the same arguments used
                                            ' for FichaFinanceira.
                                            If Not supCreateRecordset(String.Format("SELECT cdMatricula
                    FROM FichaFinanceiraSistema
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND DtCompetencia = '{2}'
                    	AND TpCalculo = 9", glfCdMatricula, glfSqContrato, VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)),
                                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                            TipoRecordset.SnapShot, glbPlataforma) Then
                                                GoTo Abandona
                                            End If

                                            If glbSnapShot.EOF Then
                                            Else

                                                glfNrProcedimento = 86

                                                Call DeletaCalculoMatricula(glfCdPessoaOrigem, glfCdMatricula, glfSqContrato, glbDtRef, 9, 1, False, False, False, 0, True, 0)
                                            End If
                                            glbSnapShot.Close()

                                            Call supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                                            ' Copies the previous month's rows for verbas 1005 and
                                            ' 1007 with tpCalculo 9 into the freshly dropped work
                                            ' table. The statement runs on the source connection
                                            ' with a fully qualified target name.
                                            If Not supCreateRecordset(String.Format("SELECT FichaFinanceiraSistema.*
                    INTO {0}.DBO.{1}
                    FROM FichaFinanceiraSistema
                    WHERE CdMatricula = {2}
                    	AND sqContrato = {3}
                    	AND dtCompetencia = '{4}'
                    	AND cdVerba IN (1005, 1007)
                    	AND tpCalculo = 9", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato, VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0)),
                                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                            TipoRecordset.Execute, glbPlataforma) Then
                                                snpTabelaOrigem.Close()
                                                GoTo Abandona
                                            End If

                                            If Not supCreateRecordset(String.Format("UPDATE {0}
                    SET CdMatricula = {1}
                    	,sqContrato = {2}", glfNomeWork, glfMatriculaNova, glfSqContratoDestino),
                                            0, glbDatabaseWork, glbDataBaseWorkODBC,
                                            TipoRecordset.Execute, glbPlataforma) Then
                                                snpTabelaOrigem.Close()
                                                GoTo Abandona
                                            End If

                                            glfNrRegistros = 0

                                            If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                                                GoTo Abandona
                                            End If

                                            Do While Not snpTabelaOrigem.EOF
                                                glfNrRegistros += 1
                                                pnlAviso.Caption = "FichaFinanceiraSistema" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                                                pnlAviso.Refresh()

                                                If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceiraSistema"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                                                    GoTo Abandona
                                                End If

                                                snpTabelaOrigem.MoveNext()
                                            Loop

                                            snpTabelaOrigem.Close()

                                            glfNrProcedimento = 85

                                            ' The second check repeats the first query, but its
                                            ' result only moves the step marker to 86.
                                            If Not supCreateRecordset(String.Format("SELECT cdMatricula
                    FROM FichaFinanceiraSistema
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND DtCompetencia = '{2}'
                    	AND TpCalculo = 9", glfCdMatricula, glfSqContrato, VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)),
                                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                            TipoRecordset.SnapShot, glbPlataforma) Then
                                                GoTo Abandona
                                            End If

                                            If glbSnapShot.EOF Then
                                            Else

                                                glfNrProcedimento = 86
                                            End If
                                            glbSnapShot.Close()

                                            supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                                            If Not supCreateRecordset(String.Format("SELECT FichaFinanceiraSistema.*
                    INTO {0}.DBO.{1}
                    FROM FichaFinanceiraSistema
                    WHERE CdMatricula = {2}
                    	AND sqContrato = {3}
                    	AND dtCompetencia = '{4}'
                    	AND cdVerba IN (1005, 1007)
                    	AND tpCalculo = 9", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato, VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0)),
                                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                            TipoRecordset.Execute, glbPlataforma) Then
                                                snpTabelaOrigem.Close()
                                                GoTo Abandona
                                            End If

                                            If Not supCreateRecordset(String.Format("UPDATE {0}
                    SET CdMatricula = {1}
                    	,sqContrato = {2}", glfNomeWork, glfMatriculaNova, glfSqContratoDestino),
                                            0, glbDatabaseWork, glbDataBaseWorkODBC,
                                            TipoRecordset.Execute, glbPlataforma) Then
                                                snpTabelaOrigem.Close()
                                                GoTo Abandona
                                            End If

                                            glfNrRegistros = 0

                                            If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                                                GoTo Abandona
                                            End If

                                            Do While Not snpTabelaOrigem.EOF
                                                glfNrRegistros += 1
                                                pnlAviso.Caption = "FichaFinanceiraSistema" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                                                pnlAviso.Refresh()

                                                If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceiraSistema"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                                                    GoTo Abandona
                                                End If

                                                snpTabelaOrigem.MoveNext()
                                            Loop

                                            snpTabelaOrigem.Close()

                                            glfNrProcedimento = 85

                                            ' This check omits the TpCalculo filter. Like the one
                                            ' before, it only affects the step marker, and it is
                                            ' followed by the same copy, re-key and insert
                                            ' sequence.
                                            If Not supCreateRecordset(String.Format("SELECT cdMatricula
                    FROM FichaFinanceiraSistema
                    WHERE cdMatricula = {0}
                    	AND sqContrato = {1}
                    	AND DtCompetencia = '{2}'", glfCdMatricula, glfSqContrato, VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)),
                                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                            TipoRecordset.SnapShot, glbPlataforma) Then
                                                GoTo Abandona
                                            End If

                                            If glbSnapShot.EOF Then
                                            Else

                                                glfNrProcedimento = 86
                                            End If
                                            glbSnapShot.Close()

                                            supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                                            If Not supCreateRecordset(String.Format("SELECT FichaFinanceiraSistema.*
                    INTO {0}.DBO.{1}
                    FROM FichaFinanceiraSistema
                    WHERE CdMatricula = {2}
                    	AND sqContrato = {3}
                    	AND dtCompetencia = '{4}'
                    	AND cdVerba IN (1005, 1007)
                    	AND tpCalculo = 9", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato, VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0)),
                                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                            TipoRecordset.Execute, glbPlataforma) Then
                                                snpTabelaOrigem.Close()
                                                GoTo Abandona
                                            End If

                                            If Not supCreateRecordset(String.Format("UPDATE {0}
                    SET CdMatricula = {1}
                    	,sqContrato = {2}", glfNomeWork, glfMatriculaNova, glfSqContratoDestino),
                                            0, glbDatabaseWork, glbDataBaseWorkODBC,
                                            TipoRecordset.Execute, glbPlataforma) Then
                                                snpTabelaOrigem.Close()
                                                GoTo Abandona
                                            End If

                                            glfNrRegistros = 0

                                            If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                                                GoTo Abandona
                                            End If

                                            Do While Not snpTabelaOrigem.EOF
                                                glfNrRegistros += 1
                                                pnlAviso.Caption = "FichaFinanceiraSistema" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                                                pnlAviso.Refresh()

                                                If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceiraSistema"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                                                    GoTo Abandona
                                                End If

                                                snpTabelaOrigem.MoveNext()
                                            Loop
                                            snpTabelaOrigem.Close()
                                            GoTo Continua_250
                                        End If

                                        ' Non-legal FichaFinanceiraSistema stage. It mirrors
                                        ' FichaFinanceira: full-history copy, inGerado marking,
                                        ' verba translation in the work table, summary, and
                                        ' replacement at the destination only under optAtualizar.
                                        If optLegal.Value = False Then

                                            pnlAviso.Caption = "FichaFinanceiraSistema"
                                            pnlAviso.Refresh()

                                            glfNrProcedimento = 87

                                            supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                                            glfNrProcedimento = 88

                                            glfIdTeveOcorrencia = 0
                                            ' Ordered by cdverba like the FichaFinanceira source
                                            ' read. This recordset drives the translation loop,
                                            ' and the work table is what gets written.
                                            If Not supCreateRecordset(String.Format("SELECT *
                FROM FichaFinanceiraSistema
                WHERE cdMatricula = {0}
                	AND SqContrato = {1}
                ORDER BY cdverba", glfCdMatricula, glfSqContrato),
                                            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                            TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                                                GoTo Abandona
                                            End If

                                            ' An empty source closes the recordset, and the method
                                            ' then reaches Retorno with nothing written for this
                                            ' table.
                                            If snpTabelaOrigem.EOF Then
                                                snpTabelaOrigem.Close()
                                            Else
                                                glfNrProcedimento = 89

                                                If Not supCreateRecordset(String.Format("SELECT FichaFinanceiraSistema.*
                INTO {0}.DBO.{1}
                FROM FichaFinanceiraSistema
                WHERE CdMatricula = {2}
                	AND sqContrato = {3}", NomeDatabaseGPWork, glfNomeWork, glfCdMatricula, glfSqContrato),
                                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                TipoRecordset.Execute, glbPlataforma) Then
                                                    snpTabelaOrigem.Close()
                                                    GoTo Abandona
                                                End If

                                                glfNrProcedimento = 90

                                                ' Sets inGerado from supDuplicaAspas("T") as in
                                                ' FichaFinanceira. The translation UPDATE below
                                                ' depends on this value to find its row.
                                                If Not supCreateRecordset(String.Format("UPDATE {0}
                SET CdMatricula = {1}
                	,sqContrato = {2}
                    , inGerado = ""{3}""", glfNomeWork, glfMatriculaNova, glfSqContratoDestino, supDuplicaAspas("T")),
                                                0, glbDatabaseWork, glbDataBaseWorkODBC,
                                                TipoRecordset.Execute, glbPlataforma) Then
                                                    snpTabelaOrigem.Close()
                                                    GoTo Abandona
                                                End If

                                                glfNrRegistros = 0
                                                glfCdverba1 = 0
                                                Do While Not snpTabelaOrigem.EOF

                                                    glfNrRegistros += 1
                                                    pnlAviso.Caption = "FichaFinanceiraSistema" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                                                    pnlAviso.Refresh()

                                                    glfNrProcedimento = 91

                                                    ' Rows whose cdVerba reads as 0 are left in the work
                                                    ' table untranslated.
                                                    If (Val(snpTabelaOrigem("cdVerba").Value) = 0) Then
                                                    Else

                                                        glfCdverba1 = snpTabelaOrigem("cdVerba").Value
                                                        glfMsg = BuscaDescricao("Verba", Val(snpTabelaOrigem("cdVerba").Value), "cdVerba", "dsVerba", "")

                                                        ' No description in the Verba table means no
                                                        ' translation attempt, and the row keeps its source
                                                        ' code.
                                                        If (glfMsg <> "") Then

                                                            glfCdVerba = VerificaVerbaCorr(snpTabelaOrigem("cdVerba").Value)
                                                            glfIdTeveOcorrencia = 0

                                                            ' An empty result records a "Verba não Cadastrada"
                                                            ' occurrence for the translated code. As before, the
                                                            ' flag is cleared per row, so after the loop it
                                                            ' reflects the last row that reached this point.
                                                            glfMsg = ProcuraVerbaDestino(glfCdVerba)

                                                            If (glfMsg = "") Then
                                                                glfMsg = "Verba não Cadastrada: " & CStr(glfCdVerba)
                                                                Call CarregaOcorrencia(glfCdMatricula, glfSqContrato)
                                                            End If

                                                            If Not glfIdTeveOcorrencia Then

                                                                ' The rewrite needs a changed, positive translated
                                                                ' code. A code that maps to itself or to 0 is left
                                                                ' alone.
                                                                If (glfCdVerba <> snpTabelaOrigem("cdVerba").Value) And (glfCdVerba > 0) Then

                                                                    glfNrProcedimento = 92

                                                                    ' Finds the work row by matching every value column
                                                                    ' of the current source row, including inGerado
                                                                    ' equal to the value set by the re-key UPDATE, and
                                                                    ' replaces its CdVerba.
                                                                    If Not supCreateRecordset(String.Format("UPDATE {0}
                            SET CdVerba = {1}
                            WHERE CdVerba = {2}
                            	AND inRetificacao = ""{3}""
                            	AND dtPagamento = '{4}'
                            	AND DtCompetencia = '{5}'
                            	AND vlComplemento = ""{6}""
                            	AND vlBaseCalculo = {7}
                            	AND vlIntegral = {8}
                            	AND vlMensal = {9}
                            	AND qtIntegral = {10}
                            	AND qtMensal = {11}
                            	AND inGerado = ""{12}""
                            	AND vlAuxiliar = {13}
                            	AND qtHorasIntegral = {14}
                            	AND qtHorasMensal = {15}
                            	AND vlMedia = {16}
                            	AND InHabilitadoMovto = ""{17}""", glfNomeWork, glfCdVerba, snpTabelaOrigem("cdVerba").Value, supDuplicaAspas(snpTabelaOrigem("inRetificacao").Value), VB6Methods.Format6(snpTabelaOrigem("DtPagamento").Value, "mm/dd/yyyy", 0, 0), VB6Methods.Format6(snpTabelaOrigem("DtCompetencia").Value, "mm/dd/yyyy", 0, 0), supDuplicaAspas(snpTabelaOrigem("vlComplemento").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlBaseCalculo").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlIntegral").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlMensal").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("qtIntegral").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("QtMensal").Value), supDuplicaAspas("T"), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlAuxiliar").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("qtHorasIntegral").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("qtHorasMensal").Value), supConverteNumeroFormatoAmericano(snpTabelaOrigem("vlMedia").Value), supDuplicaAspas(snpTabelaOrigem("InHabilitadoMovto").Value)),
                                                    0, glbDatabaseWork, glbDataBaseWorkODBC,
                                                    TipoRecordset.Execute, glbPlataforma) Then
                                                                        snpTabelaOrigem.Close()
                                                                        GoTo Abandona
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                    snpTabelaOrigem.MoveNext()
                                                Loop

                                                ' Last cancellation check. Exiting here leaves the
                                                ' work table undropped, the same as the other cancel
                                                ' exits.
                                                VB6Methods.DoEvents6()
                                                If glbRelatorioCancelado Then
                                                    Exit Sub
                                                End If
                                                ' An occurrence in this table keeps its rows out of
                                                ' the destination. The method then reaches Retorno.
                                                If glfIdTeveOcorrencia Then
                                                    snpTabelaOrigem.Close()
                                                Else
                                                    snpTabelaOrigem.Close()

                                                    glfNrProcedimento = 93

                                                    ' Rows with translated codes are read back from the
                                                    ' work table for the summary and the optional write.
                                                    If Not supCreateRecordset("SELECT * FROM " & glfNomeWork, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.SnapShot, glbPlataforma, snpTabelaOrigem) Then
                                                        GoTo Abandona
                                                    End If

                                                    If Not snpTabelaOrigem.EOF Then

                                                        glfMsg = "Registros na tabela FichaFinanceiraSistema: " & snpTabelaOrigem.RecordCount

                                                        Call CarregaResumo(glfCdMatricula, glfSqContrato, "0", "0")

                                                    End If

                                                    glfNrRegistros = 0

                                                    ' Destination FichaFinanceiraSistema rows for the
                                                    ' new matricula and contract are deleted and
                                                    ' reinserted only when optAtualizar is set.
                                                    ' Otherwise only the summary is recorded.
                                                    If optAtualizar.Value Then

                                                        glfNrProcedimento = 94

                                                        If Not supCreateRecordset(String.Format("DELETE
                    FROM FichaFinanceiraSistema
                    WHERE CdMatricula = {0}
                    	AND sqContrato = {1}", glfMatriculaNova, glfSqContratoDestino),
                                                        0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC,
                                                        TipoRecordset.Execute, glbPlataforma) Then
                                                            GoTo Abandona
                                                        End If

                                                        Do While Not snpTabelaOrigem.EOF
                                                            glfNrRegistros += 1
                                                            pnlAviso.Caption = "FichaFinanceiraSistema" & " (" & glfNrRegistros & "/" & snpTabelaOrigem.RecordCount & ")"
                                                            pnlAviso.Refresh()

                                                            If Not supCreateRecordset(MontaInsert(snpTabelaOrigem, "FichaFinanceiraSistema"), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, TipoRecordset.Execute, glbPlataforma) Then
                                                                GoTo Abandona
                                                            End If

                                                            snpTabelaOrigem.MoveNext()
                                                        Loop
                                                    End If
                                                    snpTabelaOrigem.Close()
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

' Common normal exit. It marks step 163 and drops the work table, so the next call can rebuild it
' with SELECT INTO.
Retorno:
                glfNrProcedimento = 163

                supCreateRecordset("DROP TABLE " & glfNomeWork, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                ' Keeps the normal path from falling into Abandona.
                Exit Sub

Abandona:
                ' -1 is True in VB. Both fields are set so that code outside this method can see
                ' the failure. The work table is not dropped on this path.
                glfIdTeveOcorrencia = -1
                glfAbandona = -1
            Catch ex As Exception
                ' Exceptions are handed to supTrataErro with the VB Err object. Neither failure
                ' flag is set here and the work table is not dropped.
                supTrataErro(Err, Nothing)
            End Try
        End Sub
    End Class
