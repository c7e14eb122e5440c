' Imports a file of absence records into the database, reading either delimited or fixed-width
' text according to the field layout the user set up on the screen. subExecutaImportacao first
' validates that layout, loads the absence codes and opens an error file next to the input. It
' then, for delimited input, orders the table fields by their column number in the file and reads
' the first line for column names. Each line is cut into TabTabelaDBArquivo(...).dsConteudoCampo
' and handed to AlimentaTabela, all inside one transaction that is committed, or rolled back on
' cancel.
Imports SulLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Color
Partial Public Class clrImportacaoMvFaltas
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Grid listing the columns found in the input file, one row per TabArquivoIntegracao entry
    ''' from index 1.
    ''' </summary>
    Public WithEvents tgrArquivoIntegracao As SUControls.ISUGrid
    ''' <summary>
    ''' Grid of the table fields; row locConta matches TabTabelaDBArquivo(locConta), and column 3 is
    ''' the one focused when a start or width is rejected.
    ''' </summary>
    Public WithEvents tgrTabelaDB As SUControls.ISUGrid
    Private Sub subExecutaImportacao()
        ' Cleared before the code list is rebuilt, so codes from an earlier run are not appended
        ' again.
        LocCodAusencia = ""
        On Error GoTo TrataErro
        Dim mAux1() As Short, mAux2() As Short
        Dim pos1 As Short, locPosInicial As Short, pos_fim As Short, locFim As Short
        Dim locConta As Short, locConta2 As Short, locContaTemp As Short
        Dim locHalfItems As Short, locHalfItemsRest As Short, locTop As Short, locStart As Short
        Dim locTemp As Short
        Dim locTemp2 As Object
        Dim locConcat As String
        Dim locMensagem As String
        'verifica se o usuario informou todas as larguras corretamente
        For locConta = 1 To UBound6(TabTabelaDBArquivo, 1)
            ' Blank widths become "0", and a blank start or a zero width forces the start to "0",
            ' so later CShort calls never see an empty string.
            TabTabelaDBArquivo(locConta).inQtdadeBytes = If(TabTabelaDBArquivo(locConta).inQtdadeBytes = "", "0", TabTabelaDBArquivo(locConta).inQtdadeBytes)
            TabTabelaDBArquivo(locConta).inPosicaoInicial = If((TabTabelaDBArquivo(locConta).inPosicaoInicial = "") Or (TabTabelaDBArquivo(locConta).inQtdadeBytes = "0"), "0", TabTabelaDBArquivo(locConta).inPosicaoInicial)
            If cboTipoFormatacao.ListIndex = 1 Then 'fixo
                ' In fixed mode a field must have both a start and a width, or neither; a field
                ' with neither is skipped on import.
                If (TabTabelaDBArquivo(locConta).inPosicaoInicial = "0" And TabTabelaDBArquivo(locConta).inQtdadeBytes <> "0") Or (TabTabelaDBArquivo(locConta).inPosicaoInicial <> "0" And TabTabelaDBArquivo(locConta).inQtdadeBytes = "0") Then
                    supSMsgBox("Posição inicial e/ou largura inválida!", vbExclamation)
                    TrocaTab(picPrincipal, 1)
                    tgrTabelaDB.RowIndex = locConta
                    tgrTabelaDB.ColumnIndex = 3
                    Exit Sub
                End If
            End If
        Next
        ' In delimited mode an equal separator and date delimiter would split dates into separate
        ' columns.
        If cboTipoFormatacao.ListIndex = 0 Then 'DELIMITADOR DEVE SER DIFERENTE DO SEPARADOR
            If Trim(txtSeparadorCampo.Text) = Trim(txtinDelimitadorData.Text) Then
                supSMsgBox("Separador de campo deve ser diferente do delimitador de data!", vbExclamation)
                TrocaTab(picPrincipal, 0)
                supVoltaCampo(txtSeparadorCampo)
                Exit Sub
            End If
        End If


        Dim locSelect As String
        locSelect = "Select cdAusencia from Ausencia"
        If Not supCreateRecordset(locSelect, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.rdOpenDynamic, glbPlataforma, snpWork2) Then Exit Sub
        While Not snpWork2.EOF
            ' Builds a list such as ",0001,0012", each code padded to four digits and preceded by
            ' a comma.
            LocCodAusencia = LocCodAusencia & "," & Format6(snpWork2("CdAusencia").Value, "0000", 0, 0)
            snpWork2.MoveNext()
        End While
        ' Position of "0001" in that list, or 0 when absent.
        locAchouCodAusencia = InStr(1, LocCodAusencia, Format6(1, "0000", 0, 0))
        'abre/cria um arquivo para gravar os erros
        glbArqErrosAberto = False
        ' From here on, runtime errors no longer reach TrataErro; each file step instead checks
        ' and clears Err.Number itself.
        On Error Resume Next
        FileClose6(CInt(locNumeroArquivoErro))
        Err.Number = 0
        ' The error file takes the input name up to and including its first dot plus "Err", e.g.
        ' "faltas.txt" becomes "faltas.Err"; a name with no dot yields just "Err".
        locNomeArquivoErro = Mid$(txtNMArquivoIntegracao.Text, 1, InStr(1, txtNMArquivoIntegracao.Text, ".", vbTextCompare)) & "Err"
        locNumeroArquivoErro = FreeFile6(0)
        FileOpen6(locNumeroArquivoErro, locNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number Then
            supSMsgBox("Erro na Abertura do Arquivo de Erros : " & locNomeArquivoErro, vbCritical)
            Err.Number = 0
            txtNMArquivoIntegracao.Enabled = True
            Call TrocaTab(picPrincipal, 0)
            Exit Sub
        End If
        glbArqErrosAberto = True
        FilePrintLine6(locNumeroArquivoErro, " ")
        FilePrintLine6(locNumeroArquivoErro, "           Erros na atualizacao da tabela: " & cboTabela.Text)
        FilePrintLine6(locNumeroArquivoErro, " ")
        FilePrintLine6(locNumeroArquivoErro, "Data/hora: " & Now)
        FilePrintLine6(locNumeroArquivoErro, " ")
        FilePrintLine6(locNumeroArquivoErro, "Arquivo de integracao: " & locNomeArquivo)
        FilePrintLine6(locNumeroArquivoErro, " ")
        FilePrintLine6(locNumeroArquivoErro, " ")
        FilePrintLine6(locNumeroArquivoErro, "Numero do Registro  Campo-----------------         Cod. Erro   Descricao do Erro")
        FilePrintLine6(locNumeroArquivoErro, " ")

        locProcessoCancelado = False
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        glbDynasetAberto = False
        ' Counters are zeroed before any line is read because the progress text and the final
        ' message are derived from them.
        glbDynasetAberto = True
        'INICIALIZAR CONTADORES DE REGISTROS E ERROS
        glbTotalRegistros = 0
        glbTotalErros = 0
        ' The grid's column 2 is hidden for fixed-width layouts and shown for delimited ones.
        tgrTabelaDB.ColumnVisible(2) = If(cboTipoFormatacao.ListIndex = 1, 0, 1)
        '...........................................................................................................
        'Rotina de ordenação de acordo com o nr_campo_integração definido na tela. 
        locTemp2 = Nothing
        ' Only delimited input needs the ordering; mAux1 and mAux2 stay unallocated otherwise and
        ' are read only under the same condition below.
        If Trim(txtSeparadorCampo.Text) <> "" Then
            'separado por delimitador
            locTop = UBound6(TabTabelaDBArquivo, 1)
            ' The gap starts at half the field count and shrinks by one each pass; mAux2 holds the
            ' file column numbers and mAux1 the original field indexes, swapped together so mAux1
            ' still points at the right field. Index 0 is unused.
            locHalfItems = Int((locTop + 1) / 2)
            ReDim mAux1(UBound6(TabTabelaDBArquivo, 1))
            ReDim mAux2(UBound6(TabTabelaDBArquivo, 1))
            For locConta = 1 To UBound6(TabTabelaDBArquivo, 1)
                mAux1(locConta) = locConta
                mAux2(locConta) = CShort(TabTabelaDBArquivo(locConta).nrCampoIntegracao)
            Next
            Do
                ' Number of gap-sized blocks; the Double result is converted to Short.
                locHalfItemsRest = (locTop + 1) / locHalfItems
                locStart = 1
                For locConta = 1 To (locHalfItemsRest - 1)
                    locTemp2 = locStart + locHalfItems - 1
                    ' Clips the block so that locContaTemp + locHalfItems never passes locTop.
                    ' With 5 fields: gap 3 compares 1↔4 and 2↔5; gap 2 compares 1↔3, 2↔4, 3↔5; gap
                    ' 1 compares neighbours 1↔2 through 4↔5.
                    If locTemp2 > (locTop - locHalfItems) Then
                        locTemp2 = locTop - locHalfItems
                    End If
                    For locContaTemp = locStart To locTemp2
                        If mAux2(locContaTemp) > mAux2(locContaTemp + locHalfItems) Then
                            locTemp = CShort(mAux2(locContaTemp))
                            mAux2(locContaTemp) = mAux2(locContaTemp + locHalfItems)
                            mAux2(locContaTemp + locHalfItems) = locTemp
                            locTemp = CShort(mAux1(locContaTemp))
                            mAux1(locContaTemp) = mAux1(locContaTemp + locHalfItems)
                            mAux1(locContaTemp + locHalfItems) = locTemp
                        End If
                    Next
                    locStart += locHalfItems
                Next
                locHalfItems -= 1
            Loop While locHalfItems > 0
        End If
        '...........................................................................................................

        'abre arquivo de integração
        locNomeArquivo = txtNMArquivoIntegracao.Text
        locNumeroArquivo = FreeFile6(0)
        FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number Then
            supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbCritical)
            Call supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If
        glbArqIntegracaoAberto = True
        ' Fixed-width files have no header line, so the option is turned off and header parsing is
        ' skipped.
        If cboTipoFormatacao.ListIndex = 1 Then 'FIXO
            chkNmCamposPrimeiraLinha.Value = 0
        End If
        '...........................................................................................................
        'verifica se tem os nomes dos campos na primeira linha do arquivo 
        If cboTipoFormatacao.ListIndex = 1 Then 'fixo
            GoTo sai_imp_d_arq
        End If
        If chkNmCamposPrimeiraLinha.Value <> 0 Then
            'OBTER O NOME DOS CAMPOS DA PRIMEIRA LINHA 
            If Not EOF6(locNumeroArquivo) Then
                ' The header line is consumed here, so data reading starts on the second line.
                locRegistro = FileLineInput6(locNumeroArquivo)
                locPosInicial = 1
                i = 1 'numero do campo
                ReDim TabArquivoIntegracao(0)
                ' Only text followed by a separator becomes an entry: "A;B;C" gives A and B, while
                ' "A;B;C;" gives all three.
                Do While InStr(locPosInicial, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare)
                    ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                    locFim = InStr(locPosInicial, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) - 1
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid$(locRegistro, locPosInicial, locFim - locPosInicial + 1) 'pega o nome do campo  
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i 'nr-campo_integracao
                    tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                    tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                    ' Moves past the separator, which may be longer than one character.
                    locPosInicial = locFim + Len6(Trim(txtSeparadorCampo.Text)) + 1
                    i += 1
                    glbQtdCampos = glbQtdCampos + 1
                Loop
            End If
            If UBound6(TabArquivoIntegracao, 1) > 0 Then
                tgrArquivoIntegracao.RowIndex = 1
                tgrArquivoIntegracao.Refresh(0)
            End If
        Else
            'OBTER O NOME DOS CAMPOS DIRETO DA PRIMEIRA LINHA E COLOCAR ELES NA ORDEM DO ARQUIVO
            If Not EOF6(locNumeroArquivo) Then
                ' With no header the first line is read only to count columns, which are named
                ' Parte1, Parte2 and so on.
                locRegistro = FileLineInput6(locNumeroArquivo)
                locPosInicial = 1
                i = 1 'numero do campo
                ReDim TabArquivoIntegracao(0)
                Do While InStr(locPosInicial, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare)
                    ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                    locFim = InStr(locPosInicial, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) - 1
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                    TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i 'nr-campo_integracao
                    tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                    tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                    locPosInicial = locFim + Len6(Trim(txtSeparadorCampo.Text)) + 1
                    i += 1
                    glbQtdCampos = glbQtdCampos + 1
                Loop
                If UBound6(TabArquivoIntegracao, 1) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    tgrArquivoIntegracao.Refresh(0)
                End If
            End If
            'fecha arquivo
            FileClose6(locNumeroArquivo)
            Err.Number = 0
            locNomeArquivo = txtNMArquivoIntegracao.Text
            locNumeroArquivo = FreeFile6(0)
            FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            If Err.Number Then
                supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, vbCritical)
                FileClose6(locNumeroArquivo)
                Err.Number = 0
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            glbArqIntegracaoAberto = True
        End If

