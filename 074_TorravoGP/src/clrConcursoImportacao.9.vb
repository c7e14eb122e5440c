' Maintains import-format definitions for one of three target tables and prepares the on-screen
' field grids from a sample file. The table combo's index 0, 1 or 2 becomes cdTabela 50, 51 or 52
' in every SQL statement, so header rows in ImportacaoOrigem and their field rows in
' ImportacaoOrigemCampo are keyed by format code plus table code. GradeCampos opens the
' integration file through shared global file state, fills TabArquivoIntegracao from its first
' line and calls a table-specific builder whose result lands in TabTabelaDBArquivo;
' sbbButtonBar_Grava later persists that array. The delete and save handlers each run their
' statements in one transaction and clear the form only after a commit.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods


Partial Public Class clrConcursoImportacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Deletes the format's field rows and then its header row for the selected table, inside one
    ''' transaction. Nothing touches the database if the user answers No, the code is blank or
    ''' authorization fails; a failed statement rolls back and exits with the form still filled.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If supFMsgBox("confirma a exclusão? ", vbYesNo + vbQuestion, 0) = vbNo Then
                Exit Sub
            End If

            If Trim(mskcdFormatacao.Text) = "" Then
                supSMsgBox("Falta informar o Código da Formatação.", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            ' Set before the authorization check; every later exit, including Exit Sub, passes
            ' through the Finally block that restores the default pointer.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' This inner handler rolls back an exception raised mid-transaction before rethrowing
            ' it, so the outer handler reports it through supTrataErro with no transaction left
            ' open.
            Try

                supBeginTrans()

                Dim sSql As String

                ' Field rows are removed before the header row they belong to. Val turns the
                ' masked text into a number, e.g. "007" becomes 7. A ListIndex outside 0 to 2
                ' appends no cdTabela filter, so the condition then matches that code under every
                ' table.
                sSql = "DELETE FROM ImportacaoOrigemCampo " & vbNewLine & _
                       "                                    WHERE cdFormatacao = " & Val(mskcdFormatacao.Text)
                Select Case cboTabela.ListIndex
                    Case 0
                        sSql = sSql & " AND cdTabela = 50"
                    Case 1
                        sSql = sSql & " AND cdTabela = 51"
                    Case 2
                        sSql = sSql & " AND cdTabela = 52"
                End Select

                ' supCreateRecordset also executes action statements here; a False result rolls
                ' back so neither table is left half cleared.
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                    supRollback()
                    Exit Sub

                End If

                ' Same code and table filter as the field-row delete, so both statements target
                ' the same format.
                sSql = "DELETE * FROM ImportacaoOrigem " & vbNewLine & _
                       "                                  WHERE cdFormatacao = " & Val(mskcdFormatacao.Text)
                Select Case cboTabela.ListIndex
                    Case 0
                        sSql = sSql & " AND cdTabela = 50"
                    Case 1
                        sSql = sSql & " AND cdTabela = 51"
                    Case 2
                        sSql = sSql & " AND cdTabela = 52"
                End Select

                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                    supRollback()
                    Exit Sub

                End If

                ' Reached only when both deletes succeeded.
                supCommitTrans()

            Catch ex As Exception

                supRollback()
                Throw

            End Try

            ' Skipped on every rollback path, so after a failure the user's entries stay on
            ' screen.
            supLimpaForm(MyBase.Form)

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Saves the current format: it replaces all field rows for the code and table with the
    ''' contents of TabTabelaDBArquivo, then updates the header row if one exists or inserts it
    ''' otherwise. All statements share one transaction; a failing statement rolls back and leaves
    ''' the form filled.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim rc As DAORecordset

        Try

            'Verifica existência do formato de importação
            If Trim(mskcdFormatacao.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            If Trim(txtdsFormatacao.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtdsFormatacao)
                Exit Sub
            End If

            ' Len6 gives the length of the file name; 50 characters is the longest accepted, so a
            ' 51-character path is rejected without moving focus.
            If Len6(txtNMArquivoIntegracao.Text) > 50 Then
                supSMsgBox("Nome do Arquivo deverá ser inferior a 50 caracteres.", vbExclamation)
                Exit Sub
            End If

            If Not supCampoPreenchido(cboFormatoDataO) Then
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            supBeginTrans()

            Dim sSql As String

            ' Existing field rows are deleted rather than updated, so the rows inserted by the
            ' loop below become the complete field list; a field no longer in the array disappears
            ' from the table.
            sSql = "DELETE FROM ImportacaoOrigemCampo " & vbNewLine & _
                   "                                WHERE cdFormatacao = " & Val(mskcdFormatacao.Text)
            Select Case cboTabela.ListIndex
                Case 0
                    sSql = sSql & " AND cdTabela = 50"
                Case 1
                    sSql = sSql & " AND cdTabela = 51"
                Case 2
                    sSql = sSql & " AND cdTabela = 52"
            End Select
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                supRollback()
                Exit Sub

            End If


            ' Slot 0 of TabTabelaDBArquivo is never written; the loop runs from 1 to the upper
            ' bound, so an array redimensioned to (0) inserts no field rows. One INSERT is
            ' executed per entry.
            For i = 1 To UBound6(TabTabelaDBArquivo, 1)

                ' This part ends with cdFormatacao; the table code is appended next with a leading
                ' comma so it follows as the second value.
                sSql = String.Format("INSERT INTO ImportacaoOrigemCampo " & vbNewLine & _
                                     "                                (cdFormatacao, cdTabela, cdCampo, nmCampo, dsCampo, nrColuna, nrLargura, tpCampo, nrCampoIntegracao, dsConteudo, dsConteudoInformado)" & vbNewLine & _
                                     "                           VALUES " & vbNewLine & _
                                     "                                (" & vbNewLine & _
                                     "                                   {0}", Val(mskcdFormatacao.Text))
                Select Case cboTabela.ListIndex
                    Case 0
                        sSql = sSql & ",50"
                    Case 1
                        sSql = sSql & ",51"
                    Case 2
                        sSql = sSql & ",52"
                End Select

                ' nrColuna and nrLargura come from the entry's start position and byte count, and
                ' dsConteudo always receives a single space. Text values have each apostrophe
                ' doubled, so It's is written as It''s inside the quoted literal; Val yields 0 for
                ' non-numeric text.
                sSql = sSql & String.Format("  , {0}" & vbNewLine & _
                                            "                              , '{1}'" & vbNewLine & _
                                            "                              , '{2}'" & vbNewLine & _
                                            "                              , {3}" & vbNewLine & _
                                            "                              , {4}" & vbNewLine & _
                                            "                              , {5}" & vbNewLine & _
                                            "                              , {6}" & vbNewLine & _
                                            "                              , ' '" & vbNewLine & _
                                            "                              , '{7}'" & vbNewLine & _
                                            "                          )", Val(TabTabelaDBArquivo(i).cdCampo), _
                                                                          Replace(TabTabelaDBArquivo(i).nmCampo, "'", "''"), _
                                                                          Replace(TabTabelaDBArquivo(i).nmCampoTraduzido, "'", "''"), _
                                                                          Val(TabTabelaDBArquivo(i).inPosicaoInicial), _
                                                                          Val(TabTabelaDBArquivo(i).inQtdadeBytes), _
                                                                          Val(TabTabelaDBArquivo(i).tpCampo), _
                                                                          Val(TabTabelaDBArquivo(i).nrCampoIntegracao), _
                                                                          Replace(Trim(TabTabelaDBArquivo(i).dsConteudoInformado), "'", "''"))

                ' Any failed insert rolls back the earlier delete as well, leaving the old field
                ' rows in place.
                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                    supRollback()
                    Exit Sub

                End If

            Next

            ' This lookup decides between UPDATE and INSERT; it opens a dynamic recordset into rc,
            ' which is closed only after the final statement succeeds.
            sSql = "SELECT * " & vbNewLine & _
                   "                        FROM ImportacaoOrigem " & vbNewLine & _
                   "                       WHERE cdFormatacao = " & Val(mskcdFormatacao.Text)
            Select Case cboTabela.ListIndex
                Case 0
                    sSql = sSql & " AND cdTabela = 50"
                Case 1
                    sSql = sSql & " AND cdTabela = 51"
                Case 2
                    sSql = sSql & " AND cdTabela = 52"
            End Select
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynamic, glbPlataforma, rc) Then

                supRollback()
                Exit Sub

            End If

            ' EOF being False means a header row already exists for this code and table.
            If rc.EOF = False Then

                ' dsFormatacao is wrapped in double quotes and escaped by supDuplicaAspas, while
                ' every other text column uses single quotes with doubled apostrophes.
                ' tpFormatacao stores the format combo's ListIndex and the two check boxes store
                ' their Value. The cdTabela condition is appended after this WHERE by the block
                ' below.
                sSql = String.Format("UPDATE ImportacaoOrigem " & vbNewLine & _
                                     "                              SET dsFormatacao         = ""{0}"", " & vbNewLine & _
                                     "                                  nmArquivo            = '{1}', " & vbNewLine & _
                                     "                                  tpFormatacao         =  {2}, " & vbNewLine & _
                                     "                                  dsSeparadorCampo     = '{3}', " & vbNewLine & _
                                     "                                  inConsideraCacecalho =  {4}, " & vbNewLine & _
                                     "                                  dsFormatoData        = '{5}', " & vbNewLine & _
                                     "                                  inAnoQuatroDigitos   =  {6}, " & vbNewLine & _
                                     "                                  dsDelimitadorData    = '{7}'" & vbNewLine & _
                                     "                            WHERE cdFormatacao         = {8}", supDuplicaAspas(txtdsFormatacao.Text), _
                                                                                                   Replace(txtNMArquivoIntegracao.Text, "'", "''"), _
                                                                                                   cboTipoFormatacao.ListIndex, _
                                                                                                   Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''"), _
                                                                                                   chkNmCamposPrimeiraLinha.Value, _
                                                                                                   Replace(cboFormatoDataO.Text, "'", "''"), _
                                                                                                   chkAno4Digitos.Value, _
                                                                                                   Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''"), _
                                                                                                   Val(mskcdFormatacao.Text))
                Select Case cboTabela.ListIndex
                    Case 0
                        sSql = sSql & " AND cdTabela = 50"
                    Case 1
                        sSql = sSql & " AND cdTabela = 51"
                    Case 2
                        sSql = sSql & " AND cdTabela = 52"
                End Select

            Else

                ' New header: cdFormatacao first, then the table code with a trailing comma, then
                ' the same eight values the UPDATE sets, in the same order.
                sSql = String.Format("INSERT INTO ImportacaoOrigem " & vbNewLine & _
                                     "                                (cdFormatacao, cdTabela, dsFormatacao, nmArquivo, tpFormatacao, dsSeparadorCampo, inConsideraCacecalho, dsFormatoData, inAnoQuatroDigitos, dsDelimitadorData) " & vbNewLine & _
                                     "                           VALUES " & vbNewLine & _
                                     "                                (" & vbNewLine & _
                                     "                                   {0}, ", Val(mskcdFormatacao.Text))
                Select Case cboTabela.ListIndex
                    Case 0
                        sSql = sSql & "50,"
                    Case 1
                        sSql = sSql & "51,"
                    Case 2
                        sSql = sSql & "52,"
                End Select
                ' The values follow the column order listed in the INSERT above; reordering either
                ' side would store fields in the wrong columns.
                sSql = sSql & String.Format("""{0}"", " & vbNewLine & _
                                                "                             '{1}', " & vbNewLine & _
                                                "                              {2}, " & vbNewLine & _
                                                "                             '{3}', " & vbNewLine & _
                                                "                              {4}, " & vbNewLine & _
                                                "                             '{5}', " & vbNewLine & _
                                                "                              {6}, " & vbNewLine & _
                                                "                             '{7}'" & vbNewLine & _
                                                "                          )", supDuplicaAspas(txtdsFormatacao.Text), _
                                                                              Replace(txtNMArquivoIntegracao.Text, "'", "''"), _
                                                                              cboTipoFormatacao.ListIndex, _
                                                                              Replace(TrataNulo(txtSeparadorCampo.Text, "S"), "'", "''"), _
                                                                              chkNmCamposPrimeiraLinha.Value, _
                                                                              Replace(cboFormatoDataO.Text, "'", "''"), _
                                                                              chkAno4Digitos.Value, _
                                                                              Replace(TrataNulo(txtinDelimitadorData.Text, "S"), "'", "''"))

            End If

            ' Runs whichever UPDATE or INSERT was built above.
            If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

                supRollback()
                Exit Sub

            End If

            rc.Close()

            ' Committed only after the field rows and the header row were all written.
            Call supCommitTrans()

            supLimpaForm(MyBase.Form)

        Catch Ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Validates the file settings, opens the integration file, derives column names from its first
    ''' line and then builds the database-field grid for the selected table. The file is left open
    ''' in glfNumeroArquivo with glbArqIntegracaoAberto set; on a parsing or builder failure it is
    ''' closed and the form cleared. The separator is required only when the format combo's index is
    ''' 0.
    ''' </summary>
    Private Sub GradeCampos()

        If Not supCampoPreenchido(txtNMArquivoIntegracao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(cboTipoFormatacao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(cboTabela) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(Me.cboFormatoDataO) Then
            Exit Sub
        End If

        If cboTipoFormatacao.ListIndex = 0 Then
            If Not supCampoPreenchido(Me.txtSeparadorCampo) Then
                Exit Sub
            End If
        End If

        'Abertura do Arquivo
        On Error Resume Next

        ' Errors are ignored from here on and tested through Err.Number. Closing the previous
        ' handle first lets the method run repeatedly without the earlier file staying open, and
        ' resetting Err.Number keeps a failure of that close from being read as an open failure.
        FileClose6(glfNumeroArquivo)
        Err.Number = 0
        glbArqIntegracaoAberto = True
        glfNomeArquivo = txtNMArquivoIntegracao.Text
        ' FreeFile6 supplies an unused file number, and the file is opened for sequential input.
        glfNumeroArquivo = FreeFile6(0)
        FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' A non-zero Err.Number means the open failed; focus returns to the file name and both
        ' grids are left as they were.
        If Err.Number Then
            supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, vbCritical)
            supVoltaCampo(txtNMArquivoIntegracao)

        Else 'Arquivo Aberto com Sucesso.
            glbArqIntegracaoAberto = True

            ' Index 1 never reads a header line, so the check box is cleared to match; the empty
            ' Then branch below skips all first-line parsing for that type.
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Value = 0
            End If

            If cboTipoFormatacao.ListIndex = 1 Then
            Else
                ' With the check box set, the first line is consumed as column names, so the file
                ' stays positioned on the first data line.
                If chkNmCamposPrimeiraLinha.Value Then


                    If Not EOF6(glfNumeroArquivo) Then

                        glfRegistro = FileLineInput6(glfNumeroArquivo)

                        Dim pos As Short
                        pos = 1
                        i = 1

                        ReDim TabArquivoIntegracao(0)

                        ' Each pass takes the text from pos up to the next separator. For A;BB;C
                        ' with separator ;, pass one finds ; at 2, fim is 1, the field is A and
                        ' pos becomes 3; pass two finds ; at 5, fim is 4, the field is BB and pos
                        ' becomes 6; no separator follows, so the loop stops before C.
                        Do While InStr(pos, glfRegistro, Trim(txtSeparadorCampo.Text))

                            ' Grows the array by one so the new field sits at the upper bound;
                            ' index 0 stays empty.
                            ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                            Dim fim As Short
                            fim = InStr(pos, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(glfRegistro, pos, fim - pos + 1)
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            ' Because slot 0 is unused, the upper bound equals the number of
                            ' fields, which is used directly as the grid's row count.
                            tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                            pos = fim + Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1
                            ' Tested after parsing to detect a first line containing no separator.
                            glbQtdCampos = glbQtdCampos + 1

                        Loop

                    End If

                    ' The grid is positioned on its first row only if at least one field was
                    ' found.
                    If UBound6(TabArquivoIntegracao, 1) > 0 Then

                        tgrArquivoIntegracao.RowIndex = 1

                        tgrArquivoIntegracao.Refresh(0)

                    End If

                Else

                    ' Without a header, the first line only supplies the number of parts, named
                    ' Parte1, Parte2 and so on.
                    If Not EOF6(glfNumeroArquivo) Then

                        glfRegistro = FileLineInput6(glfNumeroArquivo)

                        Dim pos As Short
                        pos = 1
                        i = 1

                        ReDim TabArquivoIntegracao(0)

                        Do While InStr(pos, glfRegistro, Trim(txtSeparadorCampo.Text))

                            ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                            Dim fim As Short
                            fim = InStr(pos, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                            pos = fim + Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1
                            glbQtdCampos = glbQtdCampos + 1
                        Loop

                        If UBound6(TabArquivoIntegracao, 1) > 0 Then

                            tgrArquivoIntegracao.RowIndex = 1
                            tgrArquivoIntegracao.Refresh(0)

                        End If


                    End If

                    ' The first line was data, so the file is closed and reopened to put the read
                    ' position back at its start; a failed reopen clears the form and ends the
                    ' method.
                    FileClose6(glfNumeroArquivo)
                    Err.Number = 0

                    glfNomeArquivo = txtNMArquivoIntegracao.Text 'arquivo que está no disco
                    glfNumeroArquivo = FreeFile6(0)
                    FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                    If Err.Number Then

                        supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, vbCritical)
                        FileClose6(glfNumeroArquivo)
                        Err.Number = 0

                        supLimpaForm(MyBase.Form)

                        Exit Sub
                    End If

                    glbArqIntegracaoAberto = True

                End If

            End If

            ' A delimited format (index 0) whose first line produced no field is rejected: the
            ' file is closed, the open flag cleared and the form reset. For index 1 this check
            ' does not apply.
            If cboTipoFormatacao.ListIndex = 0 And glbQtdCampos = 0 Then

                supSMsgBox("Arquivo de integração não contém delimitador de campos.", vbCritical)
                FileClose6(glfNumeroArquivo)
                Err.Number = 0
                glbArqIntegracaoAberto = False

                supLimpaForm(MyBase.Form)

            Else

                ' Resets the target array to only the unused slot 0 before the builder runs; Grava
                ' later writes entries 1 and up.
                ReDim TabTabelaDBArquivo(0)

                ' Same index mapping as the SQL code 50, 51, 52; the check below reads
                ' TabTabelaDBArquivo after the call.
                Select Case cboTabela.ListIndex
                    Case 0
                        GradeConcurso()
                    Case 1
                        GradeCargo()
                    Case 2
                        GradeClassificacao()
                End Select

                If UBound6(TabTabelaDBArquivo, 1) > 0 Then

                    ' Selects the first row and column 2 of the database-field grid.
                    tgrTabelaDB.RowIndex = 1
                    tgrTabelaDB.ColumnIndex = 2

                    tgrTabelaDB.Refresh(0)

                Else

                    ' An empty result for the chosen table aborts setup: the file is closed, the
                    ' open flag cleared and the form reset.
                    supSMsgBox(String.Format("Tabela {0} não contém campos definidos.", cboTabela.Text), vbCritical)
                    FileClose6(glfNumeroArquivo)
                    Err.Number = 0
                    glbArqIntegracaoAberto = False

                    supLimpaForm(MyBase.Form)

                    Exit Sub

                End If

                ' Reached only when the database-field array holds at least one entry.
                HabilitaCampos()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Format description control; Grava requires it to be non-blank and writes its text to
    ''' dsFormatacao.
    ''' </summary>
    Public WithEvents txtdsFormatacao As SUControls.ISUMask

End Class
