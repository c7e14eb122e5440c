' Imports a text file, either delimited or fixed-width, into the database one record at a time
' inside a single transaction. Executa checks the layout rows in TabTabelaDBArquivo and opens an
' error file named after the input file. For delimited files it also orders the field mapping by
' source column and builds TabArquivoIntegracao from the first line. It then splits each line into
' dsConteudoCampo values and passes them to ConsisteTabela and AlimentaTabela, logging each
' rejected record to the error file. The button handlers switch tabs and fill the shared glb*
' settings used by the formatting-code lookup.
Imports Torravo.GP.Dominio
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrConcursoImportacao
    Inherits SULibrary.SUControlador

#Region " Declarações Privadas "


#End Region

#Region "Controls"

    ''' <summary>
    ''' The separator check before a delimited import compares txtinDelimitadorData with the field
    ''' separator.
    ''' </summary>
    Public WithEvents txtinDelimitadorData As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents tgrArquivoIntegracao As ISUGrid
    Public WithEvents cmdCamposTabela As ISUCommandButton
    Public WithEvents mskcdFormatacao As ISUMask

#End Region

#Region " Rotinas Controladoras "

    ''' <summary>
    ''' Runs the whole import from the values on the tabs. The validation exits near the top happen
    ''' before any transaction or progress window is started.
    ''' </summary>
    Private Sub Executa()

        Dim scan As Short
        Dim Scan2 As Short
        Dim scan3 As Short
        Dim nrscan3 As Short
        Dim nrscan4 As Short
        Dim lenTotalScan As Short
        Dim NomeTabela As String
        Dim Auxiliar As String
        Dim glftmp As String
        Dim Contador As Short

        Dim titArquivo As String

        Dim inPosicaoCampoChar As Short
        Dim inPosicaoFim As Short
        Dim inPosicaoFimChar As Short

        ' These are parallel arrays used from index 1. tmpKeys holds each table field's source
        ' column number and tmpOrigem its row in TabTabelaDBArquivo, so after the exchanges below
        ' the original row can still be reached.
        Dim tmpOrigem() As Short
        Dim tmpKeys() As Short

        Auxiliar = ""

        TrocaTab(picPrincipal, 1)

        supVoltaCampo(tgrTabelaDB)

        '=== Consistência de Formatação
        For scan = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
            ' A blank width becomes "0". A blank start or a zero width forces the start to "0", so
            ' start "0" marks a field with no source.
            TabTabelaDBArquivo(scan).inQtdadeBytes = If(TabTabelaDBArquivo(scan).inQtdadeBytes = "", "0", TabTabelaDBArquivo(scan).inQtdadeBytes)
            TabTabelaDBArquivo(scan).inPosicaoInicial = If(TabTabelaDBArquivo(scan).inPosicaoInicial = "" Or TabTabelaDBArquivo(scan).inQtdadeBytes = "0", "0", TabTabelaDBArquivo(scan).inPosicaoInicial)
            ' ListIndex 1 is the fixed-width layout, where start and width must be both zero or
            ' both set. For example, a blank start with width 8 becomes start 0 with width 8 and
            ' is rejected, with the cursor moved to that row at column 3.
            If cboTipoFormatacao.ListIndex = 1 Then
                If (TabTabelaDBArquivo(scan).inPosicaoInicial = "0" And TabTabelaDBArquivo(scan).inQtdadeBytes <> "0") _
                        Or (TabTabelaDBArquivo(scan).inPosicaoInicial <> "0" And TabTabelaDBArquivo(scan).inQtdadeBytes = "0") Then
                    supSMsgBox("Posição inicial e/ou largura inválida.", vbExclamation)
                    TrocaTab(picPrincipal, 1)
                    Me.tgrTabelaDB.RowIndex = scan
                    tgrTabelaDB.ColumnIndex = 3
                    Exit Sub
                End If
            End If
        Next scan

        ' ListIndex 0 is the delimited layout, where the trimmed separator must differ from the
        ' date delimiter so that date values are not split into fields.
        If cboTipoFormatacao.ListIndex = 0 Then
            If Trim(txtSeparadorCampo.Text) = Trim(txtinDelimitadorData.Text) Then
                supSMsgBox("Separador de campo deve ser diferente do delimitador de data.", vbExclamation)
                TrocaTab(picPrincipal, 0)
                supVoltaCampo(txtSeparadorCampo)
                Exit Sub
            End If
        End If

        '@01 - Arquivo erros
        glbArqErrosAberto = 0
        ' Until the header is written, failures are read from Err.Number. Closing first drops any
        ' error file left open by an earlier run, and the error from that close is cleared.
        On Error Resume Next
        VB6FileMethods.FileClose6(glfNumeroArquivoErro)
        Err.Number = 0
        'Acerta nome do arquivo
        glfNomeArquivoErro = Mid(txtNMArquivoIntegracao.Text, 1, InStr(1, txtNMArquivoIntegracao.Text, ".", vbTextCompare)) & "Err"
        glfNumeroArquivoErro = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(glfNumeroArquivoErro, glfNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then
            supSMsgBox("Erro na Abertura do Arquivo de Erros : " & glfNomeArquivoErro, vbCritical)
            Err.Number = 0
            txtNMArquivoIntegracao.Enabled = True
            TrocaTab(picPrincipal, 0)
            Exit Sub
        Else
            'Escreve cabeçalho
            glbArqErrosAberto = -1
            ' The -1 above marks the error file as open. The header lines are followed by the
            ' column titles matching the per-record lines written in the loop.
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, " ")
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, Space(11) & "Erros na atualizacao da tabela: " & cboTabela.Text)
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, " ")
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, "Data/hora: " & Now)
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, " ")
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, "Arquivo de integracao: " & glfNomeArquivo)
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, " ")
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, " ")
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, "Numero do Registro  Descricao do Erro")
            VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, " ")
            ' From here on, any runtime error jumps to L0.
            On Error GoTo L0

            glfProcessoCancelado = 0

            ' Inicia o Mouse Ampulheta.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' All records of the run share this transaction, which is committed or rolled back
            ' after the loop.
            supBeginTrans()

            glbTotalRegistros = 0
            glbTotalErros = 0

            ' Column 2 of the field grid is hidden for fixed-width layouts and shown otherwise.
            tgrTabelaDB.ColumnVisible(2) = If(cboTipoFormatacao.ListIndex = 1, 0, 1)

            '@01 (←)
            ' Carrega o Arquivo de Integração.
            Dim lenDepois As Short
            Dim lenAntes As Short
            Dim tmpOrder As Object = Nothing

            If Trim(txtSeparadorCampo.Text) <> "" Then

                lenTotalScan = VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                ' Keys are ordered by exchanges at a falling gap. lenDepois starts at Int((n+1)/2)
                ' and drops by one each round. With 5 fields the gaps are 3, 2 and 1, comparing
                ' (1,4),(2,5), then (1,3),(2,4),(3,5), then each adjacent pair once.
                lenDepois = Int((lenTotalScan + 1) / 2)
                ReDim tmpOrigem(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1))
                ReDim tmpKeys(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1))

                For scan = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                    tmpOrigem(scan) = scan
                    tmpKeys(scan) = TabTabelaDBArquivo(scan).nrCampoIntegracao
                Next scan

                'ordena os conteudos do vetor
                Do While lenDepois > 0
                    ' lenAntes is the number of blocks of width lenDepois, and nrscan4 is the
                    ' first index of the current block.
                    lenAntes = Int((lenTotalScan + 1) / lenDepois)
                    nrscan4 = 1
                    For scan = 1 To lenAntes - 1
                        ' tmpOrder ends the current block and is capped at n - lenDepois so that
                        ' scan3 + lenDepois never passes the last index.
                        tmpOrder = nrscan4 + lenDepois - 1

                        If tmpOrder > (lenTotalScan - lenDepois) Then
                            tmpOrder = lenTotalScan - lenDepois
                        End If

                        For scan3 = nrscan4 To tmpOrder
                            ' Keys and origins are swapped together, so tmpOrigem(k) still names
                            ' the row whose source column is tmpKeys(k).
                            If tmpKeys(scan3) > tmpKeys(scan3 + lenDepois) Then
                                nrscan3 = tmpKeys(scan3)
                                tmpKeys(scan3) = tmpKeys(scan3 + lenDepois)
                                tmpKeys(scan3 + lenDepois) = nrscan3
                                nrscan3 = tmpOrigem(scan3)
                                tmpOrigem(scan3) = tmpOrigem(scan3 + lenDepois)
                                tmpOrigem(scan3 + lenDepois) = nrscan3
                            End If
                        Next scan3
                        nrscan4 = nrscan4 + lenDepois
                    Next scan

                    lenDepois = lenDepois - 1
                Loop

            End If

            'intruções para carregar o arquivo de integração.
            glfNomeArquivo = Me.txtNMArquivoIntegracao.Text
            ' The input is opened here to read its first line. For delimited files it is reopened
            ' further down so reading starts again from the top.
            glfNumeroArquivo = VB6FileMethods.FreeFile6(0)
            VB6FileMethods.FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number <> 0 Then
                supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, vbCritical)
                supVoltaCampo(txtNMArquivoIntegracao)
                Exit Sub
            End If

            glbArqIntegracaoAberto = 1

            ' For fixed-width files the header option is cleared and no column list is built, so
            ' the file stays open from this first open.
            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Value = False
            End If

            If cboTipoFormatacao.ListIndex = 1 Then 'Arquivo de largura fixa, nao carrega tabela de integração.

            Else

                'Captura a primeira linha do arquivo, caso o mesmo possua o nome dos campos na primeira linha.

                If chkNmCamposPrimeiraLinha.Value Then

                    ' The header line is cut at each trimmed separator. Each piece before a
                    ' separator becomes a row of TabArquivoIntegracao from index 1, holding its
                    ' name, type 0 and its column number, and the grid grows with it. For example,
                    ' a;b; gives rows a and b.
                    If Not VB6FileMethods.EOF6(glfNumeroArquivo) Then
                        glfRegistro = VB6FileMethods.FileLineInput6(glfNumeroArquivo)
                        Scan2 = 1
                        i = 1
                        ReDim TabArquivoIntegracao(0)
                        Do While InStr(Scan2, glfRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare)

                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)

                            '** Pega no Registro Integração Nome dos Campos a Utilizar.
                            Contador = InStr(Scan2, glfRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) - 1
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(glfRegistro, Scan2, Contador - Scan2 + 1)
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            ' Scan2 jumps to the first character after the separator, so a
                            ' separator of several characters is skipped whole.
                            Scan2 = Contador + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1

                            glbQtdCampos += 1

                        Loop

                    End If

                    ' The first row is selected and the grid redrawn only when at least one column
                    ' was found.
                    If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                    End If

                Else   'O Arquivo de Integração não tem nome dos Campos.

                    ' Without a header, the first line is split the same way only to count its
                    ' columns, which are named Parte1, Parte2 and so on.
                    If Not VB6FileMethods.EOF6(glfNumeroArquivo) Then

                        glfRegistro = VB6FileMethods.FileLineInput6(glfNumeroArquivo)

                        Scan2 = 1
                        i = 1
                        ReDim TabArquivoIntegracao(0)
                        Do While InStr(Scan2, glfRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare)
                            ReDim Preserve TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) + 1)
                            Contador = InStr(Scan2, glfRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) - 1
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & i
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                            TabArquivoIntegracao(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = i
                            tgrArquivoIntegracao.Rows = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            tgrArquivoIntegracao.RowIndex = VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                            Scan2 = Contador + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            i = i + 1
                            glbQtdCampos += 1
                        Loop
                    End If

                    If VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        tgrArquivoIntegracao.Refresh(0)
                    End If

                End If

                ' Closing and reopening rewinds the file, so the line read above is read again in
                ' the main loop.
                VB6FileMethods.FileClose6(glfNumeroArquivo)
                Err.Number = 0

                'intruções para recarregar o arquivo de integração.
                glfNomeArquivo = Me.txtNMArquivoIntegracao.Text
                glfNumeroArquivo = VB6FileMethods.FreeFile6(0)
                VB6FileMethods.FileOpen6(glfNumeroArquivo, glfNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                If Err.Number <> 0 Then
                    supSMsgBox("Erro na Abertura do Arquivo: " & glfNomeArquivo, vbCritical)
                    VB6FileMethods.FileClose6(glfNumeroArquivo)
                    Err.Number = 0
                    supLimpaForm(Form)
                    Exit Sub
                End If

                glbArqIntegracaoAberto = -1

            End If

            InstanciaProgressoCria("Aguarde...", False, False, "Aguarde a importação...", "", "", "", 0)

            NomeTabela = ""

            '@OS1128(←)
            'pula a primeira linha quando arquivo tem csv e com os nomes dos campos
            If chkNmCamposPrimeiraLinha.Value = 1 Then

                ' When the file has a header line, that line is read and discarded before the
                ' record loop.
                glfRegistro = VB6FileMethods.FileLineInput6(glfNumeroArquivo)

            End If

            ' Each line is one record. It is counted, split into dsConteudoCampo values, then
            ' stored with AlimentaTabela if ConsisteTabela returns OK, or logged with its record
            ' number otherwise.
            Do While VB6FileMethods.EOF6(glfNumeroArquivo) = False

                glbTotalRegistros += 1

                'Pega registro
                glfRegistro = VB6FileMethods.FileLineInput6(glfNumeroArquivo)

                '@ARQ (←)
                '=== distribui o conteudo  do registro no conteudo do campo
                If Trim(txtSeparadorCampo.Text) <> "" Then

                    glftmp = NomeTabela

                    ' Fields are filled in key order while the line is walked only forward.
                    ' inPosicaoFim is the current position in the line, and inPosicaoFimChar is
                    ' the number of the last column reached.
                    inPosicaoFimChar = 0

                    inPosicaoFim = 1
                    lenTotalScan = VB6ArrayMethods.UBound6(tmpKeys, 1)
                    For scan = 1 To lenTotalScan

                        ' A key of 0, or one beyond the columns counted from the first line, gives
                        ' an empty value.
                        If tmpKeys(scan) = 0 Or tmpKeys(scan) > VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1) Then


                            glftmp = ""

                        ElseIf tmpKeys(scan) = inPosicaoFimChar Then

                            ' When two fields share a column the scan has already passed it, so
                            ' the value is copied from the previous field in key order.
                            glftmp = TabTabelaDBArquivo(tmpOrigem(scan - 1)).dsConteudoCampo

                        Else

                            glftmp = ""
                            ' The loop counts columns separator by separator until it reaches the
                            ' wanted one. For key 3 on x;y;z;w it passes columns 1 and 2 and takes
                            ' z at the third separator. A column with no separator after it is
                            ' never matched and stays empty.
                            Do While InStr(inPosicaoFim, glfRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare)
                                inPosicaoCampoChar = InStr(inPosicaoFim, glfRegistro, Trim(txtSeparadorCampo.Text), vbBinaryCompare) - 1
                                inPosicaoFimChar = inPosicaoFimChar + 1  '** Posição do caminho com o numero da posição do texto.
                                If inPosicaoFimChar = tmpKeys(scan) Then
                                    '** Somar a posição do delimitador do texto.
                                    glftmp = Mid(glfRegistro, inPosicaoFim, inPosicaoCampoChar - inPosicaoFim + 1)
                                    inPosicaoFim = inPosicaoCampoChar + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                                    Exit Do
                                End If
                                inPosicaoFim = inPosicaoCampoChar + VB6Methods.Len6(Trim(txtSeparadorCampo.Text)) + 1
                            Loop

                        End If

                        ' The value is written to the field's own row through tmpOrigem, not to
                        ' its position in key order.
                        TabTabelaDBArquivo(tmpOrigem(scan)).dsConteudoCampo = glftmp

                    Next scan

                Else

                    ' In fixed-width mode, start 0 gives an empty value. Otherwise a short line is
                    ' padded with "0" up to start+width-1 so Mid returns the full width. For
                    ' example, start 10 and width 5 on a 12-character line appends 2 zeros, and
                    ' the padding stays for later fields.
                    For scan = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)

                        If CShort(TabTabelaDBArquivo(scan).inPosicaoInicial) = 0 Then
                            TabTabelaDBArquivo(scan).dsConteudoCampo = ""
                        Else

                            If VB6Methods.Len6(glfRegistro) < (CShort(TabTabelaDBArquivo(scan).inPosicaoInicial) + CShort(TabTabelaDBArquivo(scan).inQtdadeBytes) - 1) Then
                                glfRegistro &= VB6Methods.String6(CShort(TabTabelaDBArquivo(scan).inPosicaoInicial) + CShort(TabTabelaDBArquivo(scan).inQtdadeBytes) - 1 - VB6Methods.Len6(glfRegistro), "0")
                            End If

                            TabTabelaDBArquivo(scan).dsConteudoCampo = Mid(glfRegistro, CShort(TabTabelaDBArquivo(scan).inPosicaoInicial), CShort(TabTabelaDBArquivo(scan).inQtdadeBytes))
                        End If
                    Next scan
                End If

                titArquivo = "Aguarde a importação..."

                ' ConsisteTabela returns "OK" or the text of the error for this record.
                Auxiliar = ConsisteTabela()

                If Auxiliar = "OK" Then
                    AlimentaTabela()

                Else
                    ' The record number gets thousands separators and is right-aligned in 14
                    ' characters by the @ mask, followed by six spaces and the message.
                    VB6FileMethods.FilePrintLine6(glfNumeroArquivoErro, VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0) & Space(6) & Auxiliar)
                    glbTotalErros += 1

                End If

                ' Pending UI messages are processed before the progress text is updated, and
                ' glfProcessoCancelado is checked once per record.
                VB6Methods.DoEvents6()
                InstanciaProgressoCria(
                    titArquivo,
                    False,
                    False,
                    "Registros Lidos => " & glbTotalRegistros & " Gravados=> " & (glbTotalRegistros - glbTotalErros),
                    "",
                    "",
                    "",
                    0
                )

                If glfProcessoCancelado <> 0 Then
                    Exit Do
                End If

            Loop

            InstanciaProgressoDestroi()

            ' A cancel rolls back every record of the run, including those already passed to
            ' AlimentaTabela. Otherwise everything is committed.
            If glfProcessoCancelado <> 0 Then
                supRollback()
            Else
                supCommitTrans()
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            'Fecha o Arquivo
            VB6FileMethods.FileClose6(glfNumeroArquivo)
            glbArqIntegracaoAberto = 0

            '@01 (←)

            VB6FileMethods.FileClose6(glfNumeroArquivoErro)
            glbArqErrosAberto = 0
            Dim Mensagem As String = ""

            If glfProcessoCancelado <> 0 Then
                Mensagem = "A importação para " & cboTabela.Text & " está cancelada! Os registro(s) processado(s) foram ignorado(s)."

            Else

                Mensagem = "A importação para " & cboTabela.Text & " está completa. " & Chr(13) & glbTotalRegistros & " registro(s) processado(s)."

            End If

            ' With no errors, the error file holding only its header is deleted, and any failure
            ' to delete it is ignored.
            If glbTotalErros = 0 Then

                Mensagem = Mensagem & Chr(13) & " Nenhum erro detectado."
                On Error Resume Next
                Kill(glfNomeArquivoErro)

            Else

                Mensagem = Mensagem &
                    Chr(13) & "Ocorreram " & glbTotalErros & " erro(s)." &
                    Chr(13) & "Os erros estão descritos no arquivo " & glfNomeArquivoErro

            End If

            supSMsgBox(Mensagem, 64)
            supLimpaForm(Form)

            ' The error file is shown only when at least one record failed.
            If glbTotalErros > 0 Then
                supVisualizacaoRelatorio(True, glfNomeArquivoErro)
            End If

            Dim gbltabela As String
            ' The log label follows the table combo's index, and only indexes 0 to 2 have a name.
            Select Case Me.cboTabela.ListIndex
                Case 0 : gbltabela = "Concurso"
                Case 1 : gbltabela = "Cargo do Concurso"
                Case 2 : gbltabela = "Classificação"
            End Select

            ' Both outcomes of the log call end the routine here, so a normal run never falls into
            ' L0.
            If supLogAtualizacao(sbbButtonBar.Menu, "INC Concurso Importação Tabela:" & gbltabela) Then
                ' sai senão aconteceu qq erro e todos já foram tratados
                Exit Sub
            End If
            '(→)
            Exit Sub