sai_imp_d_arq:
        '*******************************************************************************************************************************************************
        'importa as informações do arquivo texto para o banco de dados
        InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento Faltas", "", "", "", False)
        locConcat = ""
        'BEGIN TRANS
        supBeginTrans()
        Do While Not EOF6(locNumeroArquivo)
            'registros lidos
            glbTotalRegistros = glbTotalRegistros + 1
            'LE LINHA DO ARQUIVO
            locRegistro = FileLineInput6(locNumeroArquivo)
            If Trim(txtSeparadorCampo.Text) <> "" Then
                'separador foi informado, arquivo delimitado
                'separado por delimitador
                locConta2 = 0
                pos1 = 1
                ' The loop walks the fields in ascending column order, so one forward scan of the
                ' line (pos1 and locConta2 only advance) reaches every wanted column.
                For locConta = 1 To UBound6(mAux2, 1)
                    ' Column 0, or a column beyond those counted in the first line, gives the
                    ' field an empty value.
                    If mAux2(locConta) = 0 Or mAux2(locConta) > UBound6(TabArquivoIntegracao, 1) Then
                        locConcat = ""
                        GoTo PulaEstaPartede
                    End If
                    ' A column already extracted for the previous field in the sorted order is
                    ' copied from that field instead of being read again.
                    If mAux2(locConta) = locConta2 Then
                        locConcat = TabTabelaDBArquivo(mAux1(locConta - 1)).dsConteudoCampo
                        GoTo PulaEstaPartede
                    End If
                    locConcat = ""
                    ' Counts separators until the wanted column is reached; a column with no
                    ' separator after it is left empty.
                    Do While InStr(pos1, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare)
                        pos_fim = InStr(pos1, locRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) - 1
                        locConta2 += 1
                        If locConta2 = mAux2(locConta) Then
                            'guarda conteudo do campo
                            locConcat = Mid(locRegistro, pos1, pos_fim - pos1 + 1)
                            'prepara a posição inicial para o próximo
                            pos1 = pos_fim + Len6(Trim(txtSeparadorCampo.Text)) + 1
                            Exit Do
                        Else
                            'prepara a posição inicial para o proximo
                            pos1 = pos_fim + Len6(Trim(txtSeparadorCampo.Text)) + 1
                        End If
                    Loop
