' Builds the two field-mapping grids used to import absence movements into MovimentoFrequencia.
' One grid lists the fields found in the integration file; the other lists the table's columns
' that they can be paired with. GradeCampos first checks the required form inputs. It then either
' accepts a layout already loaded by LeituraFormatacao, or opens the file and splits its first
' line on the separator to fill TabArquivoIntegracao and tgrArquivoIntegracao. Next it reads the
' column list of MovimentoFrequencia and fills TabTabelaDBArquivo and tgrTabelaDB with a code, a
' label, a type and, for fixed-width layouts, a default start position and length. On success the
' file handle in locNumeroArquivo is left open and glbArqIntegracaoAberto stays True.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrImportacaoMvFaltas
    Inherits SUControlador


    ''' <summary>
    ''' Each supCampoPreenchido check that fails ends the routine before any file or grid is
    ''' touched. In both tables element 0 is an unused placeholder and entries start at index 1.
    ''' Each append therefore sets the grid's Rows to the table's UBound, so grid row n always shows
    ''' array element n.
    ''' </summary>
    Private Sub GradeCampos()
        ' Start position within locRegistro of the field currently being cut out of the first
        ' line.
        Dim j As Short
        ' Position of the last character of the current field, which is one before the separator
        ' found at or after j.
        Dim k As Short
        Dim sql As String


        If Not supCampoPreenchido(txtdsFormatacao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(cboTabela) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNMArquivoIntegracao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(cboTipoFormatacao) Then
            Exit Sub
        End If

        ' ListIndex 0 is the delimited layout and is the only one that needs a separator;
        ' ListIndex 1 is handled throughout as the fixed-position layout.
        If cboTipoFormatacao.ListIndex = 0 Then
            If Not supCampoPreenchido(txtSeparadorCampo) Then
                Exit Sub
            End If
        End If

        ' When LeituraFormatacao returns True the layout counts as already loaded, so no file is
        ' opened here and the form goes straight to the second tab.
        If LeituraFormatacao() Then
            TrocaTab(picPrincipal, 1)
            Exit Sub
        End If

        ' From here on runtime errors do not stop the routine, so each step that can fail is
        ' followed by an Err.Number check or an explicit reset to 0.
        On Error Resume Next

        ' Closes any handle left from an earlier run before a new number is taken. If nothing was
        ' open, the resulting error is cleared on the next line so it is not read as a failure of
        ' the open below.
        FileClose6(locNumeroArquivo)
        Err.Number = 0

        glbArqIntegracaoAberto = True
        locNomeArquivo = txtNMArquivoIntegracao.Text
        ' FreeFile6 supplies an unused file number, and that same number is used for every later
        ' read, close and reopen in this routine.
        locNumeroArquivo = FreeFile6(0)
        FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' Any error raised by FileOpen6 is caught here. The routine stops with focus back on the
        ' file name field so the user can correct the path.
        If Err.Number Then
            supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation + vbOKOnly)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        glbArqIntegracaoAberto = True

        'ler o arquivo e colocar nome dos campos no grid
        'forcando a usar separador virgula para formatacao de
        'Arquivo delimitado

        If cboTipoFormatacao.ListIndex = 1 Then
            ' A fixed-position file has no header line to split, so the first-line-names option is
            ' forced off and the delimited branches below are skipped.
            chkNmCamposPrimeiraLinha.Value = 0
        End If

        If cboTipoFormatacao.ListIndex <> 1 Then
            If chkNmCamposPrimeiraLinha.Value Then
                If Not EOF6(locNumeroArquivo) Then
                    ' The header line is consumed here and the file is not reopened in this
                    ' branch, so later reads on this handle start at the first data line.
                    locRegistro = FileLineInput6(locNumeroArquivo)    'ler uma linha inteira

                    j = 1
                    i = 1

                    ' Resets the file-field table to just the placeholder element 0 before it is
                    ' rebuilt.
                    ReDim TabArquivoIntegracao(0)

                    'Loop enquanto houver vírgula no registro.
                    While InStr(j, locRegistro, Trim(txtSeparadorCampo.Text))
                        ' One entry is appended for each separator found, holding the text between
                        ' j and that separator. Example with separator ";" and line "cod;nome;":
                        ' the first pass finds ";" at 4, so k = 3 and the entry is Mid(1, 3) =
                        ' "cod", then j = 3 + 1 + 1 = 5. The second pass finds ";" at 9, so k = 8,
                        ' the entry is Mid(5, 4) = "nome", and j = 10. No further separator is
                        ' found, so the loop ends with two entries.
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)

                        k = InStr(j, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, j, k - j + 1)
                        ' Every file field starts with tpcampo2 = 0, and nrcampoIntegracao2
                        ' records its 1-based position in the line.
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i

                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)

                        ' Moves past the separator using its trimmed length, so separators longer
                        ' than one character are skipped whole.
                        j = k + Len6(Trim(txtSeparadorCampo.Text)) + 1

                        i = i + 1
                        ' The running count of fields found is tested after the branches to detect
                        ' a delimited file whose line holds no separator.
                        glbQtdCampos = glbQtdCampos + 1

                    End While

                End If
                ' Row 1 is selected only when at least one field was added, so an empty table
                ' never gets a selection.
                If UBound6(TabArquivoIntegracao, 1) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)
                End If
            Else    ' Quando não houver nome de campos na primeira linha do arquivo, inventa nomes para eles

                ' Without a header line the first line is still read, but only to learn how many
                ' fields it holds.
                If Not EOF6(locNumeroArquivo) Then
                    locRegistro = FileLineInput6(locNumeroArquivo)    'ler uma linha inteira

                    j = 1
                    i = 1

                    ReDim TabArquivoIntegracao(0)

                    'Loop enquanto houver vírgula no registro.
                    While InStr(j, locRegistro, Trim(txtSeparadorCampo.Text))
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)

                        k = InStr(j, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        ' Field names are generated in line order as Parte1, Parte2 and so on,
                        ' because the file carries no names of its own.
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i

                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)

                        j = k + Len6(Trim(txtSeparadorCampo.Text)) + 1

                        i = i + 1
                        glbQtdCampos = glbQtdCampos + 1

                    End While

                    ' As with the header case, the first row is selected only when fields were
                    ' found.
                    If UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                    End If
                End If

                ' The sampled first line is real data, so the file is closed and opened again to
                ' put the read position back at its start. Otherwise that line would be lost to
                ' later reads.
                FileClose6(locNumeroArquivo)
                Err.Number = 0

                locNomeArquivo = txtNMArquivoIntegracao.Text
                locNumeroArquivo = FreeFile6(0)
                FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                ' A failure on this reopen closes the handle and clears the whole form, unlike the
                ' first open, which only returns focus to the file name.
                If Err.Number Then
                    supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbExclamation + vbOKOnly)
                    FileClose6(locNumeroArquivo)
                    Err.Number = 0
                    supLimpaForm(Me.Form)
                    Exit Sub
                End If

                glbArqIntegracaoAberto = True

            End If

        End If

        ' A delimited file whose first line has no separator yields zero fields. The file is
        ' closed, the open flag cleared and the form reset. Fixed-position layouts skip this test
        ' because their line is never split.
        If cboTipoFormatacao.ListIndex = 0 And glbQtdCampos = 0 Then
            supSMsgBox("Arquivo de integração não contém delimitador de campos.", vbExclamation + vbOKOnly)
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            supLimpaForm(Me.Form)
            Exit Sub
        End If

        glbchUnica = ""


        ' Resets the column table to the placeholder element 0 before it is refilled from the
        ' recordset's field list.
        ReDim TabTabelaDBArquivo(0)

        ' The SELECT names exactly the twelve columns that the loop below recognises, so the
        ' recordset's field list doubles as the list of mappable columns.
        sql = "SELECT cdmatricula, sqcontrato, insituacao, cdausencia, dtinicio, dtfim "
        sql = sql & " ,nrhorasdiurnas ,nrdias , nrhorasnoturnas, nrhorasexcedediurnas, nrhorasexcedenoturnas,DsObservacoes"
        sql = sql & " FROM MovimentoFrequencia"
        ' If the recordset cannot be created the routine stops here, leaving the integration file
        ' open and its grid already filled.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TRecordSet, glbPlataforma, snpCampos) Then
            Exit Sub
        End If

        locIndiceCampo = 0
        i = 0

        ' Only field metadata (name and type) is read from the recordset; no row values are used.
        For locIndiceCampo = 0 To snpCampos.Fields.Count - 1

            ' i is the 1-based ordinal of the column in the SELECT list and is stored as
            ' nrCampoIntegracao. A field whose name matches none of the tests below would still
            ' advance it.
            i = i + 1

            ' Each recognised column gets a fixed cdCampo code from 1 to 12 and a display label.
            ' Names are compared in lower case, so the DsObservacoes column matches
            ' "dsobservacoes".
            If LCase(snpCampos(locIndiceCampo).Name) = "cdmatricula" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 1
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código Matrícula"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                ' For fixed-position files each column receives a default start and byte length,
                ' stored as strings. The slots are contiguous: matrícula takes 1 + 6, so
                ' sqcontrato starts at 7; 7 + 2 puts insituacao at 9; and so on. Delimited files
                ' get "0" for both, since their fields are located by separator.
                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "1"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "6"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)


            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "sqcontrato" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 2
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Sequência Contrato"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 7 follows the six bytes of cdmatricula that start at 1.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "7"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "2"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "insituacao" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 3
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Situação do Movimento"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 9 = 7 + 2, right after sqcontrato.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "9"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "cdausencia" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 4
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código da ausência"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 10 = 9 + 1, right after the one-byte situação.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "10"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "dtinicio" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 5
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de início"
                ' For the two date columns a reported field type of 23 is stored as 8; any other
                ' type is kept as the recordset reports it.
                If snpCampos(locIndiceCampo).Type = 23 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 14 = 10 + 4, right after cdausencia.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "14"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "dtfim" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 6
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de retorno"
                If snpCampos(locIndiceCampo).Type = 23 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 24 = 14 + 10, right after dtinicio.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "24"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "nrhorasdiurnas" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 7
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Número de horas diurnas"
                ' For the hour columns and observações a reported type of 21 is stored as 7 and
                ' other types are kept. Matrícula, contrato, situação, ausência and nrdias always
                ' keep the reported type.
                If snpCampos(locIndiceCampo).Type = 21 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 34 = 24 + 10, right after dtfim.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "34"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "nrdias" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 8
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Núm. dias conforme intervalo"
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 42 = 34 + 8, right after nrhorasdiurnas.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "42"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "nrhorasnoturnas" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 9
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Número de horas noturnas"
                If snpCampos(locIndiceCampo).Type = 21 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 46 = 42 + 4, right after nrdias.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "46"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "nrhorasexcedediurnas" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 10
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Núm. horas excedentes diurnas"
                If snpCampos(locIndiceCampo).Type = 21 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 54 = 46 + 8, right after nrhorasnoturnas.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "54"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "nrhorasexcedenoturnas" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 11
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Núm. horas excedentes noturnas"
                If snpCampos(locIndiceCampo).Type = 21 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Position 62 = 54 + 8, right after the daytime excess hours.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "62"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            If LCase(snpCampos(locIndiceCampo).Name) = "dsobservacoes" Then
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = 12
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Observações"
                If snpCampos(locIndiceCampo).Type = 21 Then
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If

                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = i


                If cboTipoFormatacao.ListIndex = 1 Then
                    ' Observações takes the last slot: 255 bytes from position 70 (62 + 8), so a
                    ' full fixed-position line ends at character 324.
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "70"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "255"
                Else
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "0"
                    TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "0"
                End If

                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            snpCampos.MoveNext()

        Next

        snpWork2.Close()

        ' At least one recognised column is required. Otherwise the table is reported as having no
        ' fields, and the file handle, the open flag and the form are all reset.
        If UBound6(TabTabelaDBArquivo, 1) > 0 Then
            tgrTabelaDB.RowIndex = 1
            ' The grid opens on row 1, column 2 as its starting cell.
            tgrTabelaDB.ColumnIndex = 2
            tgrTabelaDB.Refresh(0)
        Else
            supSMsgBox("Tabela " & cboTabela.Text & " não contém campos definidos!", vbCritical + vbOKOnly)
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            supLimpaForm(Me.Form)
            Exit Sub
        End If

        ' Editing fields are enabled only after both grids are filled, and the form then moves to
        ' the same second tab shown when LeituraFormatacao succeeds.
        HabilitaCampos()
        TrocaTab(picPrincipal, 1)

    End Sub

End Class
