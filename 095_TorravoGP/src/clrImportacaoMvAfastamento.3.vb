' Imports a text file into the database inside one transaction. Executa checks the field layout
' held in TabTabelaDBArquivo and opens an error log beside the input file. It then splits every
' input line into the layout rows' dsConteudoCampo, either by numbered separator fields or by
' start position and width, and passes each record to AlimentaTabela. It commits or rolls back
' depending on locProcessoCancelado. mskcdFormatacao_ButtonClick fills the shared glb lookup
' variables before calling supConsultaTabela and copies the chosen code back. Module state such as
' file numbers and the glbTotalRegistros and glbTotalErros counters links these steps.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Public Class clrImportacaoMvAfastamento
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Executa reads txtinDelimitadorData only to compare it with the field separator. It moves the
    ''' tgrTabelaDB cursor to a faulty layout row and resizes tgrArquivoIntegracao as the fields of
    ''' the first line are counted. mskcdFormatacao receives the code chosen in the lookup below.
    ''' </summary>
    Public WithEvents txtinDelimitadorData As SUControls.ISUMask
    Public WithEvents tgrTabelaDB As SUControls.ISUGrid
    Public WithEvents tgrArquivoIntegracao As SUControls.ISUGrid
    Public WithEvents mskcdFormatacao As SUControls.ISUMask

    ''' <summary>
    ''' Runs the whole import in order: validation, error-log creation, field ordering, reading the
    ''' header or sample line, one pass over every line, then commit or rollback and a summary
    ''' message. It exits on the first validation failure.
    ''' </summary>
    Private Sub Executa()

        Dim j As Short
        Dim n As Short
        Dim x As Short
        Dim y As Short
        Dim z As Short
        Dim k As Short
        Dim l As Short
        Dim locQtdeRegistro5 As Short
        Dim locMeio As Short
        Dim locIntercala As Short
        Dim locFimMatriz1 As Short
        Dim locFimMatriz2
        Dim locAux As Short
        Dim locMatrizPosicao() As Short
        Dim locMatrizConteudo() As Short


        locMotivoAfast = ""

        ' Normalises each layout row so an empty width becomes "0" and a zero width forces the
        ' start to "0". In fixed-width mode (ListIndex 1) a row with a width but start "0" is then
        ' rejected, and the grid cursor goes to that row's column 3. These arrays are 1-based and
        ' index 0 is not used.
        For j = 1 To UBound6(TabTabelaDBArquivo, 1)
            TabTabelaDBArquivo(j).inQtdadeBytes = If(TabTabelaDBArquivo(j).inQtdadeBytes = "", "0", TabTabelaDBArquivo(j).inQtdadeBytes)
            TabTabelaDBArquivo(j).inPosicaoInicial = If((TabTabelaDBArquivo(j).inPosicaoInicial = "") Or TabTabelaDBArquivo(j).inQtdadeBytes = "0", "0", TabTabelaDBArquivo(j).inPosicaoInicial)
            If cboTipoFormatacao.ListIndex = 1 Then
                If (TabTabelaDBArquivo(j).inPosicaoInicial = "0" And TabTabelaDBArquivo(j).inQtdadeBytes <> "0") _
                Or (TabTabelaDBArquivo(j).inPosicaoInicial <> "0" And TabTabelaDBArquivo(j).inQtdadeBytes = "0") Then
                    Call SULibrary.modSULIB.supSMsgBox("Posição inicial e/ou largura inválida!", MsgBoxStyle.Exclamation)
                    Call modRotinasForms.TrocaTab(picPrincipal, 1)
                    tgrTabelaDB.RowIndex = j
                    tgrTabelaDB.ColumnIndex = 3
                    Exit Sub
                End If
            End If
        Next

        ' In delimited mode (ListIndex 0) both values are trimmed before comparing, so " ; " and
        ' ";" count as equal.
        If cboTipoFormatacao.ListIndex = 0 Then
            If Trim(txtSeparadorCampo.Text) = Trim(txtinDelimitadorData.Text) Then
                Call supSMsgBox("Separador de campo deve ser diferente do delimitador de data!", MsgBoxStyle.Exclamation)
                Call TrocaTab(picPrincipal, 0)
                Call supVoltaCampo(txtSeparadorCampo)
                Exit Sub
            End If
        End If

        glbSQL = "Select CdAfastamento from MotivoAfastamento"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
            Exit Sub
        End If

        ' Builds a comma-led list of four-digit zero-padded codes; for example, codes 1 and 12
        ' give ",0001,0012".
        Do While Not snpWork.EOF
            locMotivoAfast = locMotivoAfast & "," & Format6(snpWork("cdAfastamento").Value, "0000", 0, 0)
            snpWork.MoveNext()
        Loop


        ' InStr returns the 1-based position of "0001" in that list, so locAchouMotivoAfast is
        ' nonzero when code 1 exists and 0 otherwise.
        locAchouMotivoAfast = InStr(1, locMotivoAfast, Format6(1, "0000", 0, 0))

        glbArqErrosAberto = 0
        ' Errors are ignored here so that closing a file number that is not open, or a failed
        ' open, shows up in Err.Number instead of jumping away.
        On Error Resume Next

        FileClose6(locNumeroArquivoErro)
        Err.Number = 0

        ' The log name is the input name up to and including its first dot, plus "Err", so
        ' "C:\mov.txt" becomes "C:\mov.Err". With no dot, InStr gives 0, Mid returns "" and the
        ' name is just "Err".
        locNomeArquivoErro = Mid(txtNMArquivoIntegracao.Text, 1, InStr(1, txtNMArquivoIntegracao.Text, ".", CompareMethod.Text)) & "Err"

        locNumeroArquivoErro = FreeFile6(0)
        FileOpen6(locNumeroArquivoErro, locNomeArquivoErro, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            supSMsgBox("Erro na Abertura do Arquivo de Erros : " & locNomeArquivoErro, MsgBoxStyle.Critical)
            Err.Number = 0
            txtNMArquivoIntegracao.Enabled = True
            Call TrocaTab(picPrincipal, 0)
            Exit Sub
        End If
        ' The value -1 marks the log as open. The header below ends with the column titles that
        ' each error line follows.
        glbArqErrosAberto = -1
        FilePrintLine6(locNumeroArquivoErro, " ")
        FilePrintLine6(locNumeroArquivoErro, "           Erros na atualizacao da tabela: " & cboTabela.Text)
        FilePrintLine6(locNumeroArquivoErro, " ")
        Call FilePrintLine6(locNumeroArquivoErro, "Data/hora: " & Now)
        FilePrintLine6(locNumeroArquivoErro, " ")
        FilePrintLine6(locNumeroArquivoErro, "Arquivo de integracao: " & locNomeArquivo)
        FilePrintLine6(locNumeroArquivoErro, " ")
        FilePrintLine6(locNumeroArquivoErro, " ")
        FilePrintLine6(locNumeroArquivoErro, "Numero do Registro  Campo-----------------         Cod. Erro   Descricao do Erro")
        FilePrintLine6(locNumeroArquivoErro, " ")


        ' From here on, runtime errors go to Trata_Erro.
        On Error GoTo Trata_Erro

        locProcessoCancelado = 0

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        glbDynasetAberto = 0

        glbDynasetAberto = -1

        ' Every record written by AlimentaTabela shares this transaction, which is committed or
        ' rolled back after the read loop.
        Call supBeginTrans()

        glbTotalRegistros = 0
        glbTotalErros = 0

        ' Column 2 of the layout grid is shown only in delimited mode.
        tgrTabelaDB.ColumnVisible(2) = If(cboTipoFormatacao.ListIndex = 1, False, True)

        locFimMatriz2 = Nothing

        ' In delimited mode, builds parallel arrays of layout row index and input field number and
        ' reorders them by field number. This lets the per-line scan read each line's fields from
        ' left to right.
        If Trim(txtSeparadorCampo.Text) <> "" Then
            locQtdeRegistro5 = UBound6(TabTabelaDBArquivo, 1)
            ' The starting gap is half the row count rounded up; for example, 5 rows give Int(6/2)
            ' = 3.
            locMeio = Int((locQtdeRegistro5 + 1) / 2)   'Divide a matriz em duas partes e passa o elemento do meio para 1a. posição.

            ReDim locMatrizPosicao(UBound6(TabTabelaDBArquivo, 1))      'Define Matriz Posição
            ReDim locMatrizConteudo(UBound6(TabTabelaDBArquivo, 1))     'Define Matriz Conteúdo
            For n = 1 To UBound6(TabTabelaDBArquivo, 1)                    'Carrega Matriz Posição e Conteúdo
                locMatrizPosicao(n) = n                                'Carrega Matriz Posição
                locMatrizConteudo(n) = CShort(TabTabelaDBArquivo(n).nrCampoIntegracao)       'Carrega Matriz Conteúdo
            Next n
            ' Each pass compares element j with j + gap and swaps both arrays together, then the
            ' gap shrinks by 1. locIntercala counts the gap-sized blocks, and locFimMatriz2 is
            ' capped at count - gap so j + gap stays in range. Tracing 5 rows: gap 3 compares 1-4
            ' and 2-5; gap 2 compares 1-3, 2-4 and 3-5; gap 1 compares 1-2, 2-3, 3-4 and 4-5.
            Do
                locIntercala = CShort((locQtdeRegistro5 + 1) / locMeio)
                locFimMatriz1 = 1
                For n = 1 To (locIntercala - 1)
                    locFimMatriz2 = (locFimMatriz1 + locMeio) - 1
                    If locFimMatriz2 > (locQtdeRegistro5 - locMeio) Then
                        locFimMatriz2 = (locQtdeRegistro5 - locMeio)
                    End If
                    For j = locFimMatriz1 To locFimMatriz2
                        If locMatrizConteudo(j) > locMatrizConteudo(j + locMeio) Then
                            locAux = locMatrizConteudo(j)
                            locMatrizConteudo(j) = locMatrizConteudo(j + locMeio)
                            locMatrizConteudo(j + locMeio) = locAux

                            locAux = locMatrizPosicao(j)
                            locMatrizPosicao(j) = locMatrizPosicao(j + locMeio)
                            locMatrizPosicao(j + locMeio) = locAux
                        End If
                    Next j
                    locFimMatriz1 += locMeio
                Next n
                locMeio -= 1
            Loop While locMeio > 0
        End If

        locNomeArquivo = txtNMArquivoIntegracao.Text
        locNumeroArquivo = FreeFile6(0)

        FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number <> 0 Then
            supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, MsgBoxStyle.Critical)
            supVoltaCampo(txtNMArquivoIntegracao)
            Exit Sub
        End If

        glbArqIntegracaoAberto = -1

        ' Fixed-width files have no header line, so the flag is cleared and no first line is
        ' consumed.
        If cboTipoFormatacao.ListIndex = 1 Then
            chkNmCamposPrimeiraLinha.Value = 0
        End If

        If cboTipoFormatacao.ListIndex = 1 Then
        Else
            If chkNmCamposPrimeiraLinha.Value <> 0 Then
                If Not EOF6(locNumeroArquivo) Then
                    locRegistro = FileLineInput6(locNumeroArquivo)
                    x = 1
                    i = 1
                    ReDim TabArquivoIntegracao(0)
                    Do While InStr(x, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                        y = InStr(x, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = Mid(locRegistro, x, (y - x) + 1)
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                        ' Steps past the whole trimmed separator, so separators longer than one
                        ' character work.
                        x = y + Len6(Trim(txtSeparadorCampo.Text)) + 1
                        i += 1
                        glbQtdCampos = glbQtdCampos + 1
                    Loop
                End If

                If UBound6(TabArquivoIntegracao, 1) > 0 Then
                    tgrArquivoIntegracao.RowIndex = 1
                    Call tgrArquivoIntegracao.Refresh(0)
                End If
            Else
                ' Without a header, the first line is read only to count its fields, named
                ' "Parte1", "Parte2" and so on. The file is then closed and reopened so that this
                ' line is imported as data too.
                If Not EOF6(locNumeroArquivo) Then
                    locRegistro = FileLineInput6(locNumeroArquivo)
                    x = 1
                    i = 1
                    ReDim TabArquivoIntegracao(0)
                    Do While InStr(x, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                        ReDim Preserve TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1) + 1)
                        y = InStr(x, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nmcampo2 = "Parte" & CStr(i)
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).tpcampo2 = 0
                        TabArquivoIntegracao(UBound6(TabArquivoIntegracao, 1)).nrcampoIntegracao2 = CStr(i)
                        tgrArquivoIntegracao.Rows = UBound6(TabArquivoIntegracao, 1)
                        tgrArquivoIntegracao.RowIndex = UBound6(TabArquivoIntegracao, 1)
                        x = y + Len6(Trim(txtSeparadorCampo.Text)) + 1
                        i += 1
                        glbQtdCampos = glbQtdCampos + 1
                    Loop

                    If UBound6(TabArquivoIntegracao, 1) > 0 Then
                        tgrArquivoIntegracao.RowIndex = 1
                        Call tgrArquivoIntegracao.Refresh(0)
                    End If
                End If


                FileClose6(locNumeroArquivo)
                Err.Number = 0

                locNomeArquivo = txtNMArquivoIntegracao.Text
                locNumeroArquivo = FreeFile6(0)
                FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

                If Err.Number <> 0 Then
                    supSMsgBox("Erro na Abertura do Arquivo: " & locNomeArquivo, MsgBoxStyle.Critical)
                    FileClose6(locNumeroArquivo)
                    Err.Number = 0
                    supLimpaForm(MyBase.Form)
                    Exit Sub
                End If
                glbArqIntegracaoAberto = -1

            End If
        End If

        Call InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento Afastamentos", "", "", "", False)

        Dim locConteudo4 As String = ""

        ' One iteration per line. Fields are copied into each layout row's dsConteudoCampo,
        ' AlimentaTabela handles the record, and the progress text shows lines read and read minus
        ' errors as written.
        Do While Not EOF6(locNumeroArquivo)
            glbTotalRegistros = glbTotalRegistros + 1
            locRegistro = FileLineInput6(locNumeroArquivo)

            If Trim(txtSeparadorCampo.Text) <> "" Then
                ' z counts the fields already passed and k is where the next field begins. Both
                ' reset for each line, and because the scan only moves forward it depends on the
                ' field-number order built above.
                z = 0
                k = 1
                For n = 1 To UBound6(locMatrizConteudo, 1)
                    ' Field 0, or a number beyond the field count found in the first line, gives
                    ' an empty value.
                    If locMatrizConteudo(n) = 0 Or locMatrizConteudo(n) > UBound6(TabArquivoIntegracao, 1) Then
                        locConteudo4 = ""
                    Else
                        ' When two layout rows use the same field number, the second copies the
                        ' value already stored for the previous sorted row instead of scanning
                        ' again.
                        If locMatrizConteudo(n) = z Then
                            locConteudo4 = TabTabelaDBArquivo(locMatrizPosicao((n - 1))).dsConteudoCampo
                        Else
                            locConteudo4 = ""
                            ' With separator ";" and line "A;B;C;", field 2 is found like this:
                            ' the first separator makes z = 1, the second makes z = 2 and
                            ' Mid(line, 3, 1) = "B". This leaves k at 5 for the next field.
                            Do While InStr(k, locRegistro, Trim(txtSeparadorCampo.Text)) <> 0
                                l = InStr(k, locRegistro, Trim(txtSeparadorCampo.Text)) - 1
                                z = z + 1
                                If z = locMatrizConteudo(n) Then
                                    locConteudo4 = Mid(locRegistro, k, (l - k) + 1)
                                    k = l + Len6(Trim(txtSeparadorCampo.Text)) + 1
                                    Exit Do
                                End If
                                k = l + Len6(Trim(txtSeparadorCampo.Text)) + 1
                            Loop
                        End If
                    End If
                    TabTabelaDBArquivo(locMatrizPosicao(n)).dsConteudoCampo = locConteudo4
                Next n
            Else
                For n = 1 To UBound6(TabTabelaDBArquivo, 1)
                    ' In fixed-width mode, a start of "0" means the row takes no data from the
                    ' file.
                    If CShort(TabTabelaDBArquivo(n).inPosicaoInicial) = 0 Then
                        TabTabelaDBArquivo(n).dsConteudoCampo = ""
                    Else

                        ' A line shorter than start + width - 1 is padded with "0" characters. For
                        ' example, start 5 and width 4 need 8 characters, so a 6-character line
                        ' gets "00". The padded line is kept for the later rows of the same
                        ' record.
                        If Len6(locRegistro) < CShort(TabTabelaDBArquivo(n).inPosicaoInicial) + CShort(TabTabelaDBArquivo(n).inQtdadeBytes) - 1 Then
                            locRegistro = locRegistro & String6(CShort(TabTabelaDBArquivo(n).inPosicaoInicial) + CShort(TabTabelaDBArquivo(n).inQtdadeBytes) - 1 - Len6(locRegistro), "0")
                        End If

                        TabTabelaDBArquivo(n).dsConteudoCampo = Mid(locRegistro, CShort(TabTabelaDBArquivo(n).inPosicaoInicial), CShort(TabTabelaDBArquivo(n).inQtdadeBytes))
                    End If
                Next n
            End If

            Call AlimentaTabela()
            Call InstanciaProgressoCria("Aguarde...", 0, False, "Importando Movimento Afastamentos" & " Registros Lidos => " & glbTotalRegistros & " Gravados=> " & (glbTotalRegistros - glbTotalErros), "", "", "", False)

            ' Verifica se o processo foi cancelado
            If locProcessoCancelado Then
                Exit Do
            End If
        Loop

        Call InstanciaProgressoDestroi()

        ' A cancelled run discards every record of this import; otherwise all of them are
        ' committed together.
        If locProcessoCancelado Then
            Call supRollback()
        Else
            Call supCommitTrans()
        End If

        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        FileClose6(locNumeroArquivo)
        glbArqIntegracaoAberto = 0
        FileClose6(locNumeroArquivoErro)
        glbArqErrosAberto = 0

        glbDynasetAberto = 0

        Dim locRelatorio As String = ""

        If locProcessoCancelado Then
            locRelatorio = "A importação para " & cboTabela.Text & " está cancelada! Os registro(s) processado(s) foram ignorado(s)."
        Else
            locRelatorio = "A importação para " & cboTabela.Text & " está completa. " & Chr(13) & glbTotalRegistros & " registro(s) processado(s)."
        End If

        ' With no errors, the empty log is deleted and any failure to delete is ignored. Otherwise
        ' its path is reported and the log is opened for viewing.
        If glbTotalErros = 0 Then
            locRelatorio = locRelatorio & Chr(13) & " Nenhum erro detectado."
            On Error Resume Next
            Call Kill(locNomeArquivoErro)
        Else
            locRelatorio = locRelatorio & Chr(13) & "Ocorreram " & glbTotalErros & " erro(s)." & Chr(13) & "Os erros estão descritos no arquivo " & locNomeArquivoErro
        End If

        supSMsgBox(locRelatorio, MsgBoxStyle.Information)

        If glbTotalErros > 0 Then
            Call supVisualizacaoRelatorio(True, locNomeArquivoErro)
        End If

        ' Runs after every finished pass, whether cancelled or not.
        Call DeletaFiltroResultado(0, 0, "MovimentoAfastamentos", 0)

        Exit Sub

Trata_Erro:

        Call InstanciaProgressoDestroi()
        ' supVerificaErro decides the outcome. A result of 1 retries the failing statement through
        ' Resume, 2 falls through to clear the form and restore the pointer, and any other value
        ' leaves at once.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select

        Call supLimpaForm(MyBase.Form)
        Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Opens the shared lookup for import formats. The glb variables set first (title, table,
    ''' column captions, field list, return column, and a query limited to cdTabela = 1) are what
    ''' supConsultaTabela works from, and the chosen code comes back in glbItemSelect.
    ''' </summary>
    Public Sub mskcdFormatacao_ButtonClick()
        Try

            glbTituloConsulta = "Formatação de Arquivo Importação"

            glbNomeTabela = "ImportacaoOrigemAfast"

            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[CdFormatacao] [DsFormatacao]"
            glbRetorno = "CdFormatacao"

            glbSQL = "Select * from ImportacaoOrigemAfast where cdTabela = 1"

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)

            ' A selection is written into the mask and a TAB key moves focus on; an empty result
            ' only returns focus to the field.
            If glbItemSelect <> "" Then
                mskcdFormatacao.Text = glbItemSelect
                Call supVoltaCampo(mskcdFormatacao)
                Call modRotinas.SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(mskcdFormatacao)
            End If

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            ' Exceptions are reported through supTrataErro using the VB Err object.
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
