' Prepares the field-mapping step of a text-file import into the Movimentofixo table: it checks
' the form, opens the chosen file and fills two grids, one with the file's columns
' (TabArquivoIntegracao in tgrArquivoIntegracao) and one with the table's columns
' (TabTabelaDBArquivo in tgrTabelaDB). Delimited layouts learn their columns by splitting the
' file's first line on the separator. The fixed-width layout (cboTipoFormatacao index 1) reads no
' columns and instead gives the table entries hard-coded start positions and byte lengths. On
' success the handle in locNumeroArquivo stays open at the first data line for later reading, with
' glbArqIntegracaoAberto set.
Option Strict Off
Option Explicit On

Imports GP.Global
Imports SUSQL
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Constants
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrImportacaoMvFixo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs its steps in a fixed order: required-field checks, the formatting read, the file open,
    ''' the file-column scan, the table-column scan, then HabilitaCampos and the switch to tab 1 of
    ''' picPrincipal. A failed check ends the method early. Failures after the file is open close
    ''' it, clear glbArqIntegracaoAberto and reset the form through supLimpaForm. A failed recordset
    ''' instead jumps to Desistiu with the file still open. locNumeroArquivo, locNomeArquivo,
    ''' locRegistro and locIndiceCampo are not declared here, so their values outlive this call.
    ''' </summary>
    Private Sub GradeCampos()

        ' One-based position of the last character of the field being cut from the line, which is
        ' the separator's position minus one.
        Dim locPosicaoArquivo As Short
        ' One-based position in locRegistro where the next field starts; it begins at 1 and moves
        ' past each separator found.
        Dim locTempoProc As Short
        ' Running column ordinal, starting at 1, for the file columns. It is reused later to
        ' number the recordset's columns in SELECT order.
        Dim locNumeroCampo As Short

        ' Each of these checks stops the method before the file or grids are touched when the
        ' control has no value. Formatting name, table, file name and layout type are always
        ' required.
        If supCampoPreenchido(txtdsFormatacao) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(cboTabela) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(txtNMArquivoIntegracao) = False Then
            Exit Sub
        End If

        If supCampoPreenchido(cboTipoFormatacao) = False Then
            Exit Sub
        End If

        ' Index 0 is the only layout for which an empty separator box blocks the run. The other
        ' indexes go on without it, although the split loops below still read txtSeparadorCampo.
        If cboTipoFormatacao.ListIndex = 0 Then
            If supCampoPreenchido(txtSeparadorCampo) = False Then
                Exit Sub
            End If
        End If

        ' A nonzero result from LeituraFormatacao ends the setup here, with tab 1 of picPrincipal
        ' shown. The file is neither closed nor opened on this path.
        If LeituraFormatacao() <> 0 Then
            TrocaTab(picPrincipal, 1)
            Exit Sub
        End If

        ' From here on, run-time errors do not raise. The code reads Err.Number right after each
        ' open and resets it after each close, so an earlier error is not mistaken for a later
        ' one.
        On Error Resume Next

        '  Fecha arquivo de texto
        VB6FileMethods.FileClose6(locNumeroArquivo)
        ' Closing a handle that may not be open can set an error. Clearing it here lets the check
        ' after the open below see only the open's own result.
        Err.Number = 0

        glbArqIntegracaoAberto = True

        '  Abre arquivo de texto informado
        locNomeArquivo = txtNMArquivoIntegracao.Text
        ' FreeFile6(0) gives an unused file number. It is kept in locNumeroArquivo because the
        ' import code that reads the data lines uses the same handle after this method returns.
        locNumeroArquivo = VB6FileMethods.FreeFile6(0)
        ' Opened for sequential Input, so the lines can only be read forward. Going back to the
        ' first line requires closing and reopening, as the no-header branch does below.
        VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' A failed open shows the file name, returns focus to the file-name box and exits. No grid
        ' or table array has been changed yet at this point.
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbCritical + vbOKOnly)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        Else
            glbArqIntegracaoAberto = True
        End If

        ' A fixed-width file has no header line to name its columns, so the checkbox is forced off
        ' to match that layout.
        If cboTipoFormatacao.ListIndex = 1 Then
            chkNmCamposPrimeiraLinha.Value = vbUnchecked
        End If

        ' Only index 1 skips the scan of the first line. Index 0 and every other index are treated
        ' as delimited and split on the separator.
        If cboTipoFormatacao.ListIndex <> 1 Then

            If chkNmCamposPrimeiraLinha.Value <> vbUnchecked Then

                ' On an empty file no line is read and TabArquivoIntegracao keeps whatever it held
                ' before, because the ReDim below is inside this test.
                If (Not VB6FileMethods.EOF6(locNumeroArquivo)) Then
                    ' The line read here is the header. Its fields become the names of the file
                    ' columns rather than data.
                    locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                    locTempoProc = 1
                    locNumeroCampo = 1

                    ' Resets the array to a single unused slot 0. Entries are appended from index
                    ' 1, so the upper bound always equals the entry count.
                    ReDim TabArquivoIntegracao(0)

                    ' Loops while another separator occurs at or after locTempoProc. Only text
                    ' that is followed by a separator becomes an entry: for "ab;cd;ef" with ";"
                    ' the loop yields "ab" and "cd", then finds no separator from position 7 and
                    ' stops.
                    Do While InStr(locTempoProc, locRegistro, Trim(txtSeparadorCampo.Text)) <> vbFalse

                        ' Grows the array by one slot and keeps the existing entries. The new last
                        ' index is the slot filled in the next few lines.
                        ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)

                        ' Separator position minus one is the field's last character. For "ab;cd"
                        ' with start 1, the separator is at 3, so the field ends at 2.
                        locPosicaoArquivo = InStr(locTempoProc, locRegistro, Trim(txtSeparadorCampo.Text)) - 1

                        ' Length is end minus start plus one. With start 1 and end 2 this takes
                        ' Mid(line, 1, 2), which is "ab"; an empty field between two adjacent
                        ' separators gives a length of 0 and an empty name.
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = VB.Mid(locRegistro, locTempoProc, (locPosicaoArquivo - locTempoProc) + 1)
                        ' Every file column starts with type 0 here. The columns carry no type
                        ' information of their own at this stage.
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = locNumeroCampo

                        ' Because slot 0 is unused, setting Rows to the upper bound gives the grid
                        ' one row per file column. The current row follows the newest entry.
                        tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)

                        ' Next start is just past the separator. For "ab||cd" with "||", the field
                        ' ends at 2, so the next start is 2 + 2 + 1 = 5, the "c".
                        locTempoProc = locPosicaoArquivo + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                        locNumeroCampo = locNumeroCampo + 1
                        ' Counts the file columns found. This method only adds to glbQtdCampos and
                        ' does not reset it, so the value it starts with is carried into the zero
                        ' check further down.
                        glbQtdCampos = glbQtdCampos + 1
                    Loop
                End If

                ' Moves the grid back to its first row and redraws only when at least one column
                ' was found. An empty array leaves the grid as it was.
                If VBLibrary.VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)
                End If
            Else
                ' Without a header, the first line holds data. It is read here only to count its
                ' fields, and the columns get generated names.
                If (Not VB6FileMethods.EOF6(locNumeroArquivo)) Then
                    ' Reading this line moves the file past the first data record. The close and
                    ' reopen after this branch undo that move.
                    locRegistro = VB6FileMethods.FileLineInput6(locNumeroArquivo)
                    locTempoProc = 1
                    locNumeroCampo = 1

                    ' Same reset as the header branch: slot 0 is unused and entries start at index
                    ' 1.
                    ReDim TabArquivoIntegracao(0)

                    ' Same split as the header branch, including the rule that text after the last
                    ' separator adds no entry.
                    Do While InStr(locTempoProc, locRegistro, Trim(txtSeparadorCampo.Text)) <> vbFalse

                        ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)

                        locPosicaoArquivo = InStr(locTempoProc, locRegistro, Trim(txtSeparadorCampo.Text)) - 1

                        ' Generated names follow the column ordinal: the first field becomes
                        ' "Parte1", the second "Parte2", and so on, whatever the field's text.
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & locNumeroCampo
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = locNumeroCampo

                        tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)

                        ' Advances past the separator exactly as in the header branch, using the
                        ' trimmed separator's length.
                        locTempoProc = locPosicaoArquivo + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                        locNumeroCampo = locNumeroCampo + 1
                        glbQtdCampos = glbQtdCampos + 1
                    Loop

                    ' Selects the first row and redraws only when columns were found.
                    If VBLibrary.VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                    End If
                End If

                ' Closing and reopening puts the file back at its first line, so the data line
                ' read above for counting is read again by the import.
                VB6FileMethods.FileClose6(locNumeroArquivo)
                Err.Number = 0

                locNomeArquivo = txtNMArquivoIntegracao.Text
                locNumeroArquivo = VB6FileMethods.FreeFile6(0)
                VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
                ' A failed reopen shows the file name, closes the handle, clears the form through
                ' supLimpaForm and exits.
                If Err.Number <> 0 Then
                    supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbCritical + vbOKOnly)
                    VB6FileMethods.FileClose6(locNumeroArquivo)
                    Err.Number = 0
                    supLimpaForm(MyBase.Form)
                    Exit Sub
                Else
                    glbArqIntegracaoAberto = True
                End If
            End If
        End If

        ' With the index 0 delimited layout, a zero count means no separator was found on the
        ' first line, so there is no column to map. The file is closed, the flag cleared and the
        ' form reset.
        If cboTipoFormatacao.ListIndex = 0 And glbQtdCampos = 0 Then
            supSMsgBox("Arquivo de integração não contém delimitador de campos.", vbCritical + vbOKOnly)
            VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            supLimpaForm(MyBase.Form)
            Exit Sub
        End If

        glbchUnica = ""

        ' Resets the table-column list to one unused slot 0. As with the file columns, entries
        ' start at index 1, and the upper bound is the entry count.
        ReDim TabTabelaDBArquivo(0)

        ' The SELECT names 18 columns in a fixed order. That order sets each entry's
        ' nrCampoIntegracao through the ordinal counted in the loop below. The query is used only
        ' for its column names and types.
        glbSQL = "SELECT in13slr, inferias, inincidencia, cdmatricula, sqcontrato, cdverba, "
        glbSQL += "tpcalculo, dtiniciomovto, vlmovimento, nrocorrencia, nrocorrido, "
        glbSQL += "insuspenso, dtiniciovalidade, dtfinalvalidade, vlanterior, nrCpf, DsObservacoes, inVlIntegralProp"
        glbSQL += " From "
        glbSQL += "Movimentofixo"

        ' When the recordset cannot be created, control jumps to Desistiu. The method then ends
        ' with the file still open and no table columns listed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Padrao, glbPlataforma, snpCampos) Then
            GoTo Desistiu
        End If

        ' Resets both counters before the column loop. locNumeroCampo now counts recordset
        ' columns, not file columns.
        locIndiceCampo = 0
        locNumeroCampo = 0

        ' Walks the recordset's columns by index from 0. Each name is compared in lower case, so
        ' "nrCpf" in the SELECT matches "nrcpf" below.
        For locIndiceCampo = 0 To snpCampos.Fields.Count - 1

            ' The ordinal is counted for every column, matched or not. With the SELECT as written,
            ' in13slr gets 1, cdverba 6 and invlintegralprop 18, equal to their cdCampo codes.
            locNumeroCampo = locNumeroCampo + 1

            ' Each matched column appends one entry with a fixed cdCampo code, a display label,
            ' the column's type and its ordinal. In the fixed-width layout the entry also gets a
            ' hard-coded start position and length, with 0/0 for delimited files. in13slr takes
            ' position 1, length 1.
            If LCase(snpCampos(locIndiceCampo).Name) = "in13slr" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 1
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Considera p/ Base do 13salario"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                ' For the fixed-width layout, start and length give the column's slice of each
                ' line. The delimited layouts store 0 for both.
                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 1
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 1
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                ' As with the file grid, Rows equals the upper bound because slot 0 is unused, and
                ' the current row follows the newest entry.
                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' inferias takes the next fixed-width position, 2, with length 1.
            If LCase(snpCampos(locIndiceCampo).Name) = "inferias" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 2
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Considera p/ Base de Férias"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 2
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 1
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' inincidencia takes position 3, length 1, ending the three one-character columns at
            ' the start of the line.
            If LCase(snpCampos(locIndiceCampo).Name) = "inincidencia" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 3
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Considera como Base Incidência"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 3
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 1
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' cdmatricula spans positions 4 to 9: start 4, length 6.
            If LCase(snpCampos(locIndiceCampo).Name) = "cdmatricula" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 4
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código Matrícula"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 4
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 6
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' sqcontrato starts at 4 + 6 = 10 and spans 10 to 11.
            If LCase(snpCampos(locIndiceCampo).Name) = "sqcontrato" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 5
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Sequência matrícula"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 10
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 2
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' cdverba starts at 10 + 2 = 12 and spans 12 to 15.
            If LCase(snpCampos(locIndiceCampo).Name) = "cdverba" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 6
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Código da verba"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 12
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' tpcalculo starts at 12 + 4 = 16 and spans 16 to 17.
            If LCase(snpCampos(locIndiceCampo).Name) = "tpcalculo" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 7
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Tipo de cálculo"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 16
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 2
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' dtiniciomovto starts at 16 + 2 = 18 and spans ten positions, 18 to 27.
            If LCase(snpCampos(locIndiceCampo).Name) = "dtiniciomovto" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 8
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de Início do Movimento"
                ' A reported type of 23 is stored as type 8; any other type is kept as reported.
                ' The two dtiniciovalidade and dtfinalvalidade blocks apply the same mapping.
                If snpCampos(locIndiceCampo).Type = 23 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 18
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 10
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' vlmovimento starts at 18 + 10 = 28 and spans 28 to 35.
            If LCase(snpCampos(locIndiceCampo).Name) = "vlmovimento" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 9
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Valor cfe. ref. da verba"
                ' A reported type of 21 is stored as type 7; any other type is kept. The
                ' vlanterior block applies the same mapping.
                If snpCampos(locIndiceCampo).Type = 21 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 28
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' nrocorrencia starts at 28 + 8 = 36 and spans 36 to 39.
            If LCase(snpCampos(locIndiceCampo).Name) = "nrocorrencia" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 10
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Núm. lançamentos à ocorrer"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 36
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' nrocorrido starts at 36 + 4 = 40 and spans 40 to 43.
            If LCase(snpCampos(locIndiceCampo).Name) = "nrocorrido" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 11
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Núm. lançamentos ocorrido"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 40
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 4
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' insuspenso is the one character at position 44.
            If LCase(snpCampos(locIndiceCampo).Name) = "insuspenso" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 12
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Indicador de Suspenso"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 44
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 1
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' dtiniciovalidade starts at 44 + 1 = 45 and spans 45 to 54, with the type 23 to 8
            ' mapping.
            If LCase(snpCampos(locIndiceCampo).Name) = "dtiniciovalidade" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 13
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data do início do lançamento"
                If snpCampos(locIndiceCampo).Type = 23 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 45
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 10
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' dtfinalvalidade starts at 45 + 10 = 55 and spans 55 to 64, with the same type
            ' mapping.
            If LCase(snpCampos(locIndiceCampo).Name) = "dtfinalvalidade" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 14
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Data de validade do lançamento"
                If snpCampos(locIndiceCampo).Type = 23 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = 8
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 55
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 10
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' vlanterior starts at 55 + 10 = 65 and spans 65 to 72, with the type 21 to 7 mapping.
            If LCase(snpCampos(locIndiceCampo).Name) = "vlanterior" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 15
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Valor Anterior"
                If snpCampos(locIndiceCampo).Type = 21 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = 7
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                End If
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 65
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 8
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' nrcpf starts at 65 + 8 = 73 and spans eleven positions, 73 to 83.
            If LCase(snpCampos(locIndiceCampo).Name) = "nrcpf" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 16
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "CPF"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 73
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 11
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' dsobservacoes starts at 73 + 11 = 84 and spans 100 positions, 84 to 183.
            If LCase(snpCampos(locIndiceCampo).Name) = "dsobservacoes" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 17
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Observação"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 84
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 100
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            ' invlintegralprop is set at position 185, not at 84 + 100 = 184, so no column is
            ' assigned position 184 in the fixed-width layout.
            If LCase(snpCampos(locIndiceCampo).Name) = "invlintegralprop" Then

                ReDim Preserve TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) + 1)

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampo = snpCampos(locIndiceCampo).Name

                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).cdCampo = 18
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nmCampoTraduzido = "Valor Integral Proporcional"
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).tpCampo = snpCampos(locIndiceCampo).Type
                TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).nrCampoIntegracao = locNumeroCampo

                If cboTipoFormatacao.ListIndex = 1 Then
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 185
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 1
                Else
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inPosicaoInicial = 0
                    TabTabelaDBArquivo(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)).inQtdadeBytes = 0
                End If

                tgrTabelaDB.Rows = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                tgrTabelaDB.RowIndex = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            End If

            snpCampos.MoveNext()
        Next locIndiceCampo

        snpWork.Close()

        ' With at least one table column listed, the grid selects row 1, column 2 and redraws.
        ' With none, the file is closed, the flag cleared and the form reset.
        If VBLibrary.VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) > 0 Then
            tgrTabelaDB.RowIndex = 1 : tgrTabelaDB.ColumnIndex = 2 : tgrTabelaDB.Refresh(0)
        Else
            supSMsgBox("Tabela " & cboTabela.Text & " não contém campos definidos!", vbCritical + vbOKOnly)
            VB6FileMethods.FileClose6(locNumeroArquivo)
            Err.Number = 0
            glbArqIntegracaoAberto = False
            supLimpaForm(MyBase.Form)
            Exit Sub
        End If

        ' Only reached after both grids are filled and the file is open at its first data line.
        ' The fields are enabled and tab 1 of picPrincipal is shown.
        HabilitaCampos()

        TrocaTab(picPrincipal, 1)

        Exit Sub
' Reached only through the jump taken when the recordset cannot be created. It ends the method
' without closing the file or changing the grids further.
Desistiu:
    End Sub
End Class