' Here supVerificaErro decides what follows the error. Resume retries the failing line, Ignore
' falls through to clearing the form and restoring the pointer, and any other result leaves at
' once.
L0:
            InstanciaProgressoDestroi()

            Select Case supVerificaErro(Err)

                Case ResultError.Resume

                    Resume

                Case ResultError.Ignore

                    ' Ignora o erro e continua rodando.

                Case Else

                    ' Aborta a rotina controladora sem tratar o erro.

                    Exit Sub

            End Select

            ' Finaliza a rotina.

            supLimpaForm(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End If


    End Sub

#End Region

#Region " Procedimentos de Eventos do Form "

    ''' <summary>
    ''' The button acts only when it is the active control, and then it switches to tab 1, where the
    ''' field grid is.
    ''' </summary>
    Public Sub cmdCamposTabela_Click()

        Try

            If Form.ActiveControl6 IsNot cmdCamposTabela Then

                Exit Sub

            End If

            TrocaTab(picPrincipal, 1)

        Catch excecao As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Entering the button runs the click logic, which applies the same active-control check.
    ''' </summary>
    Public Sub cmdCamposTabela_Enter()

        Try

            cmdCamposTabela_Click()

        Catch excecao As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' The generic lookup reads its title, table, headings, fields, return field and SQL from the
    ''' shared glb* values set here. The SQL limits rows to cdTabela 50, 51 or 52.
    ''' </summary>
    Public Sub mskcdFormatacao_ButtonClick()

        Try

            glbTituloConsulta = "Formatação de Arquivo Importação"
            glbNomeTabela = "ImportacaoOrigem"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[CdFormatacao] [DsFormatacao]"
            glbRetorno = "CdFormatacao"
            glbSQL = "SELECT * " & vbCrLf &
                     "                        FROM ImportacaoOrigem " & vbCrLf &
                     "                       WHERE cdTabela IN (50,51,52)"
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            ' A chosen code is put in the mask and a TAB keystroke is sent to move on. Without a
            ' choice, focus simply goes back to the mask.
            If CStr(glbItemSelect) <> "" Then
                mskcdFormatacao.Text = CStr(glbItemSelect)
                supVoltaCampo(mskcdFormatacao)
                modRotinas.SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFormatacao)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

#End Region


End Class
