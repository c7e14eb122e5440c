' Builds the two field lists used to map an import file onto a destination table when the grid
' button is clicked. It checks the separator, format code and file name, opens the import file and
' reads its first line to fill TabArquivoIntegracao and tgrArquivoIntegracao with the file's
' fields. It then queries ImportacaoDestinoCampo for the chosen table to fill TabTabelaDBArquivo
' and tgrTabelaDB with the destination fields. Both arrays are used from index 1, with slot 0 left
' empty, and each grid's Rows follows its array's upper bound. The open file number stays in
' locNumeroArquivo, with glbArqIntegracaoAberto set, for later steps, and HabilitaCampos runs only
' when both lists were built.
Imports SULibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrImportacaoConv
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Runs every check first and leaves on the first failure, so the file, arrays and grids are
    ''' only touched once the separator, format code and file name have been examined; each early
    ''' exit leaves the form as it was.
    ''' </summary>
    Private Sub cmdGradeCampos_Click()

        ' A single quote anywhere in the separator text stops the method with a warning before any
        ' grid is cleared or any file is opened.
        If InStr(1, txtSeparadorCampo.Text, "'") > 0 Then
            Call supSMsgBox("Caractere ' não permitido!", vbExclamation)
            Exit Sub
        End If
        ' Chr(34) is the double quote; it is rejected the same way, so neither quote character
        ' ever reaches the field splitting below.
        If InStr(1, txtSeparadorCampo.Text, Chr(34)) > 0 Then
            Call supSMsgBox("Caractere " & Chr(34) & " não permitido!", vbExclamation)
            Exit Sub
        End If

        ' Format index 0 is the separator-based format, so only it requires a separator; with
        ' index 1 an empty separator passes here because the splitting loops are never reached for
        ' that format.
        If cboTipoFormatacao.ListIndex = 0 Then
            If txtSeparadorCampo.Text = "" Then
                ' An empty separator calls TrocaTab with tab 0 on picPrincipal, enables the file
                ' name box and hands the separator box to supVoltaCampo before leaving.
                Call TrocaTab(picPrincipal, 0)
                txtNMArquivoIntegracao.Enabled = True
                Call supVoltaCampo(txtSeparadorCampo)
                Exit Sub
            End If
        End If

        ' A format code of "" or "0" counts as missing. Both branches call TrocaTab with tab 0 and
        ' supVoltaCampo on the code box; the only difference is that a disabled box is enabled
        ' first so the user can type into it.
        If mskcdFormatacao.Text = "" Or mskcdFormatacao.Text = "0" Then
            If mskcdFormatacao.Enabled = False Then
                Call TrocaTab(picPrincipal, 0)
                mskcdFormatacao.Enabled = True
                Call supVoltaCampo(mskcdFormatacao)
            Else
                Call TrocaTab(picPrincipal, 0)
                Call supVoltaCampo(mskcdFormatacao)
            End If
            Exit Sub
        Else
            ' Only reached when a format code is present. An empty file name enables the name box
            ' and hands it to supVoltaCampo, but nothing here leaves the method, so the flow goes
            ' on to the formatting read and the open attempt.
            If txtNMArquivoIntegracao.Text = "" Then
                If txtNMArquivoIntegracao.Enabled = False Then
                    txtNMArquivoIntegracao.Enabled = True
                    Call supVoltaCampo(txtNMArquivoIntegracao)

                Else
                    Call supVoltaCampo(txtNMArquivoIntegracao)
                End If
            End If
        End If

        ' The destination grid is cleared before LeituraFormatacao runs, so even when that read
        ' stops the method the old destination rows are gone.
        Call tgrTabelaDB.Clear()


        ''*** Leitura do campo da formatação

        '-- Função genérica de leitura dos campos para a Grade de Campos
        If LeituraFormatacao() Then
            ' LeituraFormatacao returning True stops the click here; no file is opened and neither
            ' field list is rebuilt.
            Exit Sub
        End If

        ' From here on every runtime error is ignored and execution moves to the next statement;
        ' only the two open attempts inspect Err.Number, so failures in reads, grid calls or field
        ' access pass without notice.
        On Error Resume Next

        ' Closes whatever file number the previous click left in locNumeroArquivo. If the close
        ' fails the error is swallowed, and Err.Number is reset so that the test after the open
        ' reports only an open failure.
        FileClose6(locNumeroArquivo)
        Err.Number = 0

        'Abertura do arquivo de integração
        glbArqIntegracaoAberto = True
        locNomeArquivo = txtNMArquivoIntegracao.Text
        ' A new file number is taken from FreeFile6 on each click; the previous one was closed
        ' just above.
        locNumeroArquivo = FreeFile6(0)

        ' If the open fails, the Err.Number test that follows shows a critical message naming the
        ' file and stops the method before anything is read.
        FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1) '-- Abre arquivo para leitura
        If Err.Number <> 0 Then
            Call supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo & ".", vbCritical)
            Exit Sub
        End If
        ' Reaching this point means the open succeeded, and the flag tells later code that
        ' locNumeroArquivo holds an open import file.
        glbArqIntegracaoAberto = True

        ' The column layout never treats the first line as field names, so the checkbox is forced
        ' off; the value stays on the form after the click.
        If cboTipoFormatacao.ListIndex = 1 Then
            chkNmCamposPrimeiraLinha.Value = 0
        End If

        ''** Delimitado
        If cboTipoFormatacao.ListIndex = 1 Then
            ''** Layout por Coluna
            '=======================================================================
        Else
            ' Both positions are Short, so they hold character positions only up to 32767 within
            ' one line.
            Dim locColuna As Short
            Dim locPosicaoVirgula As Short
            ' With the checkbox on, the first line supplies the field names and is consumed, so
            ' later reads from locNumeroArquivo start at the second line.
            If chkNmCamposPrimeiraLinha.Value Then
                '-- Inicialização do Array de campos para carga inicial dos campos do arquivo
                '-- do arquivo de integração
                If EOF6(locNumeroArquivo) = False Then
                    '- Leitura da primeira linha do arquivo
                    locRegistro = FileLineInput6(locNumeroArquivo)

                    '-- Leitura dos campos da primeira linha (título)
                    locColuna = 1
                    ' i counts the fields found and becomes each row's integration number,
                    ' starting at 1.
                    i = 1
                    ' Resets the array to a single slot 0, which stays empty; real fields start at
                    ' index 1, keeping the array bound equal to the grid's row count.
                    ReDim TabArquivoIntegracao(0)

                    ' One field is taken per separator occurrence found from locColuna onward, so
                    ' text after the last separator does not become a field. For "NOME;CPF;" with
                    ' separator ";" the loop runs twice and stops when no further ";" is found.
                    While InStr(locColuna, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                        ' Position of the character just before the next separator. In "NOME;CPF;"
                        ' searched from column 1 the ";" is at 5, so this gives 4.
                        locPosicaoVirgula = InStr(locColuna, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        ' Field text runs from locColuna to locPosicaoVirgula inclusive:
                        ' Mid("NOME;CPF;", 1, 4 - 1 + 1) gives "NOME". Two adjacent separators
                        ' give an empty name because the length becomes 0.
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, locColuna, (locPosicaoVirgula - locColuna) + 1)
                        ' Every field read from the file starts with type 0.
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
                        ' Rows and RowIndex follow the array's upper bound on each pass, so the
                        ' grid grows one row per field and points at the row just added.
                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                        ' Jumps past the separator using its trimmed length, so multi-character
                        ' separators work: 4 + 1 + 1 = 6 lands on the "C" of "CPF", and the next
                        ' pass takes "CPF" and moves on to 10.
                        locColuna = locPosicaoVirgula + Len6(Trim(txtSeparadorCampo.Text)) + 1
                        i += 1
                        ' glbQtdCampos is only incremented in this method, never reset, so the
                        ' empty-file check below sees its earlier value plus the fields found now.
                        glbQtdCampos = glbQtdCampos + 1
                    End While

                End If 'Not EOF(locNumeroArquivo)

                '-- Joga posição do grid para 1
                If UBound6(TabArquivoIntegracao, 1) > 0 Then
                    ' When at least one field was found the grid is moved back to its first row
                    ' and redrawn, since the loop left it on the last one.
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)
                End If


            Else


                '-- Inicialização do Array de campos para carga inicial dos campos do arquivo
                '-- do arquivo de integração
                If EOF6(locNumeroArquivo) = False Then
                    '- Leitura da primeira linha do arquivo
                    locRegistro = FileLineInput6(locNumeroArquivo)

                    '-- Leitura dos campos da primeira linha (título)
                    locColuna = 1
                    ' Same splitting as the header branch, but the line is read only to count the
                    ' fields; their names are generated rather than taken from the text.
                    i = 1
                    ReDim TabArquivoIntegracao(0)

                    While InStr(locColuna, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0   'Modificado para incluir campo com separador vazio.
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                        locPosicaoVirgula = InStr(locColuna, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        ' Generated names are "Parte" plus the ordinal, so a line with three
                        ' separators gives Parte1, Parte2 and Parte3.
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(i)
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                        locColuna = locPosicaoVirgula + Len6(Trim(txtSeparadorCampo.Text)) + 1
                        i += 1
                        glbQtdCampos = glbQtdCampos + 1
                    End While

                    '-- Joga posição do grid para 1
                    If UBound6(TabArquivoIntegracao, 1) > 0 Then
                        ' Same return to row 1 as in the header branch, done only when a field was
                        ' found.
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                    End If

                End If 'Not EOF(locNumeroArquivo)

                ' The file is closed and opened again so the line used for counting is not lost:
                ' the next read from locNumeroArquivo starts again at the first line, which in
                ' this branch holds data.
                FileClose6(locNumeroArquivo)
                Err.Number = 0



                '- Carga inicial para pegar qtde de colunas do arquivo de integração

                'Arquivo de conversão aberto.
                locNomeArquivo = txtNMArquivoIntegracao.Text
                ' A fresh number from FreeFile6 is used for the reopen, and locNomeArquivo is read
                ' again from the form.
                locNumeroArquivo = FreeFile6(0)

                FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1) '-- Abre arquivo para leitura
                If Err.Number <> 0 Then
                    ' A failed reopen closes the handle, resets Err.Number, clears the form with
                    ' supLimpaForm and stops, so nothing below runs without an open file.
                    Call supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo & ".", vbCritical)
                    FileClose6(locNumeroArquivo)
                    Err.Number = 0
                    Call supLimpaForm(Me.Form)

                    Exit Sub
                End If

                ' Marks the reopened file as the one later steps will read.
                glbArqIntegracaoAberto = True
            End If

        End If


        ' Only the separator format needs fields here; a glbQtdCampos of 0 means the first line
        ' held no separator, so the file is closed, the open flag cleared and the name box given
        ' back to the user.
        If cboTipoFormatacao.ListIndex = 0 And glbQtdCampos = 0 Then
            Call supSMsgBox("Arquivo de importação não contém delimitador de campos.", vbCritical)
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            ' The visible and enabled test keeps supVoltaCampo from being called on a box that
            ' cannot take input.
            If txtNMArquivoIntegracao.Visible And txtNMArquivoIntegracao.Enabled Then
                Call supVoltaCampo(txtNMArquivoIntegracao)
            End If
            Exit Sub

        End If

        ' glbchUnica is emptied each time the grids are rebuilt.
        glbchUnica = ""

        ' The destination array is reset to its empty slot 0; rows start at 1 as with the file
        ' array.
        ReDim TabTabelaDBArquivo(0)

        ' The first three characters of the table combo text are read as the table code: "016..."
        ' becomes Val("016") = 16. Rows come back ordered by cdTabela then cdCampo, which fixes
        ' the order in which i is assigned below.
        glbSQL = "Select * from ImportacaoDestinoCampo where cdTabela = " & CLng(Val(Mid(cboTabela.Text, 1, 3))) & " order by cdTabela,cdCampo"
        ' A failed query ends the click; the import file stays open and glbArqIntegracaoAberto
        ' stays True.
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.global_OpenSnapshot, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' i now counts recordset rows, not array rows; each record advances it whether or not a
        ' grid row is added.
        i = 0

        'WHILE PRINCIPAL QUE GERA OS CAMPOS DESTINO PADRÃO (DA TABELA) COM OS DADOS DO ARQUIVO
        While snpWork.EOF = False

            ' Incremented before any test, so for table 016 a skipped field still uses up a
            ' number. If cdmatricula is the third record returned, its nrCampoIntegracao is "3"
            ' although it fills array slot 1.
            i += 1

            ' Table 016 is matched on the literal text "016" in the combo, while the query used
            ' the numeric value. For it only the field names listed in the blocks below get rows,
            ' with fixed start positions and byte widths instead of nrColuna and nrLargura.
            If Mid(cboTabela.Text, 1, 3) = "016" Then

                ' Each of these Select Case blocks tests the lowercased name against one name, so
                ' a record matches at most one block and adds at most one row; names not listed
                ' add nothing.
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "cdmatricula"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' cdmatricula occupies positions 1 to 7; each following block starts where
                        ' the previous one ends, so sqcontrato starts at 1 + 7 = 8.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "1"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "7"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "sqcontrato"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' 8 plus 2 bytes puts the next field, dtinicioperiodo, at 10.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "8"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "2"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "dtinicioperiodo"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' 10 plus 10 bytes gives 20, where cdfaixa begins.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "10"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "cdfaixa"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' 20 + 4 = 24, the start of dtfimperiodo.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "20"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "4"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "dtfimperiodo"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' 24 + 10 = 34, the start of dtfechamento.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "24"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "dtfechamento"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' 34 + 10 = 44, the start of nrdiastrab.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "34"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "nrdiastrab"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' 44 + 8 = 52 for nrdiastrabant, then 52 + 8 = 60 for
                        ' nrdiasfaltaafastperiodo and 60 + 8 = 68 for insituacao.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "44"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "nrdiastrabant"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "52"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "nrdiasfaltaafastperiodo"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "60"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "insituacao"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' The one-byte insituacao at 68 is followed by nrportaria at 69, and 69 +
                        ' 8 = 77 is where dtiniciopgto starts.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "68"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "nrportaria"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "69"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "dtiniciopgto"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' 77 + 10 = 87 for the one-byte inretorno, so nrdiaslicenca starts at 88.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "77"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "10"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "inretorno"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "87"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "1"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)
                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "nrdiaslicenca"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "88"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "nrdiasconcedidos"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        ' 88 + 8 = 96 here; nrsequencia then starts at 104 and its 8 bytes end the
                        ' layout at position 111.
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "96"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
                Select Case LCase(snpWork!nmCampo.Value)
                    Case "nrsequencia"
                        ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = "104"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = "8"
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                        TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                        tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                        tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

                End Select
            Else


                ' For any other table every returned field gets a row, with start position and
                ' width taken from the record's nrColuna and nrLargura columns.
                ReDim Preserve TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1) + 1)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpWork!nmCampo.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).cdCampo = snpWork!cdCampo.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = snpWork!dsCampo.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpWork!tpCampo.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = CStr(i)
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = snpWork!nrColuna.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = snpWork!nrLargura.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsConteudoInformado = snpWork!dsConteudo.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).nrTamanhoCampo = snpWork!nrTamanhoCampo.Value
                TabTabelaDBArquivo(UBound6(TabTabelaDBArquivo, 1)).dsArgumento = snpWork!dsArgumento.Value
                ' As in the file grid, Rows and RowIndex track the array bound, so grid row n
                ' shows array slot n.
                tgrTabelaDB.Rows = UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = UBound6(TabTabelaDBArquivo, 1)

            End If

            ' Moving to the next record is what ends the loop at EOF; it runs for every record,
            ' matched or not.
            snpWork.MoveNext()
        End While
        ' The recordset is closed before the grid is positioned or the empty check runs.
        snpWork.Close()

        '-- Joga posição do grid para 1

        If UBound6(TabTabelaDBArquivo, 1) > 0 Then
            ' With at least one destination field the grid starts at row 1, column 2.
            tgrTabelaDB.RowIndex = 1
            tgrTabelaDB.ColumnIndex = 2
            tgrTabelaDB.Refresh(0)
        Else
            ' A table with no usable fields (for 016, none of the listed names present) closes the
            ' import file, clears the open flag and the whole form, and leaves without enabling
            ' anything.
            Call supSMsgBox("Tabela " & cboTabela.Text & " não contém campos definidos!", vbCritical)
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False

            Call supLimpaForm(Me.Form)
            Exit Sub

        End If


        ' HabilitaCampos is reached only after both the file fields and the destination fields
        ' were loaded without an early exit.
        Call HabilitaCampos()

    End Sub

End Class
