' Maps each work location (lotação) to a budget unit code, where the code list comes either from
' the database or from a chosen *08.SEQ text file. CarregarGrid reads the saved state through the
' two DAOs and fills the shared lists. habilitarCamposGrid then picks a combo column (3) or a
' free-text column (4) for the code. Picking a file sets the import date and tabs away so that
' txtdsCaminho_Leave parses it, replacing the code list and rebuilding the combo. Grid edits go
' into the list through CellValidate, and Grava saves everything, then reloads.
Imports SULibrary.modSULIB
Imports SULibrary.modSUFORMS
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Public Class frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria

    ''' <summary>
    ''' One entry per grid row, and the row number minus one is its index; Fetch reads from it and
    ''' CellValidate writes to it.
    ''' </summary>
    Private ListaLocalTrabalhoParaPreencherGrid As List(Of LocalTrabalho)
    ''' <summary>
    ''' Budget unit codes held as five-character strings; filled from the database by CarregarGrid
    ''' or replaced by the parsed file in txtdsCaminho_Leave.
    ''' </summary>
    Private lstCodigoUnidadeOrcamentaria As List(Of UnidadeOrcamentaria)
    ''' <summary>
    ''' True only after a file was parsed in this session; passed to InserirCodigoOrgao on save and
    ''' reset by CarregarGrid.
    ''' </summary>
    Private arquivoCarregado As Boolean
    Private localTrabalhoDAO As LocalTrabalhoxUnidadeOrcamentariaDAO
    Private arquivoSeqDAO As ArquivoSeqDAO
    ''' <summary>
    ''' Sequence-file record loaded by CarregarGrid; its DataImportacao decides whether Grava saves
    ''' it.
    ''' </summary>
    Private arquivoSeq As ArquivoSeq

    Private Sub Form_Load()

        Try

            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            ' Both DAOs must exist before CarregarGrid, which calls them straight away.
            arquivoSeqDAO = New ArquivoSeqDAO
            localTrabalhoDAO = New LocalTrabalhoxUnidadeOrcamentariaDAO
            CarregarGrid()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' DataImportacao is set in txtdsCaminho_ButtonClick when a file is chosen, so the record
        ' is written only when it carries a date.
        If arquivoSeq.DataImportacao > Date.MinValue Then
            arquivoSeqDAO.Gravar(arquivoSeq)
        End If
        localTrabalhoDAO.InserirDeparaLocalTrabalho(ListaLocalTrabalhoParaPreencherGrid)
        localTrabalhoDAO.InserirCodigoOrgao(lstCodigoUnidadeOrcamentaria, arquivoCarregado)
        ' Reloading re-reads what was just saved, disables Grava again and clears the path and the
        ' arquivoCarregado flag.
        CarregarGrid()

        Call supSMsgBox("Dados cadastrados com sucesso.", vbOKOnly + vbExclamation)

    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        If supFMsgBox("Confirma a exclusão da parametrização?", vbQuestion + vbYesNo, 0) = vbYes Then
            ' Deletes the sequence record, the stored code list and the mappings, then reloads the
            ' now empty state.
            arquivoSeqDAO.Excluir(arquivoSeq)
            localTrabalhoDAO.ExcluirComboUnidadeOrcamentaria()
            localTrabalhoDAO.ExcluirDePara()
            CarregarGrid()
        End If

    End Sub

    Private Sub txtdsCaminho_ButtonClick() Handles txtdsCaminho.ButtonClick

        Try
            DoEvents6()
            frmCaminhoArquivo.Caption = "Arquivos SEQ 08 (*08.SEQ)"
            frmCaminhoArquivo.filArquivo.Pattern = "*08.SEQ"
            ' Shows the picker modally, so the path below is read only after the picker closes.
            frmCaminhoArquivo.Show(1, Nothing)
            txtdsCaminho.Text = frmCaminhoArquivo.dirDiretorio.Path + "\" + frmCaminhoArquivo.filArquivo.FileName

            ' A path without "08.seq" is discarded. Otherwise the date is stamped, the old combo
            ' entries are cleared, and TAB moves focus so that txtdsCaminho_Leave parses the file.
            If Not txtdsCaminho.Text.ToLower.Contains("08.seq") Then
                txtdsCaminho.Text = ""
            Else
                arquivoSeq.DataImportacao = Now.Date
                mskDtArquivoSeq.Text = arquivoSeq.DataImportacao.ToString("dd/MM/yyyy")
                frmCaminhoArquivo.filArquivo.Visible = True
                frmCaminhoArquivo.lblArquivo.Visible = True
                tgrnrCampo.Column(3).VList.Clear()
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Runs on every outcome, so the picker form is unloaded even after an error.
            Unload6(frmCaminhoArquivo)
        End Try

    End Sub

    Private Sub txtdsCaminho_KeyPress(ByRef KeyAscii As Short) Handles txtdsCaminho.KeyPress

        Try

            Select Case KeyAscii
                ' ASCII backspace, tab, '.', digits, ':', letters and '\' pass through; setting
                ' KeyAscii to 0 drops any other key.
                Case 8, 9, 46, 48 To 57, 58, 65 To 90, 92, 97 To 122
                      ' Mantém o código ASC1I
                Case Else
                      KeyAscii = 0
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub txtdsCaminho_Leave() Handles txtdsCaminho.Leave

        Try

            Dim intI As Short
            Dim strsditCaminho As String
            Dim strsditArquivo As String

            If Trim(txtdsCaminho.Text) = "" Then Exit Sub

            If Not supValidaCampo(txtdsCaminho) Then Exit Sub

            If Not supCampoPreenchido(txtdsCaminho) Then Exit Sub
            If Not txtdsCaminho.Text.Trim().ToUpper().Contains("08.SEQ") Then
                txtdsCaminho.Text = ""
                Exit Sub
            End If

            lstCodigoUnidadeOrcamentaria = New List(Of UnidadeOrcamentaria)

            Dim caminhoArquivoSelecionado As String = ""
            Dim arquivoSelecionado As String = ""
            ' Walks back from the end; InStr from position intI finds the first '\' at or after
            ' it, so the first hit is the last '\'. For "C:\dados\X08.SEQ" this gives "C:\dados\"
            ' and "X08.SEQ".
            For intI = Len6(txtdsCaminho.Text) To 1 Step -1
                If InStr(intI, txtdsCaminho.Text, "\", vbTextCompare) > 0 Then
                    caminhoArquivoSelecionado = Mid(txtdsCaminho.Text, 1, InStr(intI, txtdsCaminho.Text, "\", vbTextCompare))
                    arquivoSelecionado = Mid(txtdsCaminho.Text, Len6(caminhoArquivoSelecionado) + 1, Len6(txtdsCaminho.Text))
                    Exit For
                End If
            Next
            strsditCaminho = caminhoArquivoSelecionado
            strsditArquivo = arquivoSelecionado

            If strsditArquivo = "" Or strsditArquivo = "" Then
                txtdsCaminho.Text = ""
                Exit Sub
            End If

            ' Verifica existencia do Caminho
            If Dir6(strsditCaminho, vbNormal) = "" Then
                Call supSMsgBox("O caminho informado é inválido.", vbOKOnly + vbExclamation)
                ' Volta o foco para o último campo valido
                supVoltaCampo(txtdsCaminho)
                Exit Sub
            End If

            ' File number 1 is opened and closed within this method; it reads the file line by
            ' line until EOF.
            FileOpen6(1, txtdsCaminho.Text, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            While Not EOF6(1)

                Dim unidadeOrcamentaria As New UnidadeOrcamentaria
                ' Only the first 89 characters are kept, then trimmed; lines with '#' and lines
                ' whose field at 13..26 is "\&" are skipped.
                Dim Line As String = Mid(FileLineInput6(1), 1, 89).Trim()

                If Not Line.Contains("#") Then
                    Dim validaCampo As String = Mid(Line, 13, 14).Trim()
                    If validaCampo <> "\&" Then
                        ' The two-character prefix plus the next field zero-padded to 3, e.g. "01"
                        ' and "7" give "01007".
                        unidadeOrcamentaria.Codigo = Mid(Line, 1, 2) & Mid(Line, 3, 5).Trim().PadLeft(3, "0"c)
                        unidadeOrcamentaria.Descricao = Mid(Line, 29, 60).Trim()
                        lstCodigoUnidadeOrcamentaria.Add(unidadeOrcamentaria)
                    End If
                End If

            End While
            FileClose6(1)

            ' The file's codes always switch the grid to the combo column, even if the database
            ' list was empty.
            HabilitarComboGrid()
            GerarComboCodigoUnidadeOrcamentaria()
            ' Existing row codes not found in the new list are blanked here.
            LimparCamposInvalidos()

            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            tgrnrCampo.Refresh(0)

            ' Set last, so a failure during parsing leaves the flag False.
            arquivoCarregado = True

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub CarregarGrid()

        ' Obter registro de uma arquivo especificao do 'arquivoSeq'
        arquivoSeq = arquivoSeqDAO.Obter(8)

        mskDtArquivoSeq.Clear()
        ' In VB, Nothing for a Date equals Date.MinValue, so a record with no date leaves the
        ' field empty.
        If arquivoSeq.DataImportacao <> Nothing Then
            mskDtArquivoSeq.Text = arquivoSeq.DataImportacao.ToString("dd/MM/yyyy")
        End If

        ListaLocalTrabalhoParaPreencherGrid = localTrabalhoDAO.ObterLocalTrabalho.ToList
        lstCodigoUnidadeOrcamentaria = localTrabalhoDAO.BuscarCodigoUnidadeOrcamentaria.ToList
        ' The grid is virtual: it sizes its rows from the list and pulls each cell through
        ' tgrnrCampo_Fetch.
        tgrnrCampo.Rows = ListaLocalTrabalhoParaPreencherGrid.Count

        habilitarCamposGrid()

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        txtdsCaminho.Text = ""
        arquivoCarregado = False

    End Sub

    Private Sub habilitarCamposGrid()

        ' Cleared first so the combo list does not repeat items when called again.
        tgrnrCampo.Column(3).VList.Clear()

        ' With no known codes the user types the code in column 4; otherwise column 3 offers a
        ' combo.
        If lstCodigoUnidadeOrcamentaria.Count = 0 Then
            HabilitarTextoGrid()
        Else
            HabilitarComboGrid()
            GerarComboCodigoUnidadeOrcamentaria()
            LimparCamposInvalidos()
        End If
        tgrnrCampo.Refresh(0)

    End Sub

    Private Sub HabilitarComboGrid()

        tgrnrCampo.RowIndex = 1
        tgrnrCampo.ColumnVisible(3) = True
        tgrnrCampo.ColumnIndex = 3
        tgrnrCampo.ColumnVisible(4) = False

    End Sub

    Private Sub HabilitarTextoGrid()

        tgrnrCampo.RowIndex = 1
        tgrnrCampo.ColumnIndex = 4
        tgrnrCampo.ColumnVisible(3) = False
        tgrnrCampo.ColumnVisible(4) = True

    End Sub

    Private Sub GerarComboCodigoUnidadeOrcamentaria()

        Dim vListItem As SUControls.SUGridVListItem

        vListItem = New SUControls.SUGridVListItem
        ' The leading blank item lets a row be set back to no code.
        vListItem.Data = ""
        vListItem.Text = 0
        tgrnrCampo.Column(3).VList.Add(vListItem)

        For Each codigoOrgao As UnidadeOrcamentaria In lstCodigoUnidadeOrcamentaria
            vListItem = New SUControls.SUGridVListItem
            ' Codes are normally five characters already, so PadLeft(4) changes only shorter ones.
            vListItem.Text = codigoOrgao.Codigo.PadLeft(4, "0"c)
            vListItem.Data = vListItem.Text & " - " & codigoOrgao.Descricao
            tgrnrCampo.Column(3).VList.Add(vListItem)
        Next

    End Sub

    Private Sub LimparCamposInvalidos()
        Dim found As Boolean
        Try
            For i = 0 To ListaLocalTrabalhoParaPreencherGrid.Count - 1
                found = False
                For Each codigoOrgao As UnidadeOrcamentaria In lstCodigoUnidadeOrcamentaria
                    ' The first matching code wins; the row value becomes "code - description",
                    ' which ConcatenarDescricaoUnidadeOrcamentaria later shows as it is.
                    If verificarSeCampoEhIgual(ListaLocalTrabalhoParaPreencherGrid(i).CodigoUnidadeOrcamentaria, codigoOrgao.Codigo) Then
                        ListaLocalTrabalhoParaPreencherGrid(i).CodigoUnidadeOrcamentaria =
                            codigoOrgao.Codigo + " - " + codigoOrgao.Descricao
                        found = True
                        Exit For
                    End If
                Next
                If Not found Then
                    ListaLocalTrabalhoParaPreencherGrid(i).CodigoUnidadeOrcamentaria = ""
                End If
            Next

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Matches a grid value to a combo code either by zero-padding it to five characters ("1007" to
    ''' "01007") or by its first five characters ("01007 - X" to "01007"). An empty grid value never
    ''' matches.
    ''' </summary>
    Private Function verificarSeCampoEhIgual(ByVal codigoOrgaoGrid As String,
                                                 codigoOrgaoCombo As String) As Boolean

        If IsNullOrEmpty(codigoOrgaoGrid) Then
            Return False
        End If

        If codigoOrgaoGrid.PadLeft(5, "0"c) = codigoOrgaoCombo Then
            Return True
        End If

        If Mid(codigoOrgaoGrid, 1, 5) = codigoOrgaoCombo Then
            Return True
        End If

        Return False

    End Function

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        CarregarGrid()

    End Sub

    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch

        Try
            ' Variáveis locais
            Dim intLinha As Short

            ' Grid rows are 1-based and the list is 0-based.
            intLinha = Row - 1

            ' Atribui valor para o Grid
            If ListaLocalTrabalhoParaPreencherGrid.Count = 0 Then
                Exit Sub
            End If
            ' Columns 3 and 4 show the same value; only one of them is visible at a time.
            Select Case col
                Case 1
                    Value = supEditaMascara(ListaLocalTrabalhoParaPreencherGrid(intLinha).cdLotacao, ListaLocalTrabalhoParaPreencherGrid(intLinha).dsMascara) + " - " + ListaLocalTrabalhoParaPreencherGrid(intLinha).nmLotacao
                Case 2
                    Value = ListaLocalTrabalhoParaPreencherGrid(intLinha).qtdFuncionarios.ToString()
                Case 3
                    Value = ConcatenarDescricaoUnidadeOrcamentaria(
                        ListaLocalTrabalhoParaPreencherGrid(intLinha).CodigoUnidadeOrcamentaria,
                        ListaLocalTrabalhoParaPreencherGrid(intLinha).DescricaoUnidadeOrcamentaria)
                Case 4
                    Value = ConcatenarDescricaoUnidadeOrcamentaria(
                        ListaLocalTrabalhoParaPreencherGrid(intLinha).CodigoUnidadeOrcamentaria,
                        ListaLocalTrabalhoParaPreencherGrid(intLinha).DescricaoUnidadeOrcamentaria)
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate

        ' Stores the cell text into the list and turns on Grava only when the value actually
        ' changed.
        If (col = 3 Or col = 4) And _
            ListaLocalTrabalhoParaPreencherGrid(Row - 1).CodigoUnidadeOrcamentaria <> Value Then
            ListaLocalTrabalhoParaPreencherGrid(Row - 1).CodigoUnidadeOrcamentaria = Value
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If

        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' With no return type given, the result is an Object. It returns the code alone when there is
    ''' no description, "" when the code is empty, the code as it is when its length is not 5 (such
    ''' as an already joined "01007 - X"), and otherwise "code - description".
    ''' </summary>
    Private Function ConcatenarDescricaoUnidadeOrcamentaria(
        ByVal CodigoUnidadeOrcamentaria As String,
        ByVal DescricaoUnidadeOrcamentaria As String)

        If Not IsNullOrEmpty(CodigoUnidadeOrcamentaria) And
            IsNullOrEmpty(DescricaoUnidadeOrcamentaria) Then
            Return CodigoUnidadeOrcamentaria
        End If

        If IsNullOrEmpty(CodigoUnidadeOrcamentaria) OrElse
            IsNullOrEmpty(DescricaoUnidadeOrcamentaria) Then
            Return ""
        End If

        If CodigoUnidadeOrcamentaria.Length() <> 5 Then
            Return CodigoUnidadeOrcamentaria
        End If

        Return CodigoUnidadeOrcamentaria & " - " & DescricaoUnidadeOrcamentaria

    End Function

    Private Sub frmDORVOLIXLocalTrabalhoUnidadeOrcamentaria_Unload(ByRef value As Short)

        ' Unloads the file picker form.
        Unload6(frmCaminhoArquivo)

    End Sub

End Class