PulaEstaPartede:
                    TabTabelaDBArquivo(mAux1(locConta)).dsConteudoCampo = locConcat
                    ' For fields of type 8 the user's date delimiter is replaced with "/", e.g.
                    ' "dd-mm-aaaa" becomes "dd/mm/aaaa" when the delimiter is "-".
                    If TabTabelaDBArquivo(mAux1(locConta)).tpCampo = 8 Then
                        If InStr(TabTabelaDBArquivo(mAux1(locConta)).dsConteudoCampo, txtinDelimitadorData.Text, vbBinaryCompare) > 0 Then
                            TabTabelaDBArquivo(mAux1(locConta)).dsConteudoCampo = Replace(TabTabelaDBArquivo(mAux1(locConta)).dsConteudoCampo, txtinDelimitadorData.Text, "/", , , vbBinaryCompare)
                        End If
                    End If
                Next locConta
            Else
                'separador em branco arquivo em posicao fixa. verifique os campos de inicio e fim
                For locConta = 1 To UBound6(TabTabelaDBArquivo, 1)
                    ' Fields with no start position are left empty.
                    If CShort(TabTabelaDBArquivo(locConta).inPosicaoInicial) = 0 Then
                        TabTabelaDBArquivo(locConta).dsConteudoCampo = ""
                        GoTo proximoRegEstrutura
                    End If
                    ' A short line is padded with "0" characters up to the field's end. With start
                    ' 10, width 5 and a 12-character line, two zeros are added. The padding stays
                    ' on the line for the fields that follow.
                    If Len6(locRegistro) < CShort(TabTabelaDBArquivo(locConta).inPosicaoInicial) + CShort(TabTabelaDBArquivo(locConta).inQtdadeBytes) - 1 Then
                        'ajusta a linha para que o campo possa ser recortado.                  
                        locRegistro = locRegistro & String6(CShort(TabTabelaDBArquivo(locConta).inPosicaoInicial) + CShort(TabTabelaDBArquivo(locConta).inQtdadeBytes) - 1 - Len6(locRegistro), "0")
                    End If
                    TabTabelaDBArquivo(locConta).dsConteudoCampo = Mid(locRegistro, CShort(TabTabelaDBArquivo(locConta).inPosicaoInicial), CShort(TabTabelaDBArquivo(locConta).inQtdadeBytes))
                    If TabTabelaDBArquivo(locConta).tpCampo = 8 Then
                        If InStr(TabTabelaDBArquivo(locConta).dsConteudoCampo, txtinDelimitadorData.Text, vbBinaryCompare) > 0 Then
                            TabTabelaDBArquivo(locConta).dsConteudoCampo = Replace(TabTabelaDBArquivo(locConta).dsConteudoCampo, txtinDelimitadorData.Text, "/", , , vbBinaryCompare)
                        End If
                    End If
