' Installs the 2003 RAIS and DIRF procedures in the company database, asking for a separate yes/no
' confirmation for each, and logs the steps to a summary text file. Every statement is built in
' the shared glbSQL string and run through supCreateRecordset, which leaves query results in the
' shared glbSnapShot. The RAIS branch resets the 2003 InstalacaoRais row, makes sure the
' InControle column exists, updates the RAIS tables, clears the 2003 topics and calls
' subGeralRAIS2003. The DIRF branch clears the 2003 DIRF topics, rebuilds CampoBaseDadosDirf,
' removes the old layout and label definitions and calls subGeralDirf2003. A common tail, which
' also runs when DIRF is declined, completes InstalacaoDirf and EmpresaAgrupadaDirf and sets
' InControle to 100.
Imports SULibrary
Imports VBLibrary

Partial Class frmAtualizaRotinas
    Inherits frmBase

    ''' <summary>
    ''' Runs both installs in a fixed order: RAIS prompt, DIRF prompt, then the common
    ''' InstalacaoDirf and control steps, which run whatever the answers were.
    ''' </summary>
    Private Sub AtualizaRotinas2003()
        Dim I As Short, lRESPOSTA As Short, X As Short
        Dim lPosicao1 As Short
        ' Lets pending window messages run before the first message box.
        VB6Methods.DoEvents6()

        ' Tells the user that RAIS and DIRF are confirmed separately, so either one can be
        ' installed on its own.
        supSMsgBox("Será solicitado a seguir a confirmação para instalação da RAIS e para instalação da DIRF, " & "uma de cada vez, indique o que desejar.", vbInformation)

        If supFMsgBox("Confirma a instalação RAIS?", vbYesNo + vbQuestion, 0) = vbYes Then
            ' The notice form is shown without blocking, and its caption is refreshed by hand
            ' because the long database work that follows does not let the form repaint.
            frmAviso.Show(0, Nothing)
            frmAviso.pnlAviso.Caption = "Aguarde... Verificando Procedimentos RAIS/DIRF Ano Base 2003."
            frmAviso.pnlAviso.Refresh()
            lPosicao1 = 0
            ' X is set to 3 only on this branch; if RAIS is declined it keeps its initial 0, so
            ' the later FormatacaoDirf queries then filter on cdTipoFormatacao = 0.
            X = 3

            ' Builds the summary path in the current directory and adds a backslash only when one
            ' is missing, e.g. "C:\GP" gives "C:\GP\gprot003.txt" and "C:\" gives
            ' "C:\gprot003.txt".
            locNmresumo = VB6VariantMethods.CurDir6("") & If(Strings.Right(VB6VariantMethods.CurDir6(""), 1) = "\", "", "\") & "gprot003.txt"

            'Resumo de atualizacao do banco de dados
            On Error Resume Next
            ' Err is cleared so the Input open below can serve as an existence test while On Error
            ' Resume Next is active.
            Err.Number = 0
            ' A successful Input open means the file exists: it is closed and reopened for Append
            ' so that earlier summaries are kept. A failed open makes the code create the file
            ' with Output. The file is opened only on the RAIS branch.
            VB6FileMethods.FileOpen6(1, Trim(locNmresumo), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number = 0 Then
                VB6FileMethods.FileClose6(1)
                VB6FileMethods.FileOpen6(1, Trim(locNmresumo), OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
            Else
                VB6FileMethods.FileOpen6(1, Trim(locNmresumo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            End If

            ' Writes the header line with the run's date and time, followed by two blank lines.
            VB6FileMethods.FilePrintLine6(1, "                         Resumo(15) Procedimentos RAIS/DIRF Ano Base 2003 em ", _
                        SPC(0), VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & " ", _
                        SPC(0), VB6Methods.Format6(Now, "hh:mm", 0, 0))

            VB6FileMethods.FilePrintLine6(1, " ")
            VB6FileMethods.FilePrintLine6(1, " ")

            'UPDATE 1 - Motivo Afastamento
            VB6FileMethods.FilePrintLine6(1, "1-Atualiza Motivo Afastamento ")
            AtualizaMotivoAfastamento()

            'UPDATE 56 - Tabela InstalcaoRais - Rais 2003 Implantada
            glbSQL = "delete from InstalacaoRais where dtAnoBase = 2003"
            ' The result is not checked here or at the other empty If blocks, so a failing
            ' statement does not stop the sequence.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If

            lPosicao1 = 0
            ' Recreates the 2003 control row with zeros and nulls. inRecibo and inGeracaoOK each
            ' get a single space wrapped in double quotes, and InControle is not listed, so the
            ' new row takes whatever the column's default is.
            glbSQL = "INSERT INTO InstalacaoRais ("
            glbSQL = glbSQL & "dtAnoBase, "
            glbSQL = glbSQL & "cdEmpresaApresenta, "
            glbSQL = glbSQL & "DtMesDataBase, "
            glbSQL = glbSQL & "nrProprietarios, "
            glbSQL = glbSQL & "inParticipaPat, "
            glbSQL = glbSQL & "inTipoInscricaoCGC, "
            glbSQL = glbSQL & "dtGeracao, "
            glbSQL = glbSQL & "dtRetificacao, "
            glbSQL = glbSQL & "inRecibo, "
            glbSQL = glbSQL & "cdIndice, "
            glbSQL = glbSQL & "inGeracaoOK) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & "2003"
            glbSQL = glbSQL & ",0 "
            glbSQL = glbSQL & ",0 "
            glbSQL = glbSQL & ",0 "
            glbSQL = glbSQL & ",0 "
            glbSQL = glbSQL & ",0 "
            glbSQL = glbSQL & ",null "
            glbSQL = glbSQL & ",null "
            glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
            glbSQL = glbSQL & ",0 "
            glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
            glbSQL = glbSQL & ")"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If

            VB6FileMethods.FilePrintLine6(1, "56-                            - " & glbSQL)


            'UPDATE 3 - Tabela InstalcaoRais - Controle
            lPosicao1 = 0
            ' When AuditaBaseDados returns False for InControle, the column is added and its null
            ' values are set to 0. Otherwise the current value for 2003 is read.
            If Not AuditaBaseDados("GP", "InstalacaoRais", "InControle", " ", 0) Then

                VB6FileMethods.FilePrintLine6(1, "3-Atualiza InstalacaoRais ")

                glbSQL = "ALTER TABLE InstalacaoRais ADD InControle SMALLINT"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                End If
                VB6FileMethods.FilePrintLine6(1, "3-                            - " & glbSQL)

                glbSQL = "Update InstalacaoRais set InControle = 0 where InControle is null"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                End If

            Else
                glbSQL = "Select InControle from InstalacaoRais where dtAnoBAse = 2003"
                ' The result is not checked; the code goes straight to reading EOF on glbSnapShot.
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma)
                If glbSnapShot.EOF = False Then
                    ' An InControle of 100 is the mark written at the end of this procedure.
                    ' Finding it jumps past the remaining RAIS steps. Each path closes glbSnapShot
                    ' before going on.
                    If glbSnapShot("InControle").Value = 100 Then
                        glbSnapShot.Close()
                        GoTo AtualizaRaisPreviaAnoBase2003_Fim
                    End If
                    glbSnapShot.Close()
                Else
                    glbSnapShot.Close()
                End If
            End If

            'UPDATE 4 - Tabela da Rais
            VB6FileMethods.FilePrintLine6(1, "4-Atualiza Rais ")
            ' The three table routines run before the topic rows are deleted and before
            ' subGeralRAIS2003 regenerates the prior RAIS.
            AtualizaTabelaRais()


            'update 13 - tabela raisagrupada
            VB6FileMethods.FilePrintLine6(1, "13-Atualiza RaisAgrupada ")
            AtualizaTabelaRaisAgrupada()


            'update 23 - tabela RaisAcerto
            VB6FileMethods.FilePrintLine6(1, "23-Atualiza RaisAcerto ")
            CriaTabelaRaisAcerto()


            'UPDATE 65 - Tabela RaisTopico
            glbSQL = "delete from RaisTopico where dtAnoBase = 2003"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                'SQL invalido
            End If
            VB6FileMethods.FilePrintLine6(1, "65-deleta topico Rais ")

            glbSQL = "delete from RaisVerbaTopico where dtAnoBase = 2003"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                'SQL invalido
            End If

            'UPDATE 26 - Geracao da Rais Previa 
            VB6FileMethods.FilePrintLine6(1, "26-Atualiza geracao Rais ")
            subGeralRAIS2003()

' Jump target for the InControle = 100 skip; the DIRF prompt comes next in both cases.
AtualizaRaisPreviaAnoBase2003_Fim:
        End If

        ' Declining DIRF jumps to CarregaDirf2003_Fim, so the InstalacaoDirf, EmpresaAgrupadaDirf
        ' and control steps still run.
        If supFMsgBox("Confirma a instalação DIRF?", vbYesNo + vbQuestion, 0) <> vbYes Then GoTo CarregaDirf2003_Fim


        ' Clears every 2003 DIRF column and topic table before subGeralDirf2003 fills them again.
        glbSQL = "delete from DirfColuna where dtAnoBase = 2003"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            'SQL invalido
        End If

        glbSQL = "delete from DirfColunaTopico where dtAnoBase = 2003"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            'SQL invalido
        End If

        'UPDATE 65 - Tabela DirfTopico
        glbSQL = "delete from DirfTopico where dtAnoBase = 2003"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            'SQL invalido
        End If

        glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2003"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            'SQL invalido
        End If


        'UPDATE 26 - Limpa a tabela dirfVerbatopico
        glbSQL = "delete from DirfVerbaTopico where dtAnoBase = 2003"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            'SQL invalido
        End If

        'RETIRA TODAS AS CHAVES DA TABELA CAMPOBASEDADOSDIRF
        On Error Resume Next
        ' Finds the objects whose parent is CampoBaseDadosDirf in the SQL Server sysobjects and
        ' sysindexes catalogs, meaning the constraints defined on that table.
        glbSQL = "SELECT *"
        glbSQL = glbSQL & " from sysobjects"
        glbSQL = glbSQL & " WHERE parent_obj in"
        glbSQL = glbSQL & " (Select sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysobjects"
        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = 'CampoBaseDadosDirf')"
        ' If the catalog query cannot run, the constraint removal is skipped and the code goes
        ' straight to dropping the table.
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) = False Then
            GoTo CriaTabela
        End If

        ' When no child objects are found, the index entries of the table are listed instead and
        ' each name is tried as a constraint to drop.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            glbSQL = "Select sysindexes.*"
            glbSQL = glbSQL & " from sysindexes, sysobjects"
            glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
            glbSQL = glbSQL & " and sysobjects.name = 'CampoBaseDadosDirf'"
            If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) = False Then
                GoTo CriaTabela
            End If

            Do While glbSnapShot.EOF = False
                glbSQL = "ALTER TABLE CampoBaseDadosDirf "
                glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value

                ' The first DROP CONSTRAINT that fails ends the loop early and moves on to the
                ' table drop.
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                    GoTo CriaTabela
                End If
                glbSnapShot.MoveNext()
            Loop
            GoTo CriaTabela
        End If

        ' Drops each constraint found by the first query. When all of them succeed, the recordset
        ' is closed here.
        Do While glbSnapShot.EOF = False
            glbSQL = "ALTER TABLE CampoBaseDadosDirf "
            glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                GoTo CriaTabela
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()


        'DELETA A TABELA CAMPOBASEDADOSDIRF
CriaTabela:
        ' Drops CampoBaseDadosDirf only if sysobjects holds a row with that name. If the count
        ' query fails, the procedure ends here and all later steps are skipped, including the
        ' final message.
        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where Name = 'CampoBaseDadosDirf'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            'SQL invalido
            Exit Sub
        End If
        If glbSnapShot("Numero").Value > 0 Then
            glbSQL = "Drop Table CampoBaseDadosDirf"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If
        End If

        glbSnapShot.Close()

        On Error Resume Next

        ' Recreates the table when AuditaBaseDados returns False for it, then empties it so that
        ' SubInsertCampoBaseDadosDirf loads the full field list into an empty table.
        If Not AuditaBaseDados("GP", "CampoBaseDadosDirf", " ", " ", 0) Then
            CriaTabelaCampoBaseDadosDirf()
        End If

        'UPDATE 57 - Limpa a tabela CampoBaseDadosDirf
        glbSQL = "delete from CampoBaseDadosDirf "
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
        End If
        SubInsertCampoBaseDadosDirf()

        'UPDATE 28 - Cria Layout da Dirf 2003
        glbSQL = "Select * from FormatacaoDirf"
        ' Looks up existing 'Dirf 2003' layouts of type X so that they can be removed before
        ' regeneration.
        glbSQL = glbSQL & " where cdTipoFormatacao = " & X
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2003'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            Exit Sub
        End If

        ' With no old layout the deletes are skipped. With old layouts the loop leaves lRESPOSTA
        ' holding the last cdFormatacao deleted.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo CriaLayoutDirf
        End If

        Do While glbSnapShot.EOF = False
            ' Each layout code is removed from both FormatacaoDirf and FormatacaoArquivoDirf, so
            ' no file-layout rows are left without a header row.
            lRESPOSTA = glbSnapShot("cdFormatacao").Value
            glbSQL = "delete from FormatacaoDirf"
            glbSQL = glbSQL & " where cdFormatacao = " & lRESPOSTA
            glbSQL = glbSQL & " and cdTipoFormatacao = " & X
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If

            glbSQL = "delete from FormatacaoArquivoDirf"
            glbSQL = glbSQL & " where cdFormatacao = " & lRESPOSTA
            glbSQL = glbSQL & " and cdTipoFormatacao = " & X
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If

            glbSnapShot.MoveNext()
        Loop

CriaLayoutDirf:
        ' Same cleanup for the 'Etiqueta DIRF2003' label report (cdTipoRelatorio 2): each
        ' ParametroRelatorio row and its PosicaoCampoRelatorio fields are deleted.
        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2003'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            GoTo SubGeral2003
        End If

        Do While glbSnapShot.EOF = False
            lRESPOSTA = glbSnapShot("cdRelatorio").Value
            glbSQL = "delete from ParametroRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & lRESPOSTA
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If

            glbSQL = "delete from PosicaoCampoRelatorio where cdTipoRelatorio = 2 " & " and cdRelatorio = " & lRESPOSTA
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

SubGeral2003:
        'UPDATE 66 - Tabela DirfTopico
        VB6FileMethods.FilePrintLine6(1, "66-deleta topico dirf ")

        'UPDATE 27 - Geracao da Dirf 2003
        VB6FileMethods.FilePrintLine6(1, "27-Atualiza geracao DIRF ")
        ' Regenerates the 2003 DIRF data after all the old 2003 rows have been cleared.
        subGeralDirf2003()

CarregaDirf2003_Fim:

        I = 0
        glbSQL = "Select * from InstalacaoDirf where dtAnoBase = 2003"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma)
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            glbSQL = "Select * from InstalacaoDirf order by dtAnoBase DESC"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma)
            ' The clone keeps the latest-year row in snpWork1 so that glbSnapShot can be closed
            ' and reused by the insert.
            snpWork1 = glbSnapShot.Clone()
            glbSnapShot.Close()

            If snpWork1.EOF Then
                snpWork1.Close()
                I = 2
            Else
                I = 3
            End If
        Else
            glbSnapShot.Close()
            I = 1
        End If

        Select Case I
            Case 1
            Case 2
                ' Default row: CPF 0, declarant nature 0, and label and format set to lRESPOSTA
                ' (the last code read above, or 0). Both are corrected later by the updates that
                ' look up the 2003 layout and label.
                glbSQL = "INSERT INTO InstalacaoDirf ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "NrCPF, "
                glbSQL = glbSQL & "cdEtiqueta, "
                glbSQL = glbSQL & "cdFormato, "
                glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
                glbSQL = glbSQL & "2003, "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                glbSQL = glbSQL & lRESPOSTA & ", "
                glbSQL = glbSQL & lRESPOSTA & ", "
                glbSQL = glbSQL & "0)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                End If

                VB6FileMethods.FilePrintLine6(1, "78-                            - " & glbSQL)

            Case 3
                ' Example: if the newest row is for 2002, its nrCPF, cdEtiqueta and
                ' TpNaturezaDeclarante are copied into a new 2003 row, and cdFormato takes
                ' lRESPOSTA.
                glbSQL = "INSERT INTO InstalacaoDirf ("
                glbSQL = glbSQL & "DtAnoBase, "
                glbSQL = glbSQL & "NrCPF, "
                glbSQL = glbSQL & "cdEtiqueta, "
                glbSQL = glbSQL & "cdFormato, "
                glbSQL = glbSQL & "TpNaturezadeclarante) VALUES ("
                glbSQL = glbSQL & "2003, "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWork1("nrCPF").Value) & ", "
                glbSQL = glbSQL & snpWork1("cdEtiqueta").Value & ", "
                glbSQL = glbSQL & lRESPOSTA & ", "
                glbSQL = glbSQL & snpWork1("TpNaturezaDeclarante").Value & ")"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                End If
                VB6FileMethods.FilePrintLine6(1, "77-                            - " & glbSQL)
                snpWork1.Close()
        End Select

        ' Resets the 2003 grouping to one row with company 0. CStr(False) places the text False in
        ' the SQL.
        glbSQL = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase = 2003"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            'SQL invalido
        End If

        glbSQL = "INSERT INTO EmpresaAgrupadaDirf ("
        glbSQL = glbSQL & "DtAnoBase, "
        glbSQL = glbSQL & "CdEmpresaAgrupada, "
        glbSQL = glbSQL & "InEmpresaAgrupadora) VALUES ("
        glbSQL = glbSQL & "2003, "
        glbSQL = glbSQL & "0, "
        glbSQL = glbSQL & CStr(False) & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
        End If

        glbSQL = "Select * from FormatacaoDirf"
        glbSQL = glbSQL & " where cdTipoFormatacao = " & X
        glbSQL = glbSQL & " and dsFormatacao = 'Dirf 2003'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            Exit Sub
        End If
        ' Only the first matching layout is used. Its code becomes cdFormato for 2003, and the row
        ' is left unchanged when none is found.
        If glbSnapShot.EOF = False Then
            lRESPOSTA = glbSnapShot("cdFormatacao").Value
            glbSnapShot.Close()
            glbSQL = "Update InstalacaoDirf set cdFormato = " & lRESPOSTA & " where dtAnoBAse = 2003"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If
        Else
            glbSnapShot.Close()
        End If

        glbSQL = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 and nmRelatorio = 'Etiqueta DIRF2003'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpDynaset, glbPlataforma) Then
            Exit Sub
        End If
        ' Likewise the first 'Etiqueta DIRF2003' report code becomes cdEtiqueta for 2003.
        If glbSnapShot.EOF = False Then
            lRESPOSTA = glbSnapShot("cdRelatorio").Value
            glbSnapShot.Close()
            glbSQL = "Update InstalacaoDirf set cdEtiqueta = " & lRESPOSTA & " where dtAnoBAse = 2003"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If
        Else
            glbSnapShot.Close()
        End If

        ' Writes the 100 mark that the RAIS branch checks, but only when glbRelatorioCancelado is
        ' False.
        If glbRelatorioCancelado = False Then
            glbSQL = "Update InstalacaoRais set InControle = 100 where dtAnoBAse = 2003"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            End If
        End If

        ' Logs glbSQL, which is the control UPDATE when it ran and otherwise the last statement
        ' built before it.
        VB6FileMethods.FilePrintLine6(1, "99- Controle                    - " & glbSQL)

        ' Closes the summary file and removes the notice form. DoEvents lets the form disappear
        ' before the final message appears.
        VB6FileMethods.FileClose6(1)
        VB6Methods.Unload6(frmAviso)
        VB6Methods.DoEvents6()

        supSMsgBox("Término do processo de atualização de rotinas!", vbExclamation)

    End Sub

End Class
