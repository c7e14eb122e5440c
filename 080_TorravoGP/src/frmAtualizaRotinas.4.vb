' Installs the RAIS and DIRF support data for the base year Pano, with each part driven by a
' checkbox on the form. Each selected part asks for confirmation, shows frmAviso as a progress
' notice and appends a summary to a text log in the current directory. It then deletes the rows
' for the base year and every later year, audits or rebuilds the table structure and calls
' year-specific generation routines. Every statement passes through the shared glbSQL string and
' supCreateRecordset, and query results are read from the shared glbSnapShot recordset. Log file
' number 1 is opened by the first part that runs and closed only near the end.
Imports SULibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Friend Class frmAtualizaRotinas
    Inherits frmBase

    ''' <summary>
    ''' Pano is the base year; the declaration being installed is for Pano + 1. For example, Pano =
    ''' 2014 produces "RAIS 2015 (ano base 2014)" in the prompts and log headings.
    ''' </summary>
    Private Sub AtualizaRotinas(ByVal Pano As Short)
        Dim vncdCodigo As Short
        Dim vnotional_sequencia As Short
        Dim vncdIndice As Short
        ' Yields to the message loop so the form can repaint before the long run of database work
        ' starts.
        DoEvents6()

        ' The DIRF formatting queries and deletes below use this value as the cdTipoFormatacao
        ' filter.
        vncdIndice = 3

        '**************************************************************************
        '* Atualiza Rais
        '**************************************************************************
        If chkRAIS.Value <> 0 Then
            ' Any answer other than 6 jumps straight to LinhaSaida. That skips the rest of the
            ' procedure, including the log close and the completion message.
            If SULibrary.modSULIB.supFMsgBox("Confirma a instalação RAIS " & Pano + 1 & "(ano base " & Pano & ")?", 36, 0) <> 6 Then GoTo LinhaSaida
            ' The notice form stays on screen for the whole RAIS part and is unloaded once the
            ' RAIS part finishes.
            frmAviso.Show(0, Nothing)
            frmAviso.pnlAviso.Caption = "Aguarde... Verificando Procedimentos RAIS " & Pano + 1 & " (Ano Base " & Pano & ")."
            frmAviso.pnlAviso.Refresh()

            vnotional_sequencia = 0
            ' Builds the log path from the current directory, adding a backslash only when one is
            ' missing. For example, "C:\work" and Pano 2014 give "C:\work\gpro2014.txt", while
            ' "C:\" gives "C:\gpro2014.txt".
            locNmresumo = CurDir6("") & If(Strings.Right(CurDir6(""), 1) = "\", "", "\") & "gpro" & Pano & ".txt"
            ' This error mode stays active for the rest of the procedure, so failures in later
            ' file and SQL calls are passed over silently.
            On Error Resume Next
            Err.Number = 0
            ' Opening for Input is used only as an existence test. If it succeeds, the file is
            ' closed and reopened in Append mode so earlier runs are kept. If it fails, Output
            ' mode creates a new file.
            FileOpen6(1, Trim(locNmresumo), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number = 0 Then
                FileClose6(1)
                FileOpen6(1, Trim(locNmresumo), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
            Else
                FileOpen6(1, Trim(locNmresumo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            End If

            ' Writes a heading line with the current date and time so that entries from separate
            ' runs can be told apart in the appended log.
            FilePrintLine6(1, "                         Resumo(15) Procedimentos RAIS " & Pano + 1 & "(Ano Base " & Pano & ") em ", SPC(0), Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), Format6(Now, "hh:mm", 0, 0))
            FilePrintLine6(1, " ")
            FilePrintLine6(1, " ")

            '========================
            '  5 - InstalacaoRais
            '========================
            glbSQL = "delete from InstalacaoRais " & _
                            "where dtAnoBase >= " & Pano
            ' Using >= clears the base year and every later year. Reinstalling an older year
            ' therefore also discards rows for newer years.
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If
            vnotional_sequencia = 0
            ' Inserts a placeholder control row for the year, with zeros, nulls and blank strings.
            ' Later steps fill it in, and the InControle update at the end marks it as complete.
            glbSQL = "INSERT INTO InstalacaoRais ("
            glbSQL = glbSQL & "dtAnoBase, "
            glbSQL = glbSQL & "cdEmpresaApresenta, "
            glbSQL = glbSQL & "DtMesDataBase, "
            glbSQL = glbSQL & "inTipoPonto, "
            glbSQL = glbSQL & "nrProprietarios, "
            glbSQL = glbSQL & "inParticipaPat, "
            glbSQL = glbSQL & "inTipoInscricaoCGC, "
            glbSQL = glbSQL & "dtGeracao, "
            glbSQL = glbSQL & "dtRetificacao, "
            glbSQL = glbSQL & "inRecibo, "
            glbSQL = glbSQL & "cdIndice, "
            glbSQL = glbSQL & "inGeracaoOK) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Pano
            glbSQL = glbSQL & ",0 "               'cdEmpresaApresenta
            glbSQL = glbSQL & ",0 "               'DtMesDataBase
            glbSQL = glbSQL & ",0 "               'inTipoPonto
            glbSQL = glbSQL & ",0 "               'nrProprietarios
            glbSQL = glbSQL & ",0 "               'inParticipaPat
            glbSQL = glbSQL & ",0 "               'inTipoInscricaoCGC
            glbSQL = glbSQL & ",null "               'dtGeracao
            glbSQL = glbSQL & ",null "               'dtRetificacao
            ' supDuplicaAspas doubles any double quotes in the value before it is embedded between
            ' double quotes in the SQL text.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"     'inRecibo
            glbSQL = glbSQL & ",0 "               'cdIndice
            glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"     'inGeracaoOK
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If
            ' Each executed statement is echoed to the log after a numeric step tag, so the log
            ' records the exact SQL that ran.
            FilePrintLine6(1, "56-                            - " & glbSQL)

            '*****************************************************************
            '* Faz a Auditoria na base de dados
            '*****************************************************************
            vnotional_sequencia = 0

            ' When AuditaBaseDados returns false for the InControle column, the column is added
            ' and then backfilled. Existing rows get 0 instead of null, so later equality tests on
            ' InControle behave the same for old and new rows.
            If Not AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) Then
                FilePrintLine6(1, "3-Atualiza InstalacaoRais ")

                glbSQL = "ALTER TABLE InstalacaoRais ADD " &
                    "InControle SMALLINT"

                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                End If

                FilePrintLine6(1, "3-                            - " & glbSQL)

                glbSQL = "Update InstalacaoRais set InControle = 0 " & _
                        "where InControle is null"

                If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                End If
            Else

                ' Reads the year's InControle flag. The value 100 is what the end of the RAIS part
                ' writes after a generation run that was not cancelled. The recordset is closed on
                ' every path, so glbSnapShot is free for the next query.
                glbSQL = "Select InControle from InstalacaoRais " &
                    "where dtAnoBAse = " & Pano

                If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
                End If
                If glbSnapShot.EOF = False Then
                    If glbSnapShot("InControle").Value = 100 Then
                        glbSnapShot.Close()
                    Else
                        glbSnapShot.Close()
                    End If
                Else
                    glbSnapShot.Close()
                End If

            End If

            '***********************************************************************
            '* Atualiza Rais
            '***********************************************************************
            FilePrintLine6(1, "4-Atualiza Rais ")
            ' The three table routines below are called in a fixed order before RaisTopico and
            ' RaisVerbaTopico are cleared and subGeralRAIS regenerates the year.
            Call AtualizaTabelaRais()

            '***********************************************************************
            '* Atualiza RaisAgrupada
            '***********************************************************************
            FilePrintLine6(1, "13-Atualiza RaisAgrupada ")
            Call AtualizaTabelaRaisAgrupada()

            '***********************************************************************
            '* Cria Tabela RaisAcerto
            '***********************************************************************
            FilePrintLine6(1, "23-Atualiza RaisAcerto ")
            Call CriaTabelaRaisAcerto()
            ' Called straight after CriaTabelaRaisAcerto, before the topic tables are cleared.
            Call subCompletaEstruturaBD_RAIS()

            '40-deleta topico Rais
            glbSQL = "delete from RaisTopico " & _
                     "where dtAnoBase >= " & Pano
            ' Removes the topic rows for the base year and later years so that subGeralRAIS can
            ' rebuild them without duplicates.
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            FilePrintLine6(1, "65-deleta topico Rais ")

            '40-deleta topico Rais
            glbSQL = "delete from RaisVerbaTopico " & _
                     "where dtAnoBase >= " & Pano
            ' Clears the verb-topic rows for the same range of years as RaisTopico.
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            '*******************************************************************
            '* Atualizar Geração de Rais
            '*******************************************************************

            FilePrintLine6(1, "26-Atualiza geracao Rais ")
            ' Runs the RAIS generation for Pano. glbRelatorioCancelado, checked next, decides
            ' whether the year is marked as complete.
            Call subGeralRAIS(Pano)

            ' Sets InControle = 100 only when the generation was not cancelled. A cancelled run
            ' leaves the control row with its earlier value.
            If glbRelatorioCancelado = False Then
                glbSQL = "Update InstalacaoRais set InControle = 100 " &
                        "where dtAnoBAse = " & Pano
                If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                End If
            End If
            ' Logs whatever glbSQL holds at this point. That is the control update when it ran,
            ' and otherwise the last statement that set glbSQL.
            FilePrintLine6(1, "99- Controle                    - " & glbSQL)
            ' The RAIS part does not close log file 1, so the DIRF part below can keep writing to
            ' the same file.
            Unload6(frmAviso)
        End If
        '**************************************************************************
        '* Fim Atualiza Rais
        '**************************************************************************
        Call DIRF_Tabelas()

        '**************************************************************************
        '* Atualiza Dirf
        '**************************************************************************
        If chkDirf.Value <> 0 Then
            ' Declining the confirmation here also jumps to LinhaSaida, even if the RAIS part has
            ' already run and written to the log.
            If SULibrary.modSULIB.supFMsgBox("Confirma a instalação DIRF " & Pano + 1 & " (ano base " & Pano & ")?", 36, 0) <> 6 Then GoTo LinhaSaida
            frmAviso.Show(0, Nothing)
            frmAviso.pnlAviso.Caption = "Aguarde... Verificando Procedimentos DIRF " & Pano + 1 & " (Ano Base " & Pano & ")."
            frmAviso.pnlAviso.Refresh()
            ' Uses the same open-or-create logic as the RAIS part, but only when this checkbox
            ' test passes. When the RAIS part ran, file 1 is still open from it.
            If Not chkRAIS.Value Then
                locNmresumo = CurDir6("") & If(Strings.Right(CurDir6(""), 1) = "\", "", "\") & "gpro" & Pano & ".txt"
                On Error Resume Next
                Err.Number = 0
                FileOpen6(1, Trim(locNmresumo), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                If Err.Number = 0 Then
                    FileClose6(1)
                    FileOpen6(1, Trim(locNmresumo), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
                Else
                    FileOpen6(1, Trim(locNmresumo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
                End If
            End If

            ' Blank lines separate the DIRF summary from any RAIS summary already written to the
            ' same file in this run or in earlier ones.
            FilePrintLine6(1, " ")
            FilePrintLine6(1, " ")
            FilePrintLine6(1, " ")
            FilePrintLine6(1, " ")
            FilePrintLine6(1, "                         Resumo(15) Procedimentos DIRF " & Pano + 1 & "(Ano Base " & Pano & ") em ", SPC(0), Format6(Now, "dd/mm/yyyy", 0, 0) & " ", SPC(0), Format6(Now, "hh:mm", 0, 0))
            FilePrintLine6(1, " ")
            FilePrintLine6(1, " ")


            '75-deleta topico dirf
            glbSQL = "delete from InstalacaoDirf " &
                "where dtAnoBase >= " & Pano
            ' These deletes clear InstalacaoDirf, DirfColuna, DirfColunaTopico, DirfTopico and
            ' DirfVerbaTopico for the base year and every later year before regeneration.
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            '75-deleta topico dirf
            glbSQL = "delete from DirfColuna " &
                "where dtAnoBase >= " & Pano
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            '75-deleta topico dirf
            glbSQL = "delete from DirfColunaTopico " &
                     "where dtAnoBase >= " & Pano
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            '75-deleta topico dirf
            glbSQL = "delete from DirfTopico " &
                     "where dtAnoBase >= " & Pano
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            '75-deleta topico dirf
            glbSQL = "delete from DirfVerbaTopico " &
                              "where dtAnoBase >= " & Pano
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            On Error Resume Next

            '32-exclui CampoBaseDadosDirf
            glbSQL = "SELECT *"
            ' Queries the SQL Server catalog for objects whose parent is the CampoBaseDadosDirf
            ' table, which finds the constraints attached to it. Those constraints are dropped
            ' before the table itself is dropped.
            glbSQL = glbSQL & " from sysobjects"
            glbSQL = glbSQL & " WHERE parent_obj in"
            glbSQL = glbSQL & " (Select sysindexes.id"
            glbSQL = glbSQL & " from sysindexes, sysobjects"
            glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
            glbSQL = glbSQL & " and sysobjects.name = 'CampoBaseDadosDirf')"
            If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
                ' When no child objects are found, the query falls back to the table's sysindexes
                ' rows and issues DROP CONSTRAINT for each index name. Errors from names that are
                ' not constraints are passed over under On Error Resume Next.
                If glbSnapShot.EOF = True Then
                    glbSnapShot.Close()
                    glbSQL = "Select sysindexes.*"
                    glbSQL = glbSQL & " from sysindexes, sysobjects"
                    glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                    glbSQL = glbSQL & " and sysobjects.name = 'CampoBaseDadosDirf'"
                    ' This second query replaces glbSnapShot, so the Close after the If closes the
                    ' recordset from whichever branch ran.
                    If supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
                        Do While glbSnapShot.EOF() = False
                            glbSQL = "ALTER TABLE CampoBaseDadosDirf "
                            glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                            If Not supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                            End If
                            glbSnapShot.MoveNext()
                        Loop
                    End If
                Else
                    Do While glbSnapShot.EOF() = False
                        glbSQL = "ALTER TABLE CampoBaseDadosDirf "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                        If Not supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                        End If
                        glbSnapShot.MoveNext()
                    Loop
                End If
                glbSnapShot.Close()
            End If

            '****************************************************************
            '76-verifica se esta tabela existe
            glbSQL = "Select count(*) as numero from sysobjects "
            glbSQL = glbSQL & " Where Name = 'CampoBaseDadosDirf'"
            ' Exit Sub here, and at the other Exit Sub calls below, leaves without reaching
            ' FileClose6 and the LinhaSaida cleanup.
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
                Exit Sub
            End If
            ' Drops the table only when the count shows it exists. AuditaBaseDados then reports it
            ' missing and CriaTabelaCampoBaseDadosDirf recreates it with the current structure.
            If glbSnapShot("Numero").Value > 0 Then
                glbSQL = "Drop Table CampoBaseDadosDirf"
                If Not supCreateRecordset(glbSQL, 640, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                End If
            End If
            glbSnapShot.Close()

            On Error Resume Next
            If Not AuditaBaseDados("GP", "CampoBaseDadosDirf", " ", " ", 0) Then
                Call CriaTabelaCampoBaseDadosDirf()
            End If

            ' Picks the topic loader for the base year. For example, Pano = 2014 calls
            ' AtualizaDirfTopico2014. A year outside this chain calls no topic loader at all.
            If Pano = 2010 Then
                Call AtualizaDirfTopico2010()
            ElseIf Pano = 2011 Then
                Call AtualizaDirfTopico2011()
            ElseIf Pano = 2012 Then
                Call AtualizaDirfTopico2012()
            ElseIf Pano = 2013 Then
                Call AtualizaDirfTopico2013()
            ElseIf Pano = 2014 Then
                Call AtualizaDirfTopico2014()
            ElseIf Pano = 2015 Then
                Call AtualizaDirfTopico2015()
            ElseIf Pano = 2016 Then
                Call AtualizaDirfTopico2016()
            End If


            ' Empties the table, freshly created or kept, so that SubInsertCampoBaseDadosDirf
            ' fills it without duplicates.
            glbSQL = "delete from CampoBaseDadosDirf "
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            Call SubInsertCampoBaseDadosDirf()

            '********************************************
            '28-Atualiza formatacao Dirf
            '********************************************
            glbSQL = "Select * from FormatacaoDirf"
            glbSQL = glbSQL & " where cdTipoFormatacao = " & vncdIndice
            ' The >= comparison works on text. For Pano 2014 it matches descriptions such as "Dirf
            ' 2014" and "Dirf 2015", which sort at or after "Dirf 2014", so the formats for the
            ' base year and later years are removed.
            glbSQL = glbSQL & " and dsFormatacao >= 'Dirf " & Pano & "'"
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
                Exit Sub
            End If


            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
            Else
                Do While glbSnapShot.EOF() = False
                    ' vncdCodigo keeps the last code read in this loop. If no etiqueta rows are
                    ' found below, that value is what reaches the InstalacaoDirf insert.
                    vncdCodigo = glbSnapShot("cdFormatacao").Value

                    glbSQL = "delete from FormatacaoDirf " &
                                    "where cdFormatacao = " & vncdCodigo &
                                    " and cdTipoFormatacao = " & vncdIndice
                    If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                    End If
                    ' Deletes the file-layout rows together with the format header for the same
                    ' cdFormatacao and type, so no layout rows are left orphaned.
                    glbSQL = "delete from FormatacaoArquivoDirf " &
                                      "where cdFormatacao = " & vncdCodigo &
                                      " and cdTipoFormatacao = " & vncdIndice
                    If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                    End If
                    glbSnapShot.MoveNext()
                Loop
            End If

            '************************************
            '* ETIQUETA 88
            '************************************

            '***********************************************************************************************
            '48-verifica exist Etiqueta
            glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 "
            ' This pair of conditions limits the delete to report names that start with "Etiqueta
            ' DIRF" and sort at or after the base year's name. Other type-2 reports are kept.
            glbSQL = glbSQL & " and nmRelatorio >= 'Etiqueta DIRF" & Pano & "'"
            glbSQL = glbSQL & " and nmRelatorio  LIKE 'Etiqueta DIRF%'"

            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
            Else
                Do While glbSnapShot.EOF() = False
                    ' Overwrites vncdCodigo with each cdRelatorio. After the loop it holds the
                    ' last one deleted, which the insert below writes as cdEtiqueta and cdFormato
                    ' until the exact-match updates replace them.
                    vncdCodigo = glbSnapShot("cdRelatorio").Value

                    glbSQL = "delete from ParametroRelatorio " &
                              "where cdTipoRelatorio = 2 " &
                              " and cdRelatorio = " & vncdCodigo
                    If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                    End If

                    ' Deletes the field-position rows along with each report definition, using the
                    ' same type and code.
                    glbSQL = "delete from PosicaoCampoRelatorio " &
                              "where cdTipoRelatorio = 2 " &
                              " and cdRelatorio = " & vncdCodigo
                    If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                    End If

                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()
            End If

            '40-deleta topico dirf 
            FilePrintLine6(1, "66-deleta topico dirf ")

            '********************************************
            '31-Atualiza geracao DIRF
            '********************************************
            FilePrintLine6(1, "27-Atualiza geracao DIRF ")

            ' Dispatches the DIRF generation by year. Years without a dedicated routine fall back
            ' to the generic subGeraDirf with Pano.
            If Pano = 2011 Then
                Call subGeraDirf2011()
            ElseIf Pano = 2012 Then
                Call subGeraDirf2012()
            ElseIf Pano = 2013 Then
                Call subGeraDirf2013()
            ElseIf Pano = 2014 Then
                Call subGeraDirf2014()
            ElseIf Pano = 2015 Then
                Call subGeraDirf2015()
            ElseIf Pano = 2016 Then
                Call subGeraDirf2016()
            ElseIf Pano = 2017 Then
                Call subGeraDirf2017()
            Else
                Call subGeraDirf(Pano)
            End If

            vnotional_sequencia = 0

            '*******************************************************
            '2010
            '* GERAR ETIQUETA PADRÃO CORRETO DIRF ANO CORRENTE
            '*******************************************************
            glbSQL = "Select * from InstalacaoDirf" &
                        " where dtAnoBase = " & Pano
            ' Classifies the control row into three cases: 1 when a row for Pano already exists,
            ' which is left as it is; 2 when InstalacaoDirf is empty; and 3 when other years
            ' exist, so values are copied from the first row in descending year order.
            If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
            End If
            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                glbSQL = "Select * from InstalacaoDirf order by dtAnoBase DESC"
                If SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
                End If
                ' The clone keeps the chosen row readable after glbSnapShot is closed and reused
                ' by the next statements. snpWork1 is closed in case 2 here and after the insert
                ' in case 3.
                snpWork1 = glbSnapShot.Clone
                glbSnapShot.Close()
                If snpWork1.EOF = True Then
                    snpWork1.Close()
                    vnotional_sequencia = 2 'sem registro
                Else
                    vnotional_sequencia = 3
                End If
            Else
                glbSnapShot.Close()
                vnotional_sequencia = 1
            End If
            If vnotional_sequencia = 1 Then
            ElseIf vnotional_sequencia = 2 Then
                ' With no earlier year to copy from, the row gets a zero CPF and type 0. The
                ' etiqueta and format use the leftover vncdCodigo, and the updates further down
                ' overwrite them when exact matches exist.
                glbSQL = "INSERT INTO InstalacaoDirf ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "NrCPF, "
                glbSQL = glbSQL & "cdEtiqueta, "
                glbSQL = glbSQL & "cdFormato, "
                glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
                glbSQL = glbSQL & Pano & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                glbSQL = glbSQL & vncdCodigo & ", "
                glbSQL = glbSQL & vncdCodigo & ", "
                glbSQL = glbSQL & "0)"

                If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                End If

                FilePrintLine6(1, "78-                            - " & glbSQL)
            Else
                glbSQL = "INSERT INTO InstalacaoDirf ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "NrCPF, "
                glbSQL = glbSQL & "cdEtiqueta, "
                glbSQL = glbSQL & "cdFormato, "
                glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
                glbSQL = glbSQL & Pano & ", "
                ' Carries the CPF, etiqueta and declarant type forward from the newest remaining
                ' year. The format gets vncdCodigo until the format update below runs.
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("nrCPF").Value) & ", "
                glbSQL = glbSQL & snpWork1("cdEtiqueta").Value & ", "
                glbSQL = glbSQL & vncdCodigo & ", "
                glbSQL = glbSQL & snpWork1("TpNaturezaDeclarante").Value & ")"

                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                End If

                FilePrintLine6(1, "77-                            - " & glbSQL)
                snpWork1.Close()
            End If

            '*******************************************
            '2013
            glbSQL = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase >= " & Pano

            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
            glbSQL = glbSQL & "DtAnoBase, "
            glbSQL = glbSQL & "CdEmpresaAgrupada, "
            glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("
            glbSQL = glbSQL & Pano & ", "
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & False & ")"
            If Not supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
            End If

            '********************************************
            '2010
            '* ATUALIZA FORMATACAO DIRF
            '********************************************
            glbSQL = "Select * from FormatacaoDirf"
            glbSQL = glbSQL & " where cdTipoFormatacao = " & vncdIndice
            ' Looks for an exact "Dirf <Pano>" description. When found, its code becomes the
            ' year's cdFormato. Otherwise the value written by the insert stays.
            glbSQL = glbSQL & " and dsFormatacao = 'Dirf " & Pano & "'"
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF = False Then
                vncdCodigo = glbSnapShot("cdFormatacao").Value
                glbSnapShot.Close()
                glbSQL = "Update InstalacaoDirf set cdFormato = " & vncdCodigo &
                            " where dtAnoBAse = " & Pano
                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                End If
            Else
                glbSnapShot.Close()
            End If

            '***************************************
            '2010
            '* ATUALIZA ETIQUETA DIRF
            '***************************************
            glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF" & Pano & "'"
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.SomenteConsulta, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF = False Then
                vncdCodigo = glbSnapShot("cdRelatorio").Value
                glbSnapShot.Close()
                glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & vncdCodigo &
                            " where dtAnoBAse = " & Pano
                If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Atualizacao, glbPlataforma) Then
                End If
            Else
                glbSnapShot.Close()
            End If
            '***************************************

            On Error Resume Next
        End If
        '**************************************************************************
        '* Fim - Atualiza Dirf
        '**************************************************************************
        FileClose6(1)
        DoEvents6()
        ' The completion message is shown only on this path. A declined confirmation jumps past it
        ' to LinhaSaida.
        Call SULibrary.modSULIB.supSMsgBox("Processo concluído!", 48)

' Both the normal path and the declined-confirmation path end here, so frmAviso is unloaded either
' way.
LinhaSaida:
        DoEvents6()
        Unload6(frmAviso)
    End Sub

End Class
