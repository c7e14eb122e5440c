' Prints, clears and copies file-format layouts and looks up format codes for this form. Printing
' reads the FormatacaoArquivo rows for the code in mskCdFormatacao and glbTipoFormatacao, and
' builds each report line in the shared 132-column buffer locLinha. It then adds a summary taken
' from the Formatacao row. Clearing unloads the labels recorded in TabPosicaoCampo before it
' empties that array, so the loop over the table must run first. Copying and the lookup both write
' their result into mskCdFormatacao, and the shared recordset snpFormatacao is closed after each
' use.
Imports VBLibrary
Imports SULibrary

Partial Public Class frmFormatacaoArquivo
    Inherits frmBase

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Dim cAux As DAORecordset

        Try
            ' The code box is re-enabled so that focus can go back to it once the report is done.
            mskCdFormatacao.Enabled = True
            lblBanco(0).Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The buffer starts as 132 spaces, and supMontaLinha writes each value into it at a
            ' given start column and width.
            locLinha = String6(132, " ")

            '----------------------------------------------------------------------
            'Carrega Formatação em Forma de Tabela em Impressão.
            '----------------------------------------------------------------------

            glbSQL = "SELECT * FROM FormatacaoArquivo"
            ' Val turns the typed code into a number, so an empty box gives 0 rather than broken
            ' SQL.
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao
            ' Rows are grouped by record type and then by sequence and column, so the loop's
            ' record-type break check sees each type as one contiguous block.
            glbSQL = glbSQL & " ORDER BY cdFormatacao, cdTipoRegistro, nrSequenciaTipoRegistro, "
            glbSQL = glbSQL & " nrColuna"
            ' A return of 0 means no recordset was opened, and printing stops.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, cAux) = 0 Then
                Exit Sub
            End If

            ' With no rows it warns, closes the recordset and restores the mouse pointer before
            ' leaving.
            If cAux.EOF Then
                supSMsgBox("Não existem registros a serem impressos!", vbExclamation)
                cAux.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The report body runs only when supInicializaRelatorio returns true; the title
            ' carries the company name and the reference month.
            If supInicializaRelatorio(115, "<@ " & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                Dim locTpRegistro As Integer

                ' The first row's record type is the starting value, so the first row does not
                ' trigger a line-type break.
                locTpRegistro = cAux("cdTipoRegistro").Value

                Do While Not cAux.EOF

                    If glbRelatorioCancelado Then Exit Do

                    ' When glbSaltouPagina is set, a heading is printed with the format code, its
                    ' name cut to 35 characters and the current line name. locTpRegistro is then
                    ' resynced so the break check below does not print the line heading twice.
                    If glbSaltouPagina Then
                        supMontaLinha(locLinha, "Formato:", 8, "E", 2)
                        supMontaLinha(locLinha, cAux("cdFormatacao").Value, 3, "D", 9)
                        supMontaLinha(locLinha, "-", 1, "E", 13)
                        supMontaLinha(locLinha, Mid$(funPegaNomeFormato(cAux("cdFormatacao").Value), 1, 35), 35, "E", 15)
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Linha: ", 7, "E", 2)
                        supMontaLinha(locLinha, Mid$(funPegaNomeLinha(cAux("cdTipoRegistro").Value), 1, 20), 20, "E", 10)
                        supImprimeLinha(locLinha, "<N>")

                        locTpRegistro = cAux("cdTipoRegistro").Value
                    End If

                    ' A record-type change within a page prints a blank line and then a new
                    ' "Linha:" heading.
                    If locTpRegistro <> CInt(cAux("cdTipoRegistro").Value) Then
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Linha: ", 7, "E", 2)
                        supMontaLinha(locLinha, Mid$(funPegaNomeLinha(cAux("cdTipoRegistro").Value), 1, 20), 20, "E", 10)
                        supImprimeLinha(locLinha, "")

                        locTpRegistro = cAux("cdTipoRegistro").Value
                    End If

                    ' Columns start at 41 for sequence, 49 for description, 78 for field code, 88
                    ' for size or repetitions, 101 for column and 108 for type.
                    supMontaLinha(locLinha, cAux("nrSequencia").Value, 4, "D", 41)

                    ' Field code 9999 marks a constant. Its text goes after "Const.:" and is cut
                    ' to 21 characters, so it ends at 57+21=78, the same place plain descriptions
                    ' end (49+29).
                    If CInt(cAux("cdCampo").Value) = 9999 Then
                        supMontaLinha(locLinha, "Const.: ", 8, "E", 49)
                        supMontaLinha(locLinha, Mid$(cAux("dsCampo").Value, 1, 21), 21, "E", 57)
                    Else
                        supMontaLinha(locLinha, Mid(cAux("dsCampo").Value, 1, 29), 29, "E", 49)
                    End If

                    ' Codes of 8000 and above, 9999 included, leave the field-code column blank.
                    If CInt(cAux("cdCampo").Value) < 8000 Then
                        supMontaLinha(locLinha, cAux("cdCampo").Value, 4, "D", 78)
                    End If

                    ' For codes 8005 and 8006 the size column shows nrRepeticoes instead of
                    ' nrTamanhoCampo.
                    If CInt(cAux("cdCampo").Value) = 8005 Or CInt(cAux("cdCampo").Value) = 8006 Then
                        supMontaLinha(locLinha, cAux("nrRepeticoes").Value, 4, "D", 88)
                    Else
                        supMontaLinha(locLinha, cAux("nrTamanhoCampo").Value, 4, "D", 88)
                    End If

                    supMontaLinha(locLinha, cAux("nrColuna").Value, 4, "D", 101)

                    ' Only N, A, H and D get a type label; any other letter leaves column 108
                    ' blank.
                    Select Case CStr(cAux("tpCampo").Value)

                        Case "N"
                            supMontaLinha(locLinha, "Numérico", 8, "E", 108)

                        Case "A"
                            supMontaLinha(locLinha, "Alfabético", 10, "E", 108)

                        Case "H"
                            supMontaLinha(locLinha, "Hora", 4, "E", 108)

                        Case "D"
                            supMontaLinha(locLinha, "Data", 4, "E", 108)

                    End Select

                    supImprimeLinha(locLinha, "")
                    ' The buffer is reset to blanks so the next row does not inherit text from
                    ' this one.
                    locLinha = String6(132, " ")

                    cAux.MoveNext()

                Loop

                ' The detail recordset is closed before the summary query runs.
                cAux.Close()

                '----------------------------------------------------------------------
                'Carrega dados Gerais da Formatação.
                '----------------------------------------------------------------------
                glbSQL = "SELECT * FROM Formatacao"
                glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
                ' This query filters on cdFormatacao alone, without the cdTipoFormatacao condition
                ' used above.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFormatacao) = 0 Then
                    Exit Sub
                End If

                If snpFormatacao.EOF Then
                    supSMsgBox("Formatação não Cadastrada!", vbExclamation)
                    snpFormatacao.Close()
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                Else
                    ' Each summary piece is placed at column 50 for labels or 85 for values,
                    ' between calls to ImprimeLinhaResumo.
                    ImprimeLinhaResumo()
                    supMontaLinha(locLinha, "Informações do Arquivo", 22, "E", 50)
                    ImprimeLinhaResumo()
                    ImprimeLinhaResumo()
                    supMontaLinha(locLinha, "Nome do Arquivo de Saida .....:", 33, "E", 50)
                    ' A null file name prints as a blank, and a null record size prints as 0.
                    supMontaLinha(locLinha, If(IsNull(snpFormatacao("dsArquivo").Value), " ", CStr(snpFormatacao("dsArquivo").Value)), 20, "E", 85)
                    ImprimeLinhaResumo()
                    supMontaLinha(locLinha, "Tamanho do Registro ............:", 33, "E", 50)
                    supMontaLinha(locLinha, If(IsNull(snpFormatacao("nrTamanhoRegistro").Value), "0", CStr(snpFormatacao("nrTamanhoRegistro").Value)), 4, "D", 85)
                    ImprimeLinhaResumo()

                End If
                snpFormatacao.Close()
                ' The report is finalized and the form cleared only on this path, where both
                ' queries returned data.
                supFinalizaRelatorio(Nothing)
                supLimpaForm(Me)

            End If

            ' This step is also reached when supInicializaRelatorio returns false.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskCdFormatacao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes every dynamic label tied to the loaded layout, then resets the arrays, inputs,
    ''' scrollbars, toolbar buttons and tab back to the empty state.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Dim locIdxRepet As Integer
        Dim locLinhaExcluida As Boolean

        Try
            Dim locIdxCampo As Integer

            ' Walks TabPosicaoCampo from index 1. Only entries with cdCampo > 0 own labels, and
            ' record types 1, 2 and 3 map to the header, detail and trailer label arrays.
            For locIdxCampo = 1 To VB6ArrayMethods.UBound6(TabPosicaoCampo, 1)
                If TabPosicaoCampo(locIdxCampo).cdCampo > 0 Then

                    'ENCONTRADO CAMPO
                    If TabPosicaoCampo(locIdxCampo).cdTipoRegistro = 1 Then
                        lbldsCampoHeader.Unload(locIdxCampo)
                        ' Once any header or detail label is unloaded, locLinhaExcluida stays true
                        ' for the rest of the loop.
                        locLinhaExcluida = True
                    End If
                    If TabPosicaoCampo(locIdxCampo).cdTipoRegistro = 2 Then
                        lbldsCampoDetalhe.Unload(locIdxCampo)
                        locLinhaExcluida = True
                    End If

                    If TabPosicaoCampo(locIdxCampo).cdTipoRegistro = 3 Then
                        ' A trailer label at index 1 is kept only when no header or detail label
                        ' was unloaded before it.
                        If locLinhaExcluida = False And locIdxCampo = 1 Then
                        Else
                            lbldsCampoTrailer.Unload(locIdxCampo)
                        End If
                    End If
                    ' A nonzero nrRepeticoes counts as true. Repetition labels are keyed by
                    ' joining the field index and the repetition number as text; for field 3 with
                    ' 4 repetitions the keys are "31", "32" and "33".
                    If TabPosicaoCampo(locIdxCampo).nrRepeticoes Then
                        If TabPosicaoCampo(locIdxCampo).cdTipoRegistro = 1 Then
                            For locIdxRepet = 1 To TabPosicaoCampo(locIdxCampo).nrRepeticoes - 1
                                lblRepeticoesHeader.Unload((locIdxCampo & locIdxRepet))
                            Next
                        Else
                            ' Any record type other than 1 or 2 is treated as trailer here.
                            If TabPosicaoCampo(locIdxCampo).cdTipoRegistro = 2 Then
                                For locIdxRepet = 1 To TabPosicaoCampo(locIdxCampo).nrRepeticoes - 1
                                    lblRepeticoesDetalhe.Unload((locIdxCampo & locIdxRepet))
                                Next
                            Else
                                For locIdxRepet = 1 To TabPosicaoCampo(locIdxCampo).nrRepeticoes - 1
                                    lblRepeticoesTrailer.Unload((locIdxCampo & locIdxRepet))
                                Next
                            End If
                        End If

                    End If
                End If
            Next

            ' Both tables shrink to element 0 only after their labels are unloaded, because the
            ' loop above reads TabPosicaoCampo.
            ReDim TabBoletim(0)
            ReDim TabPosicaoCampo(0)

            mskCdFormatacao.Text = ""
            txtdsFormatacao.Text = ""
            txtNrTamanhoRegistro.Text = ""
            txtNrRegistrosHeader.Text = ""
            txtNrRegistrosDetalhe.Text = ""
            txtNrRegistrosTrailer.Text = ""
            txtdsArquivo.Text = ""

            LocnrTamanhoRegistro = 0
            mskCdFormatacao.Enabled = True
            lblBanco(0).Enabled = True
            ' These buttons stay disabled until other code enables them again.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Imprime") = False
            sbbButtonBar.ButtonEnabled("Copia") = False

            lblnmCampoHeader.Visible = False
            lblnmCampoDetalhe.Visible = False
            lblnmCampoTrailer.Visible = False
            hsbHeader.Enabled = False
            vsbHeader.Enabled = False
            hsbDetalhe.Enabled = False
            vsbDetalhe.Enabled = False
            hsbTrailer.Enabled = False
            vsbTrailer.Enabled = False

            EscondeBarraDeCampos()
            picTabs.Tab = 0

            supVoltaCampo(mskCdFormatacao)

            ' sequencia runs last, after every field and control has been reset.
            Call sequencia()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only "Copia" is acted on, and any other event name is ignored. Errors here are shown as a
    ''' translated message instead of going through supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            'BOTÃO DE COPIA DOS TEXTOS ATÉ A VISÃO DA TELA.
            Select Case parEvento
                Case "Copia"
                    Call cmdCopia_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    'Inclui Copia de Formatação.
    Private Sub cmdCopia_Click()

        ' Copies the layout on screen under a new code.
        Dim NovoCodigo As String

        NovoCodigo = ""

        Try
            ' Each of the five required fields is checked, and the first failing one stops the
            ' copy.
            If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub
            If Not supCampoPreenchido(txtdsFormatacao) Then Exit Sub
            If Not supCampoPreenchido(txtNrTamanhoRegistro) Then Exit Sub
            If Not supCampoPreenchido(txtdsArquivo) Then Exit Sub
            If Not supCampoPreenchido(txtNrRegistrosDetalhe) Then Exit Sub

            NovoCodigo = InputBox6("Informe o novo código .", "Cópia de Formatação", "", -1, -1)

            ' An empty or non-numeric answer cancels the copy without a message.
            If NovoCodigo = "" Then Exit Sub
            If Not IsNumeric6(NovoCodigo) Then Exit Sub

            If supFMsgBox("M0030 - Confirma a cópia da Formatação?", vbQuestion + vbYesNo, 0) = vbYes Then

                'Verifica se o código já foi cadastrado.
                glbSQL = "SELECT * FROM Formatacao "
                ' CShort raises an overflow for numbers outside the Short range, and that error is
                ' shown by the Catch block.
                glbSQL = glbSQL & " WHERE cdFormatacao = " & CShort(NovoCodigo)
                glbSQL = glbSQL & " AND cdTipoFormatacao = " & glbTipoFormatacao
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpFormatacao) = 0 Then
                    Exit Sub
                End If

                ' Any existing row for the new code and type blocks the copy.
                If snpFormatacao.RecordCount > 0 Then
                    snpFormatacao.Close()
                    supSMsgBox("M0031 - Código já cadastrado.", vbExclamation)
                Else
                    'Copia Formatação Geral
                    snpFormatacao.Close()

                    ' Only the code box changes, and the other fields keep their values. Focus
                    ' then moves to the button bar.
                    mskCdFormatacao.Text = NovoCodigo
                    supVoltaCampo(sbbButtonBar)

                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Private Sub mskCdFormatacao_ButtonClick() Handles mskCdFormatacao.ButtonClick

        Try

            'BOTÃO DE CONSULTA DE TABELA.

            DoEvents6()
            ' ConsultaTabela shows the Formatacao lookup, and the chosen code comes back through
            ' glbItemSelect.
            ConsultaTabela("Formatacao", "")
            supVoltaCampo(mskCdFormatacao)

            ' A non-empty selection is copied into the code box. glbItemSelect is then reset to
            ' Null6 so a later lookup does not reuse it, and a TAB is sent to move focus on from
            ' the field.
            If glbItemSelect <> "" Then
                mskCdFormatacao.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mskCdFormatacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCdFormatacao.KeyDown

        Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
