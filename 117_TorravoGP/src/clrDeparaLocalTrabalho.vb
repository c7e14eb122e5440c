' Backs a screen that maps work locations to an accounting reference value and an organ code, held
' in a virtual grid. Form_Load fills the reference combo and calls CarregarGrid, which loads the
' rows, organ codes and saved header settings from the DAO; the grid then pulls cell text through
' tgrnrCampo_Fetch and pushes edits back through tgrnrCampo_CellValidate into
' ListaLocalTrabalhoParaPreencherGrid. Rows that are removed or cleared go into
' ListaLocalTrabalhoParaDeletar, and a chosen .SEQ file can replace the organ-code list. The combo
' index (0 blank, 1 "I", 2 "V") decides which grid columns are visible. sbbButtonBar_Grava
' validates the rows, persists them and reloads through CarregarGrid.
Imports SULibrary
Imports SULibrary.modSULIB


Public Class clrDeparaLocalTrabalho : Inherits SUControlador

    ''' <summary>
    ''' Rows behind the virtual grid; grid row N is list index N-1. After inserting or removing
    ''' items, tgrnrCampo.Rows must be reset to Count so Fetch is not asked for missing indexes.
    ''' </summary>
    Private ListaLocalTrabalhoParaPreencherGrid As List(Of LocalTrabalho)
    ''' <summary>
    ''' Rows queued for deletion since the last load; passed to ExcluirDePara on save and recreated
    ''' empty by CarregarGrid.
    ''' </summary>
    Private ListaLocalTrabalhoParaDeletar As List(Of LocalTrabalho)
    ''' <summary>
    ''' Organ-code options, from the DAO on load or parsed from the file. An empty list switches the
    ''' grid to free-text column 6 instead of combo column 5.
    ''' </summary>
    Private lstCodigoOrgao As List(Of CodigoOrgao)
    ''' <summary>
    ''' True only after txtdsCaminho_Leave has parsed a file; passed to InserirCodigoOrgao on save
    ''' and reset to False by each reload.
    ''' </summary>
    Private arquivoCarregado As Boolean
    ''' <summary>
    ''' Indicator code at load or at the last accepted change; LimparIdicadorFuncinalAoAlterar
    ''' compares against it to detect a change.
    ''' </summary>
    Private indicadorFuncionalEscolhido As Integer

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private localTrabalhoDAO As DeparaLocalTrabalhoDAO
    Private arquivoSeqDAO As SELLEBEXArquivoSeqDAO

    ''' <summary>
    ''' Record fetched by Obter(8) on each load; txtdsCaminho_ButtonClick sets its DataImportacao,
    ''' and Grava writes it only when a date is set.
    ''' </summary>
    Private arquivoSeq As ArquivoSeq

    Public WithEvents mskDtArquivoSeq As SUControls.ISUMask
    Public WithEvents tgrnrCampo As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtdsCaminho As SUControls.ISUMask
    Public WithEvents cboRefLocalContabil As SUControls.ISUComboBox
    Public WithEvents mskcdIndicadorFuncional As SUControls.ISUMask

    ''' <summary>
    ''' Reloads everything from the DAO and discards unsaved edits; Limpa, Grava and Exclui all
    ''' reuse it. The deletion list is recreated first because the blank-reference path in
    ''' MontarComboReferencia adds duplicates to it.
    ''' </summary>
    Private Sub CarregarGrid()

        ListaLocalTrabalhoParaDeletar = New List(Of LocalTrabalho)
        arquivoSeq = arquivoSeqDAO.Obter(8)

        mskDtArquivoSeq.Clear()

        ' The date field stays empty when no import date has been recorded.
        If Not arquivoSeq.DataImportacao = Nothing Then
            mskDtArquivoSeq.Text = arquivoSeq.DataImportacao.ToString("dd/MM/yyyy")
        End If

        ListaLocalTrabalhoParaPreencherGrid = localTrabalhoDAO.ObterLocalTrabalho().ToList

        ' Must be loaded before habilitarCamposGrid and MontarComboReferencia, which both read its
        ' Count.
        lstCodigoOrgao = localTrabalhoDAO.BuscarCodigoOrgao.ToList
        ' Setting Rows makes the grid fetch that many rows through tgrnrCampo_Fetch.
        tgrnrCampo.Rows = ListaLocalTrabalhoParaPreencherGrid.Count

        habilitarCamposGrid()
        MontarComboReferencia()

        sbbButtonBar.Buttons.Item("Grava").Enabled = True
        txtdsCaminho.Clear()

        arquivoCarregado = False
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Applies the saved reference letter. "" hides the indicator and bond columns and collapses
    ''' duplicate rows, "I" shows column 2 and the indicator field, "V" shows column 3. Any other
    ''' letter changes no visibility and leaves the combo at index 0.
    ''' </summary>
    Private Sub MontarComboReferencia()

        Dim referenciaLocalContabil = localTrabalhoDAO.BuscarReferenciaLocalContabil
        If referenciaLocalContabil.referenciaLocalContabil = "" Then
            DesabilitarCamposVinculoFuncionario()

        ElseIf referenciaLocalContabil.referenciaLocalContabil = "I" Then
            HabilitarIndicadorFuncional()

        ElseIf referenciaLocalContabil.referenciaLocalContabil = "V" Then
            HabilitarVinculoFuncinal()
        End If

        cboRefLocalContabil.ListIndex = alterarComboReferenciaLocalContabil(referenciaLocalContabil.referenciaLocalContabil)

        mskcdIndicadorFuncional.Text = referenciaLocalContabil.cdIndicadorFuncional
        mskcdIndicadorFuncional.Description = localTrabalhoDAO.BuscaNomeIndicadorFuncional(CInt(mskcdIndicadorFuncional.Text))

        ' Remembered so that a later edit of the indicator field can be detected and the row
        ' values cleared.
        indicadorFuncionalEscolhido = referenciaLocalContabil.cdIndicadorFuncional

    End Sub


    Private Sub habilitarCamposGrid()

        ' Cleared first because GerarComboCodigoOrgao appends items, so each reload would
        ' otherwise duplicate them.
        tgrnrCampo.Column(5).VList.Clear()

        If lstCodigoOrgao.Count = 0 Then
            HabilitarTextoGrid()
        Else
            HabilitarComboGrid()
            GerarComboCodigoOrgao()
        End If

        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Columns 5 and 6 are alternatives for the same organ code, so exactly one is shown and focus
    ''' moves to it on the first row.
    ''' </summary>
    Private Sub HabilitarComboGrid()

        tgrnrCampo.RowIndex = 1
        tgrnrCampo.ColumnVisible(5) = True
        tgrnrCampo.ColumnIndex = 5
        tgrnrCampo.ColumnVisible(6) = False

    End Sub

    Private Sub HabilitarTextoGrid()

        tgrnrCampo.RowIndex = 1
        tgrnrCampo.ColumnVisible(6) = True
        tgrnrCampo.ColumnIndex = 6
        tgrnrCampo.ColumnVisible(5) = False

    End Sub

    ''' <summary>
    ''' Indicator mode shows column 2 with a lookup button, column 7 (the add-row column handled in
    ''' ClickOnPoint) and the indicator field, then focuses that field.
    ''' </summary>
    Private Sub HabilitarIndicadorFuncional()

        tgrnrCampo.RowIndex = 1 ' Indicador Funcional
        tgrnrCampo.ColumnVisible(2) = True
        tgrnrCampo.ColumnIndex = 2
        tgrnrCampo.ColumnVisible(3) = False
        tgrnrCampo.Column(2).HelpButton = True
        tgrnrCampo.ColumnVisible(7) = True
        mskcdIndicadorFuncional.Visible = True
        supVoltaCampo(mskcdIndicadorFuncional)

    End Sub

    ''' <summary>
    ''' Bond mode uses column 3 instead. The indicator is reset to 0 and hidden because this mode
    ''' does not use it.
    ''' </summary>
    Private Sub HabilitarVinculoFuncinal()

        tgrnrCampo.RowIndex = 1 'Vinculo Funcional
        tgrnrCampo.ColumnVisible(3) = True
        tgrnrCampo.ColumnIndex = 3
        tgrnrCampo.ColumnVisible(2) = False
        tgrnrCampo.Column(3).HelpButton = True
        tgrnrCampo.ColumnVisible(7) = True
        mskcdIndicadorFuncional.text = 0
        mskcdIndicadorFuncional.description = ""
        mskcdIndicadorFuncional.visible = False

        supVoltaCampo(tgrnrCampo)

    End Sub

    ''' <summary>
    ''' Blank mode hides columns 2, 3 and 7, clears the indicator and removes consecutive rows with
    ''' the same work location, so each location keeps one row.
    ''' </summary>
    Private Sub DesabilitarCamposVinculoFuncionario()

        tgrnrCampo.RowIndex = 1

        If lstCodigoOrgao.Count = 0 Then
            tgrnrCampo.ColumnIndex = 6
        Else
            tgrnrCampo.ColumnIndex = 5
        End If

        mskcdIndicadorFuncional.Text = 0
        mskcdIndicadorFuncional.Description = ""

        tgrnrCampo.ColumnVisible(2) = False
        tgrnrCampo.ColumnVisible(3) = False
        tgrnrCampo.ColumnVisible(7) = False
        mskcdIndicadorFuncional.Visible = False
        ExcluirLocaisTrabalhoDuplicados()

    End Sub

    ''' <summary>
    ''' Row is 1-based. Columns 2 and 3 both show valorLocalContabil, and 5 and 6 both show the
    ''' organ code, because only one of each pair is visible. Column 1 formats cdLotacao with its
    ''' mask through supEditaMascara and appends " - " and the name.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try
            Dim vintorw As Short = CShort(Row - 1)

            If ListaLocalTrabalhoParaPreencherGrid.Count = 0 Then Exit Sub

            Select Case col
                Case 1
                    Value = supEditaMascara(ListaLocalTrabalhoParaPreencherGrid(vintorw).cdLotacao, ListaLocalTrabalhoParaPreencherGrid(vintorw).dsMascara) & " - " & ListaLocalTrabalhoParaPreencherGrid(vintorw).nmLotacao
                Case 2
                    Value = ListaLocalTrabalhoParaPreencherGrid(vintorw).valorLocalContabil

                Case 3
                    Value = ListaLocalTrabalhoParaPreencherGrid(vintorw).valorLocalContabil
                Case 4
                    Value = ListaLocalTrabalhoParaPreencherGrid(vintorw).qtdFuncionarios

                Case 5
                    Value = ConcatenarDescricaoOrgao(ListaLocalTrabalhoParaPreencherGrid(vintorw).CodigoOrgao, ListaLocalTrabalhoParaPreencherGrid(vintorw).DescricaoOrgao)

                Case 6
                    Value = ConcatenarDescricaoOrgao(ListaLocalTrabalhoParaPreencherGrid(vintorw).CodigoOrgao, ListaLocalTrabalhoParaPreencherGrid(vintorw).DescricaoOrgao)
                Case Else
            End Select

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Examples: ("0012", "") gives "0012"; ("", "X") gives ""; a value already in "0012 - Saúde"
    ''' form (set by LimparCamposInvalidos) has a length other than 4 and comes back unchanged;
    ''' ("0012", "Saúde") gives "0012 - Saúde".
    ''' </summary>
    Private Function ConcatenarDescricaoOrgao(codigoOrgao As String, descricaoOrgao As String)

        If Not IsNullOrEmpty(codigoOrgao) And IsNullOrEmpty(descricaoOrgao) Then
            Return codigoOrgao

        ElseIf IsNullOrEmpty(codigoOrgao) OrElse IsNullOrEmpty(descricaoOrgao) Then
            Return ""

        ElseIf codigoOrgao.Length <> 4 Then
            Return codigoOrgao

        Else
            Return codigoOrgao & " - " & descricaoOrgao

        End If

    End Function

    ''' <summary>
    ''' Writes an edited cell into its row object. Clearing a previously set organ code queues the
    ''' row for deletion. Column 2 is checked against the indicator table and column 3 through the
    ''' Boolean BuscarCodigoOrgao overload. In both, "0" is accepted even when not found, and an
    ''' empty value is neither checked nor stored.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Dim localTrabalho As LocalTrabalho = ListaLocalTrabalhoParaPreencherGrid(Row - 1)

        If ((col = 5) Or (col = 6)) And Not (localTrabalho.CodigoOrgao = Value) Then
            If Value = "" And Not localTrabalho.CodigoOrgao = "" Then
                ListaLocalTrabalhoParaDeletar.Add(ListaLocalTrabalhoParaPreencherGrid(Row - 1))
            End If

            localTrabalho.CodigoOrgao = Value

        ElseIf col = 2 And Value <> "" Then
            Cancel = Not localTrabalhoDAO.BuscarIndicador(Value)

            ' Cancel keeps the cell in edit mode. For "0" the Else branch runs, so the value is
            ' stored and Cancel is reset.
            If Cancel And Not Value = "0" Then
                supSMsgBox("Indicador Funcional não cadastrado.", 48)
            Else
                localTrabalho.valorLocalContabil = Value
                Cancel = False
            End If

        ElseIf col = 3 And Value <> "" Then
            Cancel = Not localTrabalhoDAO.BuscarCodigoOrgao(Value)

            If Cancel And Not Value = "0" Then
                supSMsgBox("Vínculo Empregatício não cadastrado.", 48)
            Else
                localTrabalho.valorLocalContabil = Value
                Cancel = False
            End If

        End If

        ' Every edit also stamps the row with the current combo letter and indicator; Val turns
        ' non-numeric text into 0.
        localTrabalho.referenciaLocalContabil = alterarComboReferenciaLocalContabil(cboRefLocalContabil.ListIndex)
        localTrabalho.cdIndicadorFuncional = Val(mskcdIndicadorFuncional.Text)

    End Sub

    Public Sub Form_Load()

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = 11 'enumMousePointer.vbHourglass
            ajustaPropriedadesPadrao(Form)
            VBLibrary.VB6Methods.Screen6.MousePointer = 0 'enumMousePointer.vbDefault

            ' The DAOs must exist before CarregarGrid, and the combo items before
            ' MontarComboReferencia sets ListIndex.
            arquivoSeqDAO = New SELLEBEXArquivoSeqDAO
            localTrabalhoDAO = New DeparaLocalTrabalhoDAO

            MontarComboLocalContabil()
            CarregarGrid()
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub MontarComboLocalContabil()
        ' Item positions 0, 1 and 2 must match the two alterarComboReferenciaLocalContabil
        ' overloads ("", "I", "V").
        cboRefLocalContabil.AddItem("", 0)
        cboRefLocalContabil.AddItem("Indicador Funcional", 1)
        cboRefLocalContabil.AddItem("Vínculo Empregatício", 2)
    End Sub

    ''' <summary>
    ''' Only rows that have an organ code are saved. Order: indicator check, non-empty list,
    ''' completeness and duplicate checks, then the file date, queued deletions, inserts with the
    ''' header letter and indicator, and organ codes. The final reload resets the deletion list and
    ''' arquivoCarregado. If no row has a code, nothing happens and no message is shown.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim listaLocalTrabalhoComParamtrizacao As List(Of LocalTrabalho) = RemoverRegistrosSemParametrizacao()

        If mskcdIndicadorFuncional.Description = "" And cboRefLocalContabil.ListIndex = 1 Then
            supVoltaCampo(mskcdIndicadorFuncional)
            supSMsgBox("Indicador Funcional é inválido.", 48)
            Exit Sub
        End If

        If Not (listaLocalTrabalhoComParamtrizacao.Count = 0) Then

            If verificarSeVinculoECodigoDoOrgaoEstaoPreenchidos() AndAlso Not ExistemValoresDuplicados(listaLocalTrabalhoComParamtrizacao) Then

                ' Writes the file record only when the import date is later than the Date default.
                If arquivoSeq.DataImportacao > Nothing Then
                    arquivoSeqDAO.Gravar(arquivoSeq)
                End If

                localTrabalhoDAO.ExcluirDePara(ListaLocalTrabalhoParaDeletar)
                localTrabalhoDAO.InserirDeparaLocalTrabalho(listaLocalTrabalhoComParamtrizacao, alterarComboReferenciaLocalContabil(cboRefLocalContabil.ListIndex), mskcdIndicadorFuncional.Text)
                localTrabalhoDAO.InserirCodigoOrgao(lstCodigoOrgao, arquivoCarregado)

                CarregarGrid()
                supSMsgBox("Dados Cadastrados com Sucesso.", 48)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Walks from the end down to index 1, comparing each row with the last row kept. Example:
    ''' locations [A, B, B] give aux=A; i=2 differs, aux becomes row 2; i=1 matches and is marked,
    ''' so row 1 is removed. Indexes are collected in descending order, so RemoveAt does not shift
    ''' those still pending.
    ''' </summary>
    Private Sub ExcluirLocaisTrabalhoDuplicados()

        If Not ListaLocalTrabalhoParaPreencherGrid.Count = 0 AndAlso cboRefLocalContabil.ListIndex <= 0 Then

            Dim listaIndexDuplicidade As New List(Of Integer)
            Dim localTrabalhoAuxiliar As LocalTrabalho = ListaLocalTrabalhoParaPreencherGrid(0)

            For i = ListaLocalTrabalhoParaPreencherGrid.Count - 1 To 1 Step -1

                If ListaLocalTrabalhoParaPreencherGrid(i).CdLocalTrabalho = localTrabalhoAuxiliar.CdLocalTrabalho Then
                    listaIndexDuplicidade.Add(i)
                Else
                    localTrabalhoAuxiliar = ListaLocalTrabalhoParaPreencherGrid(i)
                End If

            Next

            For Each index In listaIndexDuplicidade
                ListaLocalTrabalhoParaDeletar.Add(ListaLocalTrabalhoParaPreencherGrid(index))
                ListaLocalTrabalhoParaPreencherGrid.RemoveAt(index)
            Next

            tgrnrCampo.Rows = ListaLocalTrabalhoParaPreencherGrid.Count

        End If

    End Sub

    ''' <summary>
    ''' Compares each row only with the row before it, so it relies on the rows being grouped by
    ''' work location. The check applies only when a reference is chosen (ListIndex &gt; 0).
    ''' Example: two adjacent rows (location 10, value 5) give a message and True. The caller
    ''' guarantees a non-empty list, which index 0 needs.
    ''' </summary>
    Private Function ExistemValoresDuplicados(ListaLocalTrabalho As List(Of LocalTrabalho)) As Boolean

        Dim objLocaTrabalhoAux As LocalTrabalho = ListaLocalTrabalho(0)

        For i = 1 To ListaLocalTrabalho.Count - 1

            If objLocaTrabalhoAux.CdLocalTrabalho = ListaLocalTrabalho(i).CdLocalTrabalho _
                AndAlso (cboRefLocalContabil.ListIndex > 0 And objLocaTrabalhoAux.valorLocalContabil = ListaLocalTrabalho(i).valorLocalContabil) Then

                supSMsgBox("Não é possível parametrizar Indicador/Vínculo com mesmos valores.", 48)
                supVoltaCampo(tgrnrCampo)
                tgrnrCampo.RowIndex = i

                Return True

            End If

            objLocaTrabalhoAux = ListaLocalTrabalho(i)
        Next

        Return False

    End Function

    Public Sub sbbButtonBar_Limpa()
        CarregarGrid()
    End Sub

    ''' <summary>
    ''' In indicator or bond mode, a value-0 row can be deleted only if another value-0 row exists
    ''' for the same location. Independently, the last row of a lotação can never be deleted.
    ''' Example: rows with values 0 and 5 allow deleting the 5 but not the 0.
    ''' </summary>
    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)

        Dim localTrabalho = ListaLocalTrabalhoParaPreencherGrid(Row - 1)

        If Not cboRefLocalContabil.ListIndex = 0 AndAlso localTrabalho.valorLocalContabil = 0 AndAlso Not VerificarSeHaDuplicidadeLocalContabilPadrao(localTrabalho) Then
            supSMsgBox("Não é possível excluir o Local Contábil com valor 0 (zero).", 48)
            Exit Sub
        End If

        Dim contadorLotacao As Integer = 0

        For Each registro As LocalTrabalho In ListaLocalTrabalhoParaPreencherGrid
            If registro.cdLotacao = localTrabalho.cdLotacao Then
                contadorLotacao += 1
            End If
        Next

        If contadorLotacao = 1 Then
            supSMsgBox("Não é possível excluir todas as parametrizações de um local de trabalho.", 48)
            Exit Sub
        End If

        ListaLocalTrabalhoParaDeletar.Add(localTrabalho)

        ListaLocalTrabalhoParaPreencherGrid.Remove(localTrabalho)

        tgrnrCampo.Rows = ListaLocalTrabalhoParaPreencherGrid.Count
        tgrnrCampo.Refresh(0)

    End Sub

    Private Sub GerarComboCodigoOrgao()

        ' The first entry, with empty Data, lets the user clear the code, which CellValidate turns
        ' into a deletion.
        Dim VListItem = New SUControls.SUGridVListItem()

        VListItem.Data = ""
        VListItem.Text = 0

        tgrnrCampo.Column(5).VList.Add(VListItem)

        For Each codigoOrgao As CodigoOrgao In lstCodigoOrgao
            VListItem = New SUControls.SUGridVListItem()

            ' Codes are zero-padded to 4 digits, e.g. "12" becomes "0012", to match the padded
            ' codes read from the file.
            VListItem.Text = codigoOrgao.Codigo.PadLeft(4, "0")
            VListItem.Data = VListItem.Text & " - " & codigoOrgao.Descricao

            tgrnrCampo.Column(5).VList.Add(VListItem)
        Next

    End Sub

    ''' <summary>
    ''' Runs after a new file is read. A row's code found in the new list is rewritten to "code -
    ''' description" form, and one not found is cleared and queued for deletion. Rows without a code
    ''' are skipped.
    ''' </summary>
    Private Sub LimparCamposInvalidos()

        Try

            Dim encontrou As Boolean

            For i = 0 To ListaLocalTrabalhoParaPreencherGrid.Count - 1

                If Not ListaLocalTrabalhoParaPreencherGrid(i).CodigoOrgao = "" Then

                    encontrou = False

                    For Each codigo As CodigoOrgao In lstCodigoOrgao
                        If verificarSeCampoEhIgual(ListaLocalTrabalhoParaPreencherGrid(i).CodigoOrgao, codigo.Codigo) Then
                            ListaLocalTrabalhoParaPreencherGrid(i).CodigoOrgao = codigo.Codigo & " - " & codigo.Descricao

                            encontrou = True

                            Exit For
                        End If
                    Next

                    If Not encontrou Then
                        ListaLocalTrabalhoParaPreencherGrid(i).CodigoOrgao = ""
                        ListaLocalTrabalhoParaDeletar.Add(ListaLocalTrabalhoParaPreencherGrid(i))
                    End If

                End If

            Next

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' First check: any row with a positive value needs an organ code; contador is 1-based to match
    ''' the grid row. Second check: each location with a nonzero value must also have a value-0 row.
    ''' Example: location 7 with values 3 and 5 only gives a message and False.
    ''' </summary>
    Private Function verificarSeVinculoECodigoDoOrgaoEstaoPreenchidos() As Boolean

        Dim contador As Integer = 0

        For Each obj In ListaLocalTrabalhoParaPreencherGrid

            contador += 1

            If obj.valorLocalContabil > 0 And IsNullOrEmpty(obj.CodigoOrgao) Then
                tgrnrCampo.RowIndex = contador
                supSMsgBox("O campo Código do Orgão e Unidade Orçamentária deve ser preenchido.", 48)
                supVoltaCampo(tgrnrCampo)
                tgrnrCampo.ColumnIndex = 3

                Return False
            End If
        Next

        Dim valores = ListaLocalTrabalhoParaPreencherGrid.Where(Function(s) s.valorLocalContabil <> 0)

        For Each objItem In valores
            If ListaLocalTrabalhoParaPreencherGrid.Where(Function(s) s.CdLocalTrabalho = objItem.CdLocalTrabalho And s.valorLocalContabil = 0).Count = 0 Then

                supSMsgBox("É necessário pamametrizar o Indicador/Vínculo todos (0).", 48)
                Return False

            End If
        Next

        Return True

    End Function


    ''' <summary>
    ''' Matches when the zero-padded grid code equals the combo code ("12" to "0012") or its first
    ''' four characters do ("0012 - Saúde" to "0012"). An empty grid code never matches.
    ''' </summary>
    Private Function verificarSeCampoEhIgual(codigoOrgaoGrid As String, codigoOrgaoCombo As String) As Boolean

        If IsNullOrEmpty(codigoOrgaoGrid) Then
            Return False
        End If

        If codigoOrgaoGrid.PadLeft(4, "0") = codigoOrgaoCombo Then
            Return True
        End If

        If Mid(codigoOrgaoGrid, 1, 4) = codigoOrgaoCombo Then
            Return True
        End If


        Return False

    End Function

    ''' <summary>
    ''' Accepts only backspace, tab, ".", digits, ":", letters and backslash; any other key is
    ''' dropped by setting KeyAscii to 0, so spaces and hyphens cannot be typed.
    ''' </summary>
    Public Sub txtdsCaminho_KeyPress(ByRef KeyAscii As Short)
        Try
            Select Case KeyAscii
                Case 8, 9, 46
                    'ok
                Case Asc("0") To Asc("9")
                    'ok
                Case Asc(":")
                    'ok
                Case Asc("A") To Asc("Z")
                    'ok
                Case 92
                    'ok
                Case Asc("a") To Asc("z")
                    'ok
                Case Else
                    KeyAscii = 0
            End Select

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, removes the file record, the organ-code table and all mappings (the
    ''' parameterless ExcluirDePara overload), then reloads.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        If supFMsgBox("Confirma a exclusão da parametrização?", 36, 0) = MsgBoxResult.Yes Then

            arquivoSeqDAO.Excluir(arquivoSeq)
            localTrabalhoDAO.ExcluirComboOrgao()
            localTrabalhoDAO.ExcluirDePara()
            CarregarGrid()

        End If

    End Sub

    ''' <summary>
    ''' Switching reference zeroes all row values, because values of one kind do not apply to the
    ''' other. Choosing "I" clears them only if the indicator differs from the remembered one. Blank
    ''' mode also collapses duplicates.
    ''' </summary>
    Public Sub cboRefLocalContabil_Leave()

        If cboRefLocalContabil.ListIndex = 1 Then
            HabilitarIndicadorFuncional()
            LimparIdicadorFuncinalAoAlterar()

        ElseIf cboRefLocalContabil.ListIndex = 2 Then
            LimparCamposDinamicos()
            HabilitarVinculoFuncinal()

        Else
            LimparCamposDinamicos()
            DesabilitarCamposVinculoFuncionario()

        End If

        tgrnrCampo.Refresh(0)

    End Sub

    Public Sub frmDeparaLocalTrabalho_Unload(ByRef value As Short)
        VBLibrary.VB6Methods.Unload6(frmCaminhoArquivo)
    End Sub

    ''' <summary>
    ''' Column 3 uses the shared lookup. Column 2 sets the global lookup state to list the sequences
    ''' of the current indicator. The pick is written into the cell, TAB moves off it, and
    ''' glbItemSelect is reset so the next lookup starts empty.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()

        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = 11 'enumMousePointer.vbHourglass
            VBLibrary.VB6Methods.DoEvents6()

            If tgrnrCampo.ColumnIndex = 3 Then
                ConsultaTabela("Vinculo Empregaticio", "")

                If glbItemSelect <> "" Then
                    tgrnrCampo.Text = glbItemSelect
                    SendKeys("{TAB}", False)
                    glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                End If

            ElseIf tgrnrCampo.ColumnIndex = 2 Then

                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Indicador Funcional"
                glbNomeTabela = "IndicadorFuncionalSequencia"
                glbCampo = "@nrSequencia dsSequencia"
                glbTamanhoColunas = "10 15"
                glbNomeColunas = "[Sequência] [Descrição]"
                glbRetorno = "nrSequencia"

                ' CLng(Val(...)) turns the indicator into a number, giving 0 for non-numeric text,
                ' so only digits reach the SQL.
                glbSQL = "SELECT nrSequencia, dsSequencia FROM IndicadorFuncionalSequencia WHERE cdIndicador = " & CStr(CLng(Val(mskcdIndicadorFuncional.Text)))
                glbSQL = glbSQL & " ORDER BY nrSequencia"

                supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    tgrnrCampo.Text = glbItemSelect
                    SendKeys("{TAB}", False)
                    glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                End If
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = 0 'enumMousePointer.vbDefault

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clicking column 7 inserts a copy of the row just below it, with the organ code cleared, as a
    ''' new parametrization of the same location. Row is 1-based, so Insert(Row) lands after list
    ''' index Row-1. Row 0 is ignored and Cancel suppresses the default click.
    ''' </summary>
    Public Sub tgrnrCampo_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean)

        If Not (Row = 0) Then

            Try
                VBLibrary.VB6Methods.Screen6.MousePointer = 11 'enumMousePointer.vbHourglass
                VBLibrary.VB6Methods.DoEvents6()

                If col = 7 Then
                    Dim valor = ListaLocalTrabalhoParaPreencherGrid(Row - 1).clone
                    valor.CodigoOrgao = ""
                    valor.IdCodigoOrgao = 0
                    ListaLocalTrabalhoParaPreencherGrid.Insert(Row, valor)

                    ''' for é necessário, pois as setas estão ficando somente na parte inferior da linha
                    For i As Short = ListaLocalTrabalhoParaPreencherGrid.Count To tgrnrCampo.RowIndex Step -1
                        tgrnrCampo.Refresh(i)
                    Next

                    'Resolve problema de aparecer um risco onde se clicou inicialmente
                    tgrnrCampo.Refresh(0)

                    tgrnrCampo.RowIndex = Row + 1
                    Cancel = True
                End If
                VBLibrary.VB6Methods.Screen6.MousePointer = 0 'enumMousePointer.vbDefault

            Catch objException As Exception
                supTrataErro(Err, Nothing)
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Combo index to letter: 1 gives "I", 2 gives "V", and any other index (including -1) gives
    ''' "".
    ''' </summary>
    Private Function alterarComboReferenciaLocalContabil(index As Integer) As String

        If index = 1 Then
            Return "I"
        ElseIf index = 2 Then
            Return "V"
        End If

        Return ""

    End Function

    ''' <summary>
    ''' Reverse mapping: "I" gives 1, "V" gives 2, and anything else gives 0, which selects the
    ''' blank item.
    ''' </summary>
    Private Function alterarComboReferenciaLocalContabil(indicador As String) As Integer

        If indicador = "I" Then
            Return 1
        ElseIf indicador = "V" Then
            Return 2
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Accepts a path containing ".SEQ", replaces the organ-code list with the file's records, then
    ''' switches the grid to the combo, rebuilds it and reconciles the existing rows.
    ''' </summary>
    Public Sub txtdsCaminho_Leave()

        Try

            If Trim(txtdsCaminho.Text) = "" Then Exit Sub
            If Not supValidaCampo(txtdsCaminho) Then Exit Sub
            If Not supCampoPreenchido(txtdsCaminho) Then Exit Sub
            If Not txtdsCaminho.Text.Trim.ToUpper.Contains(".SEQ") Then
                txtdsCaminho.Clear()
                Exit Sub
            End If

            lstCodigoOrgao = New List(Of CodigoOrgao)

            Dim intI As Short

            Dim strDiretorio As String = ""
            Dim vntArquivo As String = ""

            ' InStr from position intI finds a backslash at or after it, so the first hit on the
            ' backward scan is the last backslash. Example: "C:\dados\X08.SEQ" splits into
            ' "C:\dados\" and "X08.SEQ".
            For intI = VBLibrary.VB6Methods.Len6(txtdsCaminho.Text) To 1 Step -1
                If InStr(intI, txtdsCaminho.Text, "\", CompareMethod.Text) > 0 Then
                    strDiretorio = Mid(txtdsCaminho.Text, 1, InStr(intI, txtdsCaminho.Text, "\", CompareMethod.Text))
                    vntArquivo = Mid(txtdsCaminho.Text, VBLibrary.VB6Methods.Len6(strDiretorio) + 1, VBLibrary.VB6Methods.Len6(txtdsCaminho.Text))
                    Exit For
                End If
            Next

            If vntArquivo = "" Or vntArquivo = "" Then
                txtdsCaminho.Clear()
                Exit Sub
            End If

            Dim strArquivoExiste As String

            ' Dir returns an empty string when nothing in the directory matches, which is treated
            ' as an invalid path.
            strArquivoExiste = VBLibrary.VB6Methods.Dir6(strDiretorio, FileAttribute.Normal)

            If strArquivoExiste = "" Then
                supSMsgBox("O caminho informado é inválido.", 48)
                supVoltaCampo(txtdsCaminho)
                Exit Sub
            End If

            VBLibrary.VB6FileMethods.FileOpen6(1, txtdsCaminho.Text, Microsoft.VisualBasic.OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            Do While Not VBLibrary.VB6FileMethods.EOF6(1)
                Dim line As New CodigoOrgao
                ' Only the first 89 characters are used. Lines containing "#" are skipped; the
                ' code is characters 1–4, padded to 4 digits, and the description is characters
                ' 29–88.
                Dim lineAuxiliar = Mid(VBLibrary.VB6FileMethods.FileLineInput6(1), 1, 89).Trim
                If lineAuxiliar.Contains("#") Then
                Else
                    line.Codigo = Mid(lineAuxiliar, 1, 4).Trim.PadLeft(4, "0")
                    line.Descricao = Mid(lineAuxiliar, 29, 60).Trim
                    lstCodigoOrgao.Add(line)
                End If
            Loop

            VBLibrary.VB6FileMethods.FileClose6(1)

            HabilitarComboGrid()
            GerarComboCodigoOrgao()
            LimparCamposInvalidos()
            tgrnrCampo.Refresh(0)
            arquivoCarregado = True
            supVoltaCampo(cboRefLocalContabil)

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the file dialog, modal and filtered to names ending in "08.SEQ", and builds the path
    ''' from the chosen directory and file. It also records today as the import date, which is only
    ''' in memory until Grava. Column 5 is cleared, and TAB then leaves the field so
    ''' txtdsCaminho_Leave parses the file.
    ''' </summary>
    Public Sub txtdsCaminho_ButtonClick()

        Try

            VBLibrary.VB6Methods.DoEvents6()

            frmCaminhoArquivo.Caption = "Arquivos SEQ 08 (*08.SEQ)" 'Atendimento a chamada 44306 - Ajuste de parametrizado para de para de indicador funcional
            frmCaminhoArquivo.filArquivo.Pattern = "*08.SEQ"
            frmCaminhoArquivo.Show(1, Nothing)
            txtdsCaminho.Text = frmCaminhoArquivo.dirDiretorio.Path & "\" & frmCaminhoArquivo.filArquivo.FileName

            If Not txtdsCaminho.Text.ToLower.Contains(".seq") Then
                txtdsCaminho.Clear()
                Exit Sub
            End If

            arquivoSeq.DataImportacao = Now.Date
            mskDtArquivoSeq.Text = arquivoSeq.DataImportacao.ToString("dd/MM/yyyy")
            frmCaminhoArquivo.filArquivo.Visible = True
            frmCaminhoArquivo.lblArquivo.Visible = True

            VBLibrary.VB6Methods.Unload6(frmCaminhoArquivo)

            tgrnrCampo.Column(5).VList.Clear()

            SendKeys("{TAB}", False)

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        Finally
            VBLibrary.VB6Methods.Unload6(frmCaminhoArquivo)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the rows that have an organ code. The grid list itself is left untouched.
    ''' </summary>
    Private Function RemoverRegistrosSemParametrizacao() As List(Of LocalTrabalho)

        Dim listaLocalTrabalhoRemovidos As New List(Of LocalTrabalho)
        For Each local In ListaLocalTrabalhoParaPreencherGrid
            If Not local.CodigoOrgao = "" Then listaLocalTrabalhoRemovidos.Add(local)
        Next

        Return listaLocalTrabalhoRemovidos

    End Function

    ''' <summary>
    ''' The lookup result supplies the code through supRetiraRetorno and the description from
    ''' glbItemSelect.
    ''' </summary>
    Public Sub mskcdIndicadorFuncional_ButtonClick()


        Try
            VBLibrary.VB6Methods.DoEvents6()

            VBLibrary.VB6Methods.Screen6.MousePointer = 11 'enumMousePointer.vbHourglass
            glbParametro = ""
            ConsultaTabela("Indicador Funcional", "")

            If glbItemSelect <> "" Then
                mskcdIndicadorFuncional.Text = supRetiraRetorno()
                mskcdIndicadorFuncional.Description = CStr(glbItemSelect)
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = 0 '.vbDefault

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Acts only when focus moves into the grid in indicator mode. An unknown indicator sends focus
    ''' back; otherwise row values are cleared if the indicator changed.
    ''' </summary>
    Public Sub mskcdIndicadorFuncional_Leave()

        If Form.ActiveControl6 Is tgrnrCampo AndAlso cboRefLocalContabil.ListIndex = 1 Then

            mskcdIndicadorFuncional.Description = localTrabalhoDAO.BuscaNomeIndicadorFuncional(CInt(mskcdIndicadorFuncional.Text))

            If mskcdIndicadorFuncional.Description = "" And cboRefLocalContabil.ListIndex = 1 Then
                supSMsgBox("Indicador Funcional é inválido.", 48)
                supVoltaCampo(mskcdIndicadorFuncional)
                Exit Sub
            End If

            LimparIdicadorFuncinalAoAlterar()
            tgrnrCampo.Refresh(0)
        End If

    End Sub

    ''' <summary>
    ''' Column 2 values are sequences looked up for one specific indicator, so changing the
    ''' indicator zeroes them all.
    ''' </summary>
    Public Sub LimparIdicadorFuncinalAoAlterar()

        If Not indicadorFuncionalEscolhido = CInt(mskcdIndicadorFuncional.Text) Then

            indicadorFuncionalEscolhido = CInt(mskcdIndicadorFuncional.Text)
            LimparCamposDinamicos()

        End If

    End Sub

    ''' <summary>
    ''' Only valorLocalContabil is reset; organ codes are kept.
    ''' </summary>
    Public Sub LimparCamposDinamicos()

        For x = 0 To ListaLocalTrabalhoParaPreencherGrid.Count - 1
            ListaLocalTrabalhoParaPreencherGrid.Item(x).valorLocalContabil = 0
        Next

    End Sub

    ''' <summary>
    ''' True when more than one row of the same work location has value 0; RowDelete uses it to
    ''' allow removing a value-0 row only while another remains.
    ''' </summary>
    Public Function VerificarSeHaDuplicidadeLocalContabilPadrao(localSelecionado As LocalTrabalho) As Boolean

        Dim listaLocalTrabalhoDuplicado = ListaLocalTrabalhoParaPreencherGrid.Where(Function(l) l.CdLocalTrabalho = localSelecionado.CdLocalTrabalho And l.valorLocalContabil = 0)

        If listaLocalTrabalhoDuplicado.Count > 1 Then
            Return True
        End If

        Return False

    End Function
End Class
