' Imports a contract-movement text file, either positional or delimited, inside one database
' transaction, writing problems to a side error file. Executa first checks the field layout in
' TabTabelaDBArquivo and builds comma lists of the valid situation, cargo, reason, function, local
' and salary-structure codes. It then opens the error file, sorts the field mapping, and decides
' whether the first line of the file holds field names. Each remaining line is cut into the
' dsConteudoCampo of every TabTabelaDBArquivo row, and AlimentaTabela is called once per line. The
' loop ends at end of file or when glfProcessoCancelado turns nonzero; the transaction is then
' committed or rolled back and a summary is shown.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUERROS
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.modSUConversions
Imports VBLibrary.modSUString
Imports VBLibrary.CustomConversions
Imports SUControls

Partial Public Class clrImportacaoMvContrato
    Inherits SULibrary.SUControlador

    Private Sub Executa()
        Dim TabTempInteira2() As Short
        Dim TabTempInteira3() As Short
        Dim inSeq As Short
        Dim inSeq2 As Short
        Dim inPos1 As Short
        Dim inPos2 As Short
        Dim inPos3 As Short
        Dim inPos4 As Short

        Dim dsMsg As String

        Dim inValor As Object
        Dim inNumeroLinhas As Short
        Dim inInicio As Short
        Dim inFim As Short
        Dim inInicio2 As Short
        Dim inPosdoArq2 As Short
        Dim inTemp2 As Short

        ' The six code lists are emptied first because each one is only appended to below, so
        ' codes from an earlier run would otherwise remain.
        glfSitContrato = "" '*** Codigo da situacao do contrato
        glfCdCargo = "" '*** Codigo do Cargo
        glfCdMotivo = "" '*** Codigo do Motivo
        glfCdFuncao = "" '*** Codigo do Funcao
        glfCdLocal = "" '*** Codigo do Local
        glfCdEstruturaSal = "" '*** Cod.Estrutura Salarial

        TrocaTab(picPrincipal, 1)
        supVoltaCampo(tgrTabelaDB)

        ' Normalises each layout row: an empty width becomes "0", and an empty start, or any row
        ' whose width is "0", gets start "0". A zero-width row is therefore always treated as a
        ' hidden field.
        For inSeq = 1 To UBound6(TabTabelaDBArquivo, 1)
            TabTabelaDBArquivo(inSeq).inQtdadeBytes = If(TabTabelaDBArquivo(inSeq).inQtdadeBytes = "", "0", TabTabelaDBArquivo(inSeq).inQtdadeBytes)
            TabTabelaDBArquivo(inSeq).inPosicaoInicial = If(TabTabelaDBArquivo(inSeq).inPosicaoInicial = "" Or TabTabelaDBArquivo(inSeq).inQtdadeBytes = "0", "0", TabTabelaDBArquivo(inSeq).inPosicaoInicial)

            ' *** TipoFormatacao = 1 (Posicional)
            If cboTipoFormatacao.ListIndex = 1 Then
                ' *** Posicao   Largura
                '        0          0        => Campo Oculto (nao existe no arq. acii)
                'posição inicial > 0 e largura > 0 => vai existir no arq. acii
                If (TabTabelaDBArquivo(inSeq).inPosicaoInicial = "0" And TabTabelaDBArquivo(inSeq).inQtdadeBytes <> "0") Or (TabTabelaDBArquivo(inSeq).inPosicaoInicial <> "0" And TabTabelaDBArquivo(inSeq).inQtdadeBytes = "0") Then
                    ' In positional mode a row is rejected when exactly one of start and width is
                    ' zero. For example, start "5" with width "0" can't happen after the
                    ' normalisation above, but start "0" with width "3" can. The grid cursor is
                    ' left on that row, column 3.
                    supSMsgBox("Posição inicial e/ou largura inválida!", vbExclamation)
                    TrocaTab(picPrincipal, 1)
                    tgrTabelaDB.RowIndex = inSeq
                    tgrTabelaDB.ColumnIndex = 3
                    Return
                End If
            End If

        Next

        ' *** TipoFormatacao = 0 (Delimitado)
        If cboTipoFormatacao.ListIndex = 0 Then
            ' Both values are trimmed before the comparison, so "," and " , " count as the same
            ' separator.
            If Trim(txtSeparadorCampo.Text) = Trim(txtinDelimitadorData.Text) Then
                supSMsgBox("Separador de campo deve ser diferente do delimitador de data!", vbExclamation)
                TrocaTab(picPrincipal, 0)
                supVoltaCampo(txtSeparadorCampo)
                Return
            End If
        End If

        ' *** Carrega os codigos validos existentes
        ' *** Status de Contrato
        If Not supCreateRecordset("Select cdSituacaoContrato from situacaoContrato", _
                                   0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                   SULibrary.TipoRecordset.neTR_Dynaset, glbPlataforma, snpWork) Then Return

        ' Each code is appended with a leading comma in a four-digit pattern. For example, codes 1
        ' and 12 give ",0001,0012". The five queries below build their lists the same way.
        Do While Not snpWork.EOF
            glfSitContrato = glfSitContrato & "," & Format6(snpWork!cdSituacaoContrato.Value, "0000", 0, 0)
            snpWork.MoveNext()
        Loop
        ' glfAchouSitContrato holds the character position of "0001" in the list, or 0 when that
        ' text is absent. With ",0001,0012" it is 2. The other glfAchou variables are set the same
        ' way.
        glfAchouSitContrato = InStr(1, glfSitContrato, Format6(1, "0000", 0, 0))

        ' *** Cargo
        If Not supCreateRecordset("Select cdCargo from Cargo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.neTR_Dynaset, glbPlataforma, snpWork) Then Return

        Do While Not snpWork.EOF
            glfCdCargo = glfCdCargo & "," & Format6(snpWork!cdCargo.Value, "0000", 0, 0)
            snpWork.MoveNext()
        Loop
        glfAchouCdCargo = InStr(1, glfCdCargo, Format6(1, "0000", 0, 0))

        ' *** Motivo Evolucao
        If Not supCreateRecordset("Select CdMotivo from MotivoEvolucao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.neTR_Dynaset, glbPlataforma, snpWork) Then Return

        Do While Not snpWork.EOF
            glfCdMotivo = glfCdMotivo & "," & Format6(snpWork!CdMotivo.Value, "0000", 0, 0)
            snpWork.MoveNext()
        Loop
        glfAchouCdMotivo = InStr(1, glfCdMotivo, Format6(1, "0000", 0, 0))

        ' *** CargoFuncao
        If Not supCreateRecordset("Select cdFuncao from CargoFuncao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.neTR_Dynaset, glbPlataforma, snpWork) Then Return

        Do While Not snpWork.EOF
            glfCdFuncao = glfCdFuncao & "," & Format6(snpWork!cdFuncao.Value, "0000", 0, 0)
            snpWork.MoveNext()
        Loop
        glfAchouCdFuncao = InStr(1, glfCdFuncao, Format6(1, "0000", 0, 0))

        ' *** Local
        If Not supCreateRecordset("Select cdLocal from Local", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.neTR_Dynaset, glbPlataforma, snpWork) Then Return

        Do While Not snpWork.EOF
            glfCdLocal = glfCdLocal & "," & Format6(snpWork!CdLocal.Value, "0000", 0, 0)
            snpWork.MoveNext()
        Loop
        glfAchouCdLocal = InStr(1, glfCdLocal, Format6(1, "0000", 0, 0))

        ' *** Estrutura Salarial
        If Not supCreateRecordset("Select cdEstruturaSalarial from SalarioEstrutura", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.neTR_Dynaset, glbPlataforma, snpWork) Then Return

        Do While Not snpWork.EOF
            glfCdEstruturaSal = glfCdEstruturaSal & "," & Format6(snpWork!cdEstruturaSalarial.Value, "0000", 0, 0)
            snpWork.MoveNext()
        Loop
        glfAchouEstruturaSal = InStr(1, glfCdEstruturaSal, Format6(1, "0000", 0, 0))

        ' The one snpWork recordset is refilled by each supCreateRecordset call, so it is closed
        ' only after the last query.
        snpWork.Close()

        ' *** Salva arquivo de errors ***
        glbArqErrosAberto = 0
        ' Resume Next lets FileClose6 run on a file number that may not be open, and the error it
        ' raises is then cleared.
        On Error Resume Next
        FileClose6(glfNumeroArquivoErro)
        Err.Number = 0

        ' The error file name is the integration name up to and including its first dot, plus
        ' "Err". For example, "mov.txt" gives "mov.Err"; a name with no dot gives just "Err".
        glfNomeArquivoErro = Mid(txtNMArquivoIntegracao.Text, 1, InStr(1, txtNMArquivoIntegracao.Text, ".", vbTextCompare)) & "Err"
        glfNumeroArquivoErro = FreeFile6(0)

        FileOpen6(glfNumeroArquivoErro, glfNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)


        ' Because Resume Next is still active here, a failed open is detected only through
        ' Err.Number.
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Abertura do Arquivo de Erros : " & glfNomeArquivoErro, vbCritical)
            Err.Number = 0
            txtNMArquivoIntegracao.Enabled = True
            TrocaTab(picPrincipal, 0)
            Exit Sub
        End If

        ' -1 marks the error file as open; it is set back to 0 after the final close.
        glbArqErrosAberto = -1
        FilePrintLine6(glfNumeroArquivoErro, " ")
        FilePrintLine6(glfNumeroArquivoErro, "           Erros na atualizacao da tabela: " & cboTabela.Text)
        FilePrintLine6(glfNumeroArquivoErro, " ")
        FilePrintLine6(glfNumeroArquivoErro, "Data/hora: " & Now)
        FilePrintLine6(glfNumeroArquivoErro, " ")
        FilePrintLine6(glfNumeroArquivoErro, "Arquivo de integracao: " & glfNomeArquivo)
        FilePrintLine6(glfNumeroArquivoErro, " ")
        FilePrintLine6(glfNumeroArquivoErro, " ")
        FilePrintLine6(glfNumeroArquivoErro, "Numero do Registro  Campo-----------------         Cod. Erro   Descricao do Erro")
        FilePrintLine6(glfNumeroArquivoErro, " ")
        ' From here on, runtime errors jump to TrataErro instead of continuing.
        On Error GoTo TrataErro
        glfProcessoCancelado = 0
        ' *** Desativaqualquer coisa que possa ser usada ***
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbDynasetAberto = 0
        glbDynasetAberto = -1
        ' Every record written by AlimentaTabela belongs to this transaction, which is committed
        ' or rolled back as a whole after the read loop.
        supBeginTrans()
        glbTotalRegistros = 0
        glbTotalErros = 0

        ' Column 2 of the layout grid is hidden in positional mode and shown otherwise.
        tgrTabelaDB.ColumnVisible(2) = If(cboTipoFormatacao.ListIndex = 1, 0, 1)

        inValor = Nothing

        ' *** Somente no caso de arquivo delimitado ***
        If Trim(txtSeparadorCampo.Text) <> "" Then

            inNumeroLinhas = UBound6(TabTabelaDBArquivo, 1)
            ' inInicio is the first compare distance, half the row count rounded down. For 4 rows
            ' it is Int(5/2) = 2.
            inInicio = Int((inNumeroLinhas + 1) / 2)
            ReDim TabTempInteira2(UBound6(TabTabelaDBArquivo, 1))
            ReDim TabTempInteira3(UBound6(TabTabelaDBArquivo, 1))

            ' TabTempInteira3 gets each row's file field number and TabTempInteira2 the row's own
            ' index; element 0 of both arrays stays unused.
            For inSeq = 1 To UBound6(TabTabelaDBArquivo, 1)
                TabTempInteira2(inSeq) = inSeq
                TabTempInteira3(inSeq) = CType(TabTabelaDBArquivo(inSeq).nrCampoIntegracao, Short)
            Next

            ' Compare-and-swap passes move lower field numbers forward, with the distance
            ' shrinking by one each pass until it reaches 0. TabTempInteira2 is swapped in step,
            ' so it keeps the layout row behind each number.
            Do
                ' *** Alimenta o arquivo de integracao no array TabArquivoIntegracao ***
                inFim = (inNumeroLinhas + 1) / inInicio
                ' inFim, set just above, is the number of blocks in this pass; it is stored in a
                ' Short, so the division is rounded. With 4 rows and distance 2, 5/2 rounds to 2,
                ' giving one block that compares positions 1-2 with 3-4. With distance 1 there are
                ' four blocks comparing 1/2, 2/3 and 3/4.
                inInicio2 = 1
                For inSeq = 1 To inFim - 1
                    inValor = inInicio2 + inInicio - 1
                    ' The block end is capped at n minus the distance, so inPosdoArq2 + inInicio
                    ' never passes the last row.
                    If inValor > inNumeroLinhas - inInicio Then
                        inValor = inNumeroLinhas - inInicio
                    End If
                    For inPosdoArq2 = inInicio2 To inValor
                        If TabTempInteira3(inPosdoArq2) > TabTempInteira3(inPosdoArq2 + inInicio) Then
                            inTemp2 = TabTempInteira3(inPosdoArq2)
                            TabTempInteira3(inPosdoArq2) = TabTempInteira3(inPosdoArq2 + inInicio)
                            TabTempInteira3(inPosdoArq2 + inInicio) = inTemp2

                            inTemp2 = TabTempInteira2(inPosdoArq2)
                            TabTempInteira2(inPosdoArq2) = TabTempInteira2(inPosdoArq2 + inInicio)
                            TabTempInteira2(inPosdoArq2 + inInicio) = inTemp2
                        End If
                    Next
                    inInicio2 = inInicio2 + inInicio
                Next
                ' The distance goes down by exactly one per pass, not by halving.
                inInicio = inInicio - 1
            Loop While inInicio > 0
        End If

        ' glfNomeArquivo is overwritten here, after the error-file header has already printed its
        ' earlier value.
        glfNomeArquivo = txtNMArquivoIntegracao.Text
        glfNumeroArquivo = FreeFile6(0)
        FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, vbCritical)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        glbArqIntegracaoAberto = -1

        ' *** Trabalha o arquivo de delimitado ***
        ' *** Alimenta o array TabArquivoIntegracao com os nomes dos campos ***
        If cboTipoFormatacao.ListIndex = 1 Then
            ' Positional files never carry a header line, so the checkbox is cleared.
            chkNmCamposPrimeiraLinha.Checked = False
        End If
        If (cboTipoFormatacao.ListIndex = 1) Then                   ' Tipo de campo posicional
        ElseIf (chkNmCamposPrimeiraLinha.Value) Then                ' Tipo do campo delimitado.
            If Not EOF6(glfNumeroArquivo) Then
                glfRegistro = FileLineInput6(glfNumeroArquivo)
                inPos1 = 1
                i = 1
                ReDim TabArquivoIntegracao(0)

                ' Delimitado por virgula tipo = 0
                While (InStr(inPos1, glfRegistro, Trim(txtSeparadorCampo.Text)))
                    ' Only text that ends with a separator becomes a field; anything after the
                    ' last separator on the line is not listed.
                    ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                    ' inPos2 is the last character before the next separator, so the Mid below
                    ' takes inPos2 - inPos1 + 1 characters.
                    inPos2 = InStr(inPos1, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = _
                                         Mid(glfRegistro, inPos1, inPos2 - inPos1 + 1)
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)

                    ' *** Mostra Array
                    tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                    tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)

                    ' The next search starts just past the trimmed separator, which also works for
                    ' separators longer than one character.
                    inPos1 = inPos2 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                    i += 1
                    ' glbQtdCampos is only incremented here; it is not reset within this method.
                    glbQtdCampos += 1
                End While
            End If
            ' *** Mostra Array
            If UBound6(TabArquivoIntegracao, 1) > 0 Then
                tgrArquivoIntegracao.RowIndex = 1
                tgrArquivoIntegracao.Refresh(0)
            End If
        Else        ' *** Delimitado. Traz o nome dos campos do proprio arquivo ***
            ' Without a header, the first line is read only to count its fields, which are named
            ' "Parte1", "Parte2" and so on.
            If Not EOF6(glfNumeroArquivo) Then
                glfRegistro = FileLineInput6(glfNumeroArquivo)
                inPos1 = 1
                i = 1
                ReDim TabArquivoIntegracao(0)
                While (InStr(inPos1, glfRegistro, Trim(txtSeparadorCampo.Text)))
                    ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                    inPos2 = InStr(inPos1, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(i)
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
                    ' *** Mostra Array
                    tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                    tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)

                    inPos1 = inPos2 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                    i += 1
                    glbQtdCampos += 1
                End While
                ' *** Mostra Array ***
                If UBound6(TabArquivoIntegracao, 1) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)
                End If
            End If

            ' The file is closed and reopened so that the line used for counting is read again as
            ' data in the main loop.
            FileClose6(glfNumeroArquivo)
            Err.Number = 0
            glfNomeArquivo = txtNMArquivoIntegracao.Text
            glfNumeroArquivo = FreeFile6(0)
            FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number <> 0 Then
                supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, vbCritical)
                FileClose6(glfNumeroArquivo)
                Err.Number = 0
                supLimpaForm(MyBase.Form)
                Exit Sub
            End If
            glbArqIntegracaoAberto = -1
        End If


        InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento", "", "", "", False)

        Dim fgTemp As String = ""

        ' *** Le um a um os registros dos arquivos texto ***
        While Not EOF6(glfNumeroArquivo)
            ' glbTotalRegistros counts every line read, including lines that later produce errors.
            glbTotalRegistros += 1
            glfRegistro = FileLineInput6(glfNumeroArquivo)

            ' *** Somente no caso de arquivo delimitado ***
            If Trim(txtSeparadorCampo.Text) <> "" Then
                ' Because the field numbers were sorted, inSeq2 and inPos4 only move forward
                ' through the line, and each separator is scanned at most once per record.
                inSeq2 = 0
                inPos4 = 1
                For inSeq = 1 To UBound6(TabTempInteira3, 1)
                    ' A field number of 0, or one larger than the number of fields found in the
                    ' first line, leaves the column empty.
                    If TabTempInteira3(inSeq) = 0 Or TabTempInteira3(inSeq) > UBound6(TabArquivoIntegracao, 1) Then
                        ' *** Campo nao existe na tabela ***
                        fgTemp = ""
                    ElseIf TabTempInteira3(inSeq) = inSeq2 Then
                        ' A field number repeated in the sorted list copies the content the
                        ' previous sorted row just received. For mappings 2, 2, 5, the second row
                        ' reuses field 2, and the third scan continues from after field 2,
                        ' counting fields 3, 4 and 5.
                        fgTemp = TabTabelaDBArquivo(TabTempInteira2(inSeq - 1)).dsConteudoCampo
                    Else
                        fgTemp = ""
                        While InStr(inPos4, glfRegistro, Trim(txtSeparadorCampo.Text))
                            inPos3 = InStr(inPos4, glfRegistro, Trim(txtSeparadorCampo.Text)) - 1
                            inSeq2 = inSeq2 + 1
                            ' Fields before the wanted number are skipped. When the line runs out
                            ' of separators first, fgTemp stays empty.
                            If inSeq2 = TabTempInteira3(inSeq) Then
                                fgTemp = Mid(glfRegistro, inPos4, inPos3 - inPos4 + 1)
                                inPos4 = inPos3 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                                Exit While
                            End If
                            inPos4 = inPos3 + Len6(Trim(txtSeparadorCampo.Text)) + 1
                        End While
                    End If
                    ' The value is stored in the original layout row, found through
                    ' TabTempInteira2, not in sorted position.
                    TabTabelaDBArquivo(TabTempInteira2(inSeq)).dsConteudoCampo = fgTemp
                Next
            Else
                ' *** Transforma o registro de delimitado para posicional ***
                For inSeq = 1 To UBound6(TabTabelaDBArquivo, 1)
                    ' A start of 0 marks a hidden field, which gets no content from the line.
                    If CShort(TabTabelaDBArquivo(inSeq).inPosicaoInicial) = 0 Then
                        TabTabelaDBArquivo(inSeq).dsConteudoCampo = ""
                    Else
                        ' A short line is padded with "0" characters up to the field's last
                        ' position. For example, start 10 with width 5 needs length 14, so a
                        ' 12-character line gets "00". The padding stays in glfRegistro for the
                        ' later fields of that line.
                        If Len6(glfRegistro) < CShort(TabTabelaDBArquivo(inSeq).inPosicaoInicial) + CShort(TabTabelaDBArquivo(inSeq).inQtdadeBytes) - 1 Then
                            glfRegistro = glfRegistro & _
                                          String6((CShort(TabTabelaDBArquivo(inSeq).inPosicaoInicial) + _
                                                  CShort(TabTabelaDBArquivo(inSeq).inQtdadeBytes) - 1 - _
                                                  Len6(glfRegistro)), "0")
                        End If
                        TabTabelaDBArquivo(inSeq).dsConteudoCampo = Mid(glfRegistro, _
                                              CShort(TabTabelaDBArquivo(inSeq).inPosicaoInicial), CShort(TabTabelaDBArquivo(inSeq).inQtdadeBytes))
                    End If
                Next
            End If

            ' AlimentaTabela runs once per line, after every dsConteudoCampo for that line has
            ' been filled.
            AlimentaTabela()

            ' The progress window is recreated for each line. It shows the lines read and the
            ' lines read minus glbTotalErros as written.
            InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento Contrato Registros Lidos => " & CStr(glbTotalRegistros) & " Gravados=> " & CStr(glbTotalRegistros - glbTotalErros), "", "", "", False)

            ' A nonzero glfProcessoCancelado stops the loop after the current line has been
            ' processed.
            If glfProcessoCancelado Then Exit While
        End While


        InstanciaProgressoDestroi()

        ' On cancel, every line written in this run is rolled back; otherwise all of them are
        ' committed together.
        If glfProcessoCancelado Then
            supRollback()
        Else
            supCommitTrans()
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        FileClose6(glfNumeroArquivo)
        glbArqIntegracaoAberto = 0
        FileClose6(glfNumeroArquivoErro)
        glbArqErrosAberto = 0
        glbDynasetAberto = 0
        dsMsg = ""

        If glfProcessoCancelado Then
            dsMsg = "A importação para " & cboTabela.Text & " está cancelada! Os registro(s) processado(s) foram ignorado(s)."
        Else
            dsMsg = "A importação para " & cboTabela.Text & " está completa. " & vbCr & CStr(glbTotalRegistros) & " registro(s) processado(s)."
        End If

        If glbTotalErros = 0 Then
            dsMsg = dsMsg & vbCr & " Nenhum erro detectado."
            ' Resume Next lets Kill fail silently, so the empty error file is deleted only when it
            ' exists and can be removed.
            On Error Resume Next
            Kill(glfNomeArquivoErro)
        Else
            dsMsg = dsMsg & vbCr & "Ocorreram " & CStr(glbTotalErros) & " erro(s)." & _
                    vbCr & "Os erros estão descritos no arquivo " & glfNomeArquivoErro
        End If
        supSMsgBox(dsMsg, vbInformation)

        ' The error file is shown as a report only when at least one error was counted.
        If glbTotalErros > 0 Then
            supVisualizacaoRelatorio(True, glfNomeArquivoErro)
        End If
        ' *** Deleta os resultados do cursor na tabela de resultados para o usuario logado
        Call DeletaFiltroResultado(0, 0, "MovimentoContrato", 0)

        Exit Sub

' supVerificaErro decides the outcome: 1 re-runs the failing statement through Resume, 2 clears
' the form and restores the mouse cursor, and any other value leaves the method at once.
TrataErro:
        InstanciaProgressoDestroi()
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        supLimpaForm(MyBase.Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
