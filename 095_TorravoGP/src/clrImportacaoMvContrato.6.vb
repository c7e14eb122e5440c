' Prepares the field-mapping screen for importing a text file into the MovimentoFuncao table.
' GradeCampos first checks the form. When LeituraFormatacao returns nonzero it only switches tabs.
' Otherwise it opens the file on the shared handle glfNumeroArquivo and fills TabArquivoIntegracao
' with the fields of the file's first line. It then reads the column list of MovimentoFuncao
' through snpCampos and fills TabTabelaDBArquivo with one entry per recognised column, adding
' fixed-width positions when that layout is chosen. Both arrays start at index 1, so an entry's
' index equals its row in tgrArquivoIntegracao or tgrTabelaDB, and on success the file stays open
' with glbArqIntegracaoAberto at -1.
Imports SULibrary
Imports SUControls
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrImportacaoMvContrato
    Inherits SUControlador

    ''' <summary>
    ''' Builds the file-side and table-side mapping grids. After the file is opened, the
    ''' missing-delimiter, failed-reopen and empty-table cases close the file and clear the form. A
    ''' failure to create the recordset exits with the file still open.
    ''' </summary>
    Private Sub GradeCampos()

        ' Each required control is checked in turn, and the first one that supCampoPreenchido
        ' rejects stops the method before any file or grid is touched.
        If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub
        If Not supCampoPreenchido(cboTabela) Then Exit Sub
        If Not supCampoPreenchido(txtNMArquivoIntegracao) Then Exit Sub
        If Not supCampoPreenchido(cboTipoFormatacao) Then Exit Sub
        ' ListIndex 0 is the delimited layout and is the only one that needs a separator. Index 1
        ' gets fixed start positions and lengths further down instead.
        If cboTipoFormatacao.ListIndex = 0 Then
            If Not supCampoPreenchido(txtSeparadorCampo) Then Exit Sub
        End If
        ' A nonzero result from LeituraFormatacao skips the whole rebuild and only shows tab 1.
        ' Only a zero result opens the file and rebuilds both arrays and grids.
        If LeituraFormatacao() <> 0 Then
            TrocaTab(picPrincipal, 1)
        Else
            ' From here on errors do not raise. Each file operation has to be followed by a test
            ' of Err.Number, or a failure passes silently.
            On Error Resume Next
            ' Closes whatever an earlier run left in glfNumeroArquivo. If nothing is open, the
            ' error is ignored and cleared on the next line, so it cannot trip the check after
            ' FileOpen6.
            FileClose6(glfNumeroArquivo)
            Err.Number = 0
            ' -1 is the VB True value used to mark the file as open. It is set again after the
            ' open succeeds.
            glbArqIntegracaoAberto = -1
            glfNomeArquivo = CType(txtNMArquivoIntegracao, ISUControl).Text
            ' FreeFile6 supplies an unused file number. It is kept in the shared glfNumeroArquivo
            ' so the reads below, and any later import step, use the same handle.
            glfNumeroArquivo = FreeFile6(0)
            FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            ' Err was cleared just before, so a nonzero value here comes from FileOpen6. The user
            ' is sent back to the file name field and nothing else is built.
            If Err.Number Then
                Call supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, vbCritical)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If
            glbArqIntegracaoAberto = -1
            ' Fixed-width files are never treated as having a header row, so the checkbox is
            ' forced off whatever the user ticked.
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Checked = False
            End If
            ' The empty Then branch means fixed-width files skip the first-line scan entirely.
            ' TabArquivoIntegracao and glbQtdCampos are left as they were.
            If cboTipoFormatacao.ListIndex = 1 Then
            Else
                ' With the header option on, the first line is consumed as field names and the
                ' handle is left after it. Later reads therefore begin at the first data line, and
                ' no rewind is done in this branch.
                If chkNmCamposPrimeiraLinha.Value <> 0 Then
                    If Not EOF6(glfNumeroArquivo) Then
                        glfRegistro = FileLineInput6(glfNumeroArquivo)
                        ' Comeco is the 1-based position where the next separator search starts.
                        ' LENTEMP becomes the position of the last character before the separator
                        ' that was found.
                        Dim LENTEMP, Comeco As Short
                        Comeco = 1
                        i = 1
                        ' Slot 0 stays empty, so field k is stored at index k, the same number as
                        ' its row in tgrArquivoIntegracao.
                        ReDim TabArquivoIntegracao(0 To 0)
                        ' One entry is added per separator found, holding the text in front of it,
                        ' and text after the last separator gets no entry. Example: separator ';'
                        ' and line 'a;b;c' give the two entries 'a' and 'b'.
                        While InStr(Comeco, glfRegistro, Trim(CType(txtSeparadorCampo, ISUControl).Text)) <> 0
                            ReDim Preserve TabArquivoIntegracao(0 To UBound6(TabArquivoIntegracao, 1) + 1)
                            ' Worked step for 'a;b;c': with Comeco 3 the separator is found at 4,
                            ' so LENTEMP is 3 and Mid takes 3 - 3 + 1 = 1 character, which is 'b'.
                            LENTEMP = InStr(Comeco, glfRegistro, Trim(CType(txtSeparadorCampo, ISUControl).Text)) - 1
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(glfRegistro, Comeco, LENTEMP - Comeco + 1)
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            ' The field's 1-based position in the line is stored here. The table
                            ' side later gives its Nth column the same number N, which pairs the
                            ' two by default.
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            ' Rows and RowIndex are kept equal to the new upper bound, so the grid
                            ' gains and selects one row for each entry as it is added.
                            tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                            ' Moves the search past the separator. The separator is trimmed here
                            ' as in InStr, so the skip length matches what was searched for. For
                            ' 'a;b;c' Comeco goes from 1 to 1 + 1 + 1 = 3.
                            Comeco = LENTEMP + Len6(Trim(CType(txtSeparadorCampo, ISUControl).Text)) + 1
                            i += 1
                            ' The check that runs once the file is ready reads this counter. A
                            ' first line with no separator adds nothing to it.
                            glbQtdCampos = glbQtdCampos + 1
                        End While
                    End If
                    ' The first field row is selected and the grid redrawn only when at least one
                    ' field was found. An empty file or a line without a separator leaves the grid
                    ' as it was.
                    If UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                    End If
                Else
                    ' Without a header the first line is data. It is read only to count fields,
                    ' and the names are made up from the position.
                    If Not EOF6(glfNumeroArquivo) Then
                        glfRegistro = FileLineInput6(glfNumeroArquivo)
                        Dim LENTEMP, Comeco As Short
                        Comeco = 1
                        i = 1
                        ReDim TabArquivoIntegracao(0 To 0)
                        While InStr(Comeco, glfRegistro, Trim(CType(txtSeparadorCampo, ISUControl).Text)) <> 0
                            ReDim Preserve TabArquivoIntegracao(0 To UBound6(TabArquivoIntegracao, 1) + 1)
                            LENTEMP = InStr(Comeco, glfRegistro, Trim(CType(txtSeparadorCampo, ISUControl).Text)) - 1
                            ' Example: the third field found is named 'Parte3'.
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                            Comeco = LENTEMP + Len6(Trim(CType(txtSeparadorCampo, ISUControl).Text)) + 1
                            i += 1
                            glbQtdCampos = glbQtdCampos + 1
                        End While
                        If UBound6(TabArquivoIntegracao, 1) > 0 Then
                            tgrArquivoIntegracao.RowIndex = 1
                            tgrArquivoIntegracao.Refresh(0)
                        End If
                    End If
                    ' Closing and reopening rewinds the file. The first line read by the import is
                    ' then this same first line, which here is data and must not be skipped.
                    FileClose6(glfNumeroArquivo)
                    Err.Number = 0
                    glfNomeArquivo = CType(txtNMArquivoIntegracao, ISUControl).Text
                    glfNumeroArquivo = FreeFile6(0)
                    FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                    ' A failed reopen closes the handle and clears the whole form, instead of
                    ' returning to the file name field as the first open does.
                    If Err.Number Then
                        Call supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, vbCritical)
                        FileClose6(glfNumeroArquivo)
                        Err.Number = 0
                        supLimpaForm(Me.Form)
                        Exit Sub
                    End If
                    glbArqIntegracaoAberto = -1
                End If
            End If
            ' Only the delimited layout needs separators. A zero count means none was found on the
            ' first line, so the file is closed, glbArqIntegracaoAberto is set back to 0 and the
            ' form is cleared.
            If cboTipoFormatacao.ListIndex = 0 And glbQtdCampos = 0 Then
                Call supSMsgBox("Arquivo de integração não contém delimitador de campos.", vbCritical)
                FileClose6(glfNumeroArquivo)
                Err.Number = 0
                glbArqIntegracaoAberto = 0
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            ' Starts the table side over. Slot 0 again stays empty, so entry k matches row k of
            ' tgrTabelaDB.
            glbchUnica = ""
            ReDim TabTabelaDBArquivo(0)
            Dim sql As String


            ' The column order of this query sets nrCampoIntegracao for each column. The first
            ' column gets 1 and the eighteenth gets 18, matching the positions given to file
            ' fields above.
            sql = "SELECT cdsituacaocontrato, cdmatriculatitular, sqcontratotitular, cdmatricula, sqcontrato, dtinicio, dtfim  "
            sql &= " , cdfuncao, cdmotivo, tppagamentofuncao, cdestruturasalarial, cdfuncaocargo"
            sql &= " , cdgrupofaixasalarial, cdlocal, nrsequenciafaixa, nrsequenciafaixalimite, inavaliacao, insomentebasetposerv"
            sql &= " FROM MovimentoFuncao"


            ' The recordset is opened on the company database to read its column list. If it
            ' cannot be created, the method exits with the integration file still open and the
            ' file grid already filled.
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gpDefault, glbPlataforma, snpCampos) Then Exit Sub
            glfIndiceCampo = 0
            i = 0
            Dim TamCampos As Short
            ' Field indexes are 0-based, so TamCampos is the last valid index and the loop body
            ' runs Count times.
            TamCampos = snpCampos.Fields.Count - 1
            glfIndiceCampo = 0
            While glfIndiceCampo <= TamCampos
                ' i is raised before any name test, so it holds the 1-based column position. It is
                ' 1 for cdsituacaocontrato and 6 for dtinicio.
                i += 1

                ' Each block below matches one column by its lowercase name. It appends an entry
                ' with a fixed cdCampo code from 1 to 18, a display label, the column type and the
                ' position i. A column whose name matches no block adds nothing but still uses up
                ' a value of i.
                If LCase(snpCampos(glfIndiceCampo).Name) = "cdsituacaocontrato" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 1
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código Situação Contrato"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    ' For the fixed-width layout each column gets a start position and a length,
                    ' stored as strings. Each start equals the previous start plus its length,
                    ' from 1 up to 75 + 1 = 76, so one record is 75 characters wide. The delimited
                    ' layout gets '0' for both.
                    If cboTipoFormatacao.ListIndex = 1 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "1"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    ' Grows tgrTabelaDB by one row and moves to it, keeping the grid row number
                    ' equal to the array index.
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If

                If LCase(snpCampos(glfIndiceCampo).Name) = "cdmatriculatitular" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 2
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código Matrícula Títular"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' Starts right after the 4-character first column: 1 + 4 = 5. Its 6
                        ' characters run through position 10.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "5"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"

                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If


                If LCase(snpCampos(glfIndiceCampo).Name) = "sqcontratotitular" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 3
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Sequência Contrato Titular"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 5 + 6 = 11, and the two characters cover positions 11 and 12.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "11"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "2"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"

                    End If

                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If

                If LCase(snpCampos(glfIndiceCampo).Name) = "cdmatricula" Then


                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 4
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código Matrícula"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 11 + 2 = 13. Six characters cover 13 to 18.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "13"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If


                If LCase(snpCampos(glfIndiceCampo).Name) = "sqcontrato" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 5
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Sequência Contrato"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 13 + 6 = 19. Two characters cover 19 and 20.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "19"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "2"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"

                    End If

                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If

                If LCase(snpCampos(glfIndiceCampo).Name) = "dtinicio" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 6
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de início na Função"
                    ' Type code 23 is stored as 8 for this column, and any other type is copied
                    ' unchanged. dtfim repeats the same mapping, and no other column changes its
                    ' type.
                    If snpCampos(glfIndiceCampo).Type = 23 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    End If
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 19 + 2 = 21. Ten characters cover 21 to 30.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "21"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If

                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If

                If LCase(snpCampos(glfIndiceCampo).Name) = "dtfim" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 7
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de Fim na Função"

                    If snpCampos(glfIndiceCampo).Type = 23 Then
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                    Else
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    End If

                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 21 + 10 = 31, so this column covers 31 to 40.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "31"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"

                    End If


                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If


                If LCase(snpCampos(glfIndiceCampo).Name) = "cdfuncao" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 8
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código da Função"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 31 + 10 = 41. Four characters cover 41 to 44.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "41"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If

                If LCase(snpCampos(glfIndiceCampo).Name) = "cdmotivo" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 9
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código Motivo"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 41 + 4 = 45.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "45"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If


                If LCase(snpCampos(glfIndiceCampo).Name) = "tppagamentofuncao" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 10
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Tipo de Pagamento da Função"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 45 + 4 = 49, and this column is a single character.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "49"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If

                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If


                If LCase(snpCampos(glfIndiceCampo).Name) = "cdestruturasalarial" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 11
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código da Estrutura Salarial"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 49 + 1 = 50.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "50"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If


                If LCase(snpCampos(glfIndiceCampo).Name) = "cdfuncaocargo" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 12
                    ' Uses the same label as code 8, so in the grid only cdCampo tells the two
                    ' entries apart.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código da Função"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 50 + 4 = 54.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "54"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If

                If LCase(snpCampos(glfIndiceCampo).Name) = "cdgrupofaixasalarial" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 13
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Grupo Faixa Salarial"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 54 + 4 = 58.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "58"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If

                If LCase(snpCampos(glfIndiceCampo).Name) = "cdlocal" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 14
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código do Local"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 58 + 4 = 62.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "62"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If

                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If

                If LCase(snpCampos(glfIndiceCampo).Name) = "nrsequenciafaixa" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 15
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Seq. da Faixa Salarial"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 62 + 4 = 66.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "66"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If

                If LCase(snpCampos(glfIndiceCampo).Name) = "nrsequenciafaixalimite" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 16
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Seq. Faixa Salarial Limite"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 66 + 4 = 70.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "70"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If


                If LCase(snpCampos(glfIndiceCampo).Name) = "inavaliacao" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 17
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Indicador para Avaliação"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 70 + 4 = 74, and this column is a single character.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "74"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If


                If LCase(snpCampos(glfIndiceCampo).Name) = "insomentebasetposerv" Then

                    ReDim Preserve TabTabelaDBArquivo(0 To UBound6(TabTabelaDBArquivo, 1) + 1)
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(glfIndiceCampo).Name
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 18
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Indicador de Somente Base"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(glfIndiceCampo).Type
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i

                    If cboTipoFormatacao.ListIndex = 1 Then
                        ' 74 + 1 = 75, the last character of the 75-wide record.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "75"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                    Else

                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"


                    End If
                    tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                    tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End If


                snpCampos.MoveNext()
                ' Raising the index is what ends the loop once it passes TamCampos. It also
                ' selects the next column name for the tests above.
                glfIndiceCampo = glfIndiceCampo + 1
            End While

            snpWork.Close()

            ' When at least one column matched, row 1, column 2 becomes the starting cell. When
            ' none matched, the table cannot be mapped, so the file is closed, marked closed with
            ' 0, and the form is cleared.
            If UBound6(TabTabelaDBArquivo, 1) > 0 Then
                tgrTabelaDB.RowIndex = 1
                tgrTabelaDB.ColumnIndex = 2
                tgrTabelaDB.Refresh(0)
            Else
                Call supSMsgBox("Tabela " & CType(cboTabela, ISUControl).Text & " não contém campos definidos!", vbCritical)
                FileClose6(glfNumeroArquivo)
                Err.Number = 0
                glbArqIntegracaoAberto = 0
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            ' Reached only with both arrays built and the file open, with glbArqIntegracaoAberto
            ' at -1. It ends on the same tab 1 as the LeituraFormatacao branch.
            HabilitaCampos()
            TrocaTab(picPrincipal, 1)
        End If

    End Sub


End Class