proximoRegEstrutura:
                Next locConta
            End If
            ' Called once per line, after every field of the layout holds this line's value.
            AlimentaTabela()
            ' Lines written are shown as lines read minus glbTotalErros.
            InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento Faltas Registros Lidos => " & CStr(glbTotalRegistros) & " Gravados=> " & CStr(glbTotalRegistros - glbTotalErros), "", "", "", False)
            ' The flag is checked after each line, so at most the current line is finished after a
            ' cancel.
            If locProcessoCancelado Then
                Exit Do
            End If
        Loop
        InstanciaProgressoDestroi()
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        FileClose6(locNumeroArquivo)
        glbArqIntegracaoAberto = False
        FileClose6(CInt(locNumeroArquivoErro))
        glbArqErrosAberto = False
        glbDynasetAberto = False
        locMensagem = ""
        ' On a cancel everything done in the transaction is rolled back; otherwise it is
        ' committed.
        If locProcessoCancelado Then
            supRollback()
            locMensagem = "A importação para " & cboTabela.Text & " está cancelada! Os registro(s) processado(s) foram ignorado(s)."
        Else
            'commit
            supCommitTrans()
            locMensagem = "A importação para " & cboTabela.Text & " está completa. " & Chr(13) & CStr(glbTotalRegistros) & " registro(s) processado(s)."
        End If
        ' With no errors the error file only holds its header, so it is deleted; any failure to
        ' delete is ignored.
        If glbTotalErros = 0 Then
            locMensagem = locMensagem & Chr(13) & " Nenhum erro detectado."
            On Error Resume Next
            Kill(locNomeArquivoErro)
        Else
            locMensagem = locMensagem & Chr(13) & "Ocorreram " & glbTotalErros & " erro(s)." & Chr(13) & "Os erros estão descritos no arquivo " & locNomeArquivoErro
        End If
        supSMsgBox(locMensagem, vbInformation)
        ' When there were errors, the error file is opened for viewing after the summary message.
        If glbTotalErros > 0 Then
            supVisualizacaoRelatorio(True, locNomeArquivoErro)
        End If
        DoEvents6()
        DeletaFiltroResultado(0, 0, "MovimentoFrequencia", 0)
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
' Reached only by errors raised before the error file step, because Resume Next replaces this
' handler after that point.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
End Class
