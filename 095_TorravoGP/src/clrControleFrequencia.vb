' Drives a monthly attendance-check screen for employees. Form_Load builds a work table named
' after the timer and the user, fills the occurrence-type combo and defines the grid columns.
' Pesquisa fills that table from the filters and the selection criteria, and
' CarregaGridFuncionario loads the rows into glfGrid. Clicking column 12 saves a toggled status
' inside a transaction, and double-clicking opens the occurrence form and then refreshes that one
' row. The work table name, dadosSelecaoFuncionario and glfGrid are shared by every handler, and
' Form_Unload drops the table.
Option Strict Off
Option Explicit On

Imports GP.Comum
Imports GP.Dominio
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrControleFrequencia
    Inherits SUControlador
    ''' <summary>
    ''' Passes the form to SUControlador, which binds it to the public control fields declared
    ''' below.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Selection criteria shared with GPForms.frmSeleciona. Its dtDe is the reference competence
    ''' read by the search refresh, the tooltips, the pictures, the report and the occurrence form.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Set to -1 in Form_Load and cleared to 0 by the first Form_Paint, so Limpa_form runs on the
    ''' first paint only.
    ''' </summary>
    Dim locPrimeiraVez As Short

    ''' <summary>
    ''' Wraps trgGradeFuncionario. Dados is a single row cursor used by every handler, so each
    ''' handler sets Dados.Index to the row it needs before it reads fields.
    ''' </summary>
    WithEvents glfGrid As clsGridData
    Private glfClsControleFrequencia_lazy As clsControleFrequenciaBLL
    ''' <summary>
    ''' Creates the BLL on first use and keeps the same instance afterwards. Its
    ''' glfListaDadosTabelaTemporaria result is what CarregaGridFuncionario and AtualizaColunasGrid
    ''' both read after their queries.
    ''' </summary>
    Private Property glfClsControleFrequencia As clsControleFrequenciaBLL
        Get
            If glfClsControleFrequencia_lazy Is Nothing Then
                glfClsControleFrequencia_lazy = New clsControleFrequenciaBLL
            End If
            Return (glfClsControleFrequencia_lazy)
        End Get
        Set(value As clsControleFrequenciaBLL)
            glfClsControleFrequencia_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Name of the per-session work table. It is empty until Form_Load creates the table, and
    ''' Form_Unload drops the table only when a name was set.
    ''' </summary>
    Dim locTabelaWorkFiltro As String = ""
    Dim glfSortCampo As String = ""

    Public WithEvents trgGradeFuncionario As SUControls.ISUGrid
    Public WithEvents chkSomenteRegistroNaoVerificado As SUControls.ISUCheckBox
    Public WithEvents chkSomenteMatriculacomlancamento As SUControls.ISUCheckBox
    Public WithEvents cboTipoOcorrencia As SUControls.ISUComboBox
    Public WithEvents fraFiltro As SUControls.ISUFrame
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtRef As SUControls.ISUMask
    Public WithEvents txtcdMatricula As SUControls.ISUMask
    Public WithEvents txtnmPessoa As SUControls.ISUMask
    Friend WithEvents LstImagens As SUControls.SUImageList

    ''' <summary>
    ''' Refreshes one grid row after the occurrence form closes. It recomputes that employee's rows
    ''' in the work table, reads them back, and either removes the grid row or copies the two status
    ''' flags into it.
    ''' </summary>
    Private Sub AtualizaColunasGrid()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Moves the cursor to the selected row so that CD_MATRICULA and SQ_CONTRATO below belong
        ' to the row the user double-clicked.
        glfGrid.Dados.Index = trgGradeFuncionario.RowIndex
        Dim locLinhaAtual As Short
        locLinhaAtual = trgGradeFuncionario.RowIndex
        ' Passes the same filter values as Insert_Tabela_Temporaria, so the recomputed rows follow
        ' the filters that are currently shown.
        glfClsControleFrequencia.Update_Tabela_Temporaria(locTabelaWorkFiltro, chkSomenteMatriculacomlancamento.Value, chkSomenteRegistroNaoVerificado.Value, cboTipoOcorrencia.ListIndex, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario, glfGrid.Dados.FieldByName("CD_MATRICULA").AsString, glfGrid.Dados.FieldByName("SQ_CONTRATO").AsInteger)

        Dim contApoio As New clsContainer

        glfClsControleFrequencia.ObtemDadosPorMatricula(locTabelaWorkFiltro, glfGrid.Dados.FieldByName("CD_MATRICULA").AsString, glfGrid.Dados.FieldByName("SQ_CONTRATO").AsInteger)

        ' EOF means the work table no longer holds this employee under the current filters, so the
        ' row leaves the grid instead of being updated.
        If glfClsControleFrequencia.glfListaDadosTabelaTemporaria.EOF Then
            glfGrid.Dados.Delete()
            ' After the delete, the saved position points at the row that followed the removed
            ' one, and the cursor is resynchronised to it.
            trgGradeFuncionario.RowIndex = locLinhaAtual
            glfGrid.Dados.Index = trgGradeFuncionario.RowIndex
            glfGrid.Atualiza()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            contApoio = glfClsControleFrequencia.glfListaDadosTabelaTemporaria
            contApoio.MoveFirst()
            While Not contApoio.EOF
                ' The work table stores 1/0 integers, while the grid columns are Boolean, so each
                ' field is converted. When several rows come back, each one overwrites the same
                ' grid row and the last row wins.
                glfGrid.Dados.Fields("IN_StatusFrequencia").Value = (contApoio.Fields("IN_StatusFrequencia").AsInteger = 1)
                glfGrid.Dados.Fields("ControleOcorrencia").AsBoolean = contApoio.Fields("ControleOcorrencia").AsInteger = 1
                contApoio.MoveNext()
            End While
            contApoio = Nothing

        End If

        ' Redraws only the edited row rather than the whole grid.
        glfGrid.AtualizaLinha(locLinhaAtual)
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Fills the occurrence-type combo. A blank entry with ItemData 0 comes first, so ListIndex 0
    ''' means no type filter, and the types follow with their IDs. The searches and the report pass
    ''' ListIndex, not ItemData. If ObtemTodos returns nothing, not even the blank entry is added.
    ''' </summary>
    Public Function CarregaComponenteTipoOcorrencia()
        Dim contApoio As New clsControleFrequenciaTipoBLL
        contApoio.ObtemTodos()

        If Not contApoio.glfDados.EOF Then
            contApoio.glfDados.MoveFirst()
            cboTipoOcorrencia.additem("", -1)
            cboTipoOcorrencia.itemdata(cboTipoOcorrencia.newindex) = 0
            While Not contApoio.glfDados.EOF
                cboTipoOcorrencia.additem(contApoio.DS_TIPO, -1)
                cboTipoOcorrencia.itemdata(cboTipoOcorrencia.newindex) = contApoio.ID
                contApoio.glfDados.MoveNext()
            End While
            contApoio = Nothing
        End If

    End Function
    ''' <summary>
    ''' False locks the filter frame and the Seleciona/Pesquisa buttons while a result is on screen.
    ''' Limpa_form passes True to unlock them for a new search.
    ''' </summary>
    Private Sub HabilitaDesabilitaCampos(ByVal parOpcao As Boolean)

        fraFiltro.Enabled = parOpcao
        sbbButtonBar.Buttons("Seleciona").Enabled = parOpcao
        sbbButtonBar.Buttons("Pesquisa").Enabled = parOpcao

    End Sub
    ''' <summary>
    ''' Empties the grid data and rebuilds the grid, so the columns remain but no rows do.
    ''' </summary>
    Private Sub LimpaGridFuncionario()
        glfGrid.Dados.DeleteAll()
        MontaGridFuncionario()
    End Sub
    ''' <summary>
    ''' Rewinds the cursor, rebuilds the grid from Dados and re-enables the grid. It is shared by
    ''' the clearing path and the loading path.
    ''' </summary>
    Private Sub MontaGridFuncionario()

        'Escolha do próximo registro

        glfGrid.Dados.MoveFirst()

        'Montagem da Grade

        glfGrid.MontaGrid()

        glfGrid.Atualiza()

        trgGradeFuncionario.Enabled = True

    End Sub
    ''' <summary>
    ''' Runs the search. The competence is built as "01/" plus the mm/yyyy mask text, so MM/YYYY
    ''' becomes 01/MM/YYYY, the first day of that month. The work table is filled from the
    ''' checkboxes, the combo index and the selection, and the grid is then loaded from it.
    ''' </summary>
    Private Sub CmdBotaoPesquisa_Click()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glfClsControleFrequencia.Insert_Tabela_Temporaria(locTabelaWorkFiltro, glbCdEmpresa, chkSomenteMatriculacomlancamento.Value, chkSomenteRegistroNaoVerificado.Value, cboTipoOcorrencia.ListIndex, "01/" & mskDtRef.FormattedText, dadosSelecaoFuncionario)

            CarregaGridFuncionario()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch er As Exception

            ' Errors are reported through supTrataErro using the VB Err object rather than the
            ' caught exception.
            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Drops the work table created in Form_Load so the per-user table does not outlive the form.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            'Limpa tabela temporária
            If locTabelaWorkFiltro <> "" Then
                glfClsControleFrequencia.DropTabela(locTabelaWorkFiltro)
            End If

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Builds a multi-line tooltip for a cell from hidden columns of the same row, with lines
    ''' joined by CR LF. Value is ByRef, so whatever it holds on entry takes part in the non-blank
    ''' checks below.
    ''' </summary>
    Public Sub glfGrid_FetchToolTip(ByVal row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfGrid.FetchToolTip

        Try

            glfGrid.Dados.Index = row

            Select Case ColumnName
                Case "nmCargo"
                    If LTrim(glfGrid.Dados.FieldByName("CD_LOTACAO").AsString) <> "" Then
                        Value = glfGrid.Dados.FieldByName("CD_LOTACAO").AsString & Chr(13) & Chr(10) & LTrim(glfGrid.Dados.FieldByName("NM_LOTACAO").AsString)
                    End If
                ' Each later part is appended after a line break when Value already has text, and
                ' otherwise it becomes Value. For example, with an empty leave reason, a
                ' concession period P and a termination T with cause C, the result is P, then T,
                ' then C, on three lines.
                Case "SituacaoFuncional"
                    If LTrim(glfGrid.Dados.FieldByName("SituacaoMotivoAfastamento").AsString) <> "" Then
                        Value = glfGrid.Dados.FieldByName("SituacaoMotivoAfastamento").AsString & Chr(13) & Chr(10) & glfGrid.Dados.FieldByName("InformacoesAfast").AsString

                    End If
                    If (LTrim(Value) <> "") And (glfGrid.Dados.FieldByName("SituacaoPeriodoConcessao").AsString <> "") Then
                        Value = Value & Chr(13) & Chr(10) & glfGrid.Dados.FieldByName("SituacaoPeriodoConcessao").AsString
                    ElseIf glfGrid.Dados.FieldByName("SituacaoPeriodoConcessao").AsString <> "" Then
                        Value = glfGrid.Dados.FieldByName("SituacaoPeriodoConcessao").AsString
                    End If

                    If (LTrim(Value) <> "") And (glfGrid.Dados.FieldByName("SituacaoDesligamento").AsString <> "") Then
                        Value = Value & Chr(13) & Chr(10) & glfGrid.Dados.FieldByName("SituacaoDesligamento").AsString & Chr(13) & Chr(10) & glfGrid.Dados.FieldByName("CausaDesligamento").AsString
                    ElseIf glfGrid.Dados.FieldByName("SituacaoDesligamento").AsString <> "" Then
                        Value = glfGrid.Dados.FieldByName("SituacaoDesligamento").AsString & Chr(13) & Chr(10) & glfGrid.Dados.FieldByName("CausaDesligamento").AsString
                    End If

                    If (LTrim(Value) <> "") And (glfGrid.Dados.FieldByName("SituacaoCedencia").AsString <> "") Then
                        Value = Value & Chr(13) & Chr(10) & glfGrid.Dados.FieldByName("SituacaoCedencia").AsString
                    ElseIf glfGrid.Dados.FieldByName("SituacaoCedencia").AsString <> "" Then
                        Value = glfGrid.Dados.FieldByName("SituacaoCedencia").AsString
                    End If

                ' When there is leave information, the tooltip shows the leave description, the
                ' leave details and the absences. When there is none, it shows only the absences,
                ' and with neither it shows nothing.
                Case "Info"
                    If LTrim(glfGrid.Dados.FieldByName("InformacoesAfast").AsString) <> "" Then
                        Value = glfGrid.Dados.FieldByName("InformacoesDescAfast").AsString & Chr(13) & Chr(10) & glfGrid.Dados.FieldByName("InformacoesAfast").AsString & Chr(13) & Chr(10) & glfGrid.Dados.FieldByName("InformacoesFaltas").AsString
                    ElseIf LTrim(glfGrid.Dados.FieldByName("InformacoesFaltas").AsString) <> "" Then
                        Value = glfGrid.Dados.FieldByName("InformacoesFaltas").AsString
                    End If
                Case "InfoNascimento"
                    ' The month of birth is compared with the month of the reference competence,
                    ' so the birthday note appears for every employee born in the month under
                    ' review.
                    If Month(glfGrid.Dados.FieldByName("DtNascimento").AsDate) = Month(dadosSelecaoFuncionario.dtDe) Then
                        Value = "Aniversário em " & VB6Methods.Format6(glfGrid.Dados.FieldByName("DtNascimento").AsDate, "dd/mm", 0, 0)
                    End If

            End Select

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Prints the report over the work table filled by the last Pesquisa, so the report follows the
    ''' filters that were applied at that search.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim locRel As New clsControleFrequenciaREL

        Try

            locRel.DT_INICIO = dadosSelecaoFuncionario.dtDe
            ' The last day of the month is one month ahead minus one day. Starting from the 1st of
            ' a 30-day month, adding a month gives the 1st of the next month, and one day back
            ' gives the 30th.
            locRel.DT_FIM = VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, dadosSelecaoFuncionario.dtDe))
            locRel.IN_CONTRA_CHEQUE = 0
            locRel.SomenteMatriculacomlancamento = CShort(chkSomenteMatriculacomlancamento.Value)
            locRel.SomenteRegistroNaoVerificado = CShort(chkSomenteRegistroNaoVerificado.Value)
            locRel.TipoOcorrencia = CShort(cboTipoOcorrencia.ListIndex)
            ' Index 0 is the blank combo entry and -1 means no selection, so both are printed as
            ' "Todas".
            If cboTipoOcorrencia.ListIndex < 1 Then
                locRel.dsTipoOcorrencia = "Todas"
            Else
                locRel.dsTipoOcorrencia = cboTipoOcorrencia.text
            End If
            locRel.TabelaTemporaria = locTabelaWorkFiltro
            If Not locRel.ImprimeRelatorio(dadosSelecaoFuncionario) Then
                supSMsgBox(locRel.ObtemErro, 48)
            End If

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Routes the button-bar names to their actions. "Verbas Flex" opens its form modally. Errors
    ''' here are shown as a translated message box instead of going through supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Seleciona"

                    cmdSeleciona_Click()

                Case "Pesquisa"

                    CmdBotaoPesquisa_Click()

                Case "Verbas Flex"
                    MovimentForms.frmControleFrequenciaVerba.Show(1, Nothing)

            End Select

        Catch er As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub


    ''' <summary>
    ''' Toggles the saved status when column index 12 is clicked. If Obtem returns False, nothing is
    ''' written. When no record exists for the employee, contract and competence, a new one is
    ''' inserted. The new IN_STATUS is 1 when the grid holds 0 and 0 otherwise.
    ''' </summary>
    Public Sub trgGradeFuncionario_ClickOnPoint(ByVal row As Integer, ByVal Col As Short, ByVal Button As Short, ByRef Cancel As Boolean)

        Dim locControleFrequenciaBLL As New clsControleFrequenciaBLL

        Try

            Select Case Col

                Case 12
                    glfGrid.Dados.Index = row

                    locControleFrequenciaBLL = New clsControleFrequenciaBLL
                    ' CD_MATRICULA and SQ_CONTRATO are converted to numbers here. Non-numeric text
                    ' throws before any transaction begins, and the Catch below handles it.
                    If locControleFrequenciaBLL.Obtem(CDbl(glfGrid.Dados.Fields("CD_MATRICULA").AsString), CShort(glfGrid.Dados.Fields("SQ_CONTRATO").AsString), "01/" & mskDtRef.FormattedText) Then
                        supBeginTrans()
                        If locControleFrequenciaBLL.glfDados.EOF Then
                            locControleFrequenciaBLL.glfDados.Insert()
                            locControleFrequenciaBLL.CD_MATRICULA = glfGrid.Dados.Fields("CD_MATRICULA").AsString
                            locControleFrequenciaBLL.SQ_CONTRATO = glfGrid.Dados.Fields("SQ_CONTRATO").AsString
                            locControleFrequenciaBLL.DT_COMPETENCIA = "01/" & mskDtRef.FormattedText
                        End If
                        If glfGrid.Dados.Fields("IN_StatusFrequencia").AsInteger = 0 Then
                            locControleFrequenciaBLL.IN_STATUS = 1
                        Else
                            locControleFrequenciaBLL.IN_STATUS = 0
                        End If
                        ' Grava receives the Tag of the main form's frequency menu item. A False
                        ' result rolls back the transaction and shows the BLL error, and True
                        ' commits.
                        If Not locControleFrequenciaBLL.Grava(CObj(modGPLIB.mdiPrincipal).menuContFrequencia.Tag) Then
                            supRollback()
                            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                            supSMsgBox(locControleFrequenciaBLL.ObtemErro, 48)
                            Exit Sub
                        Else
                            supCommitTrans()
                        End If
                    End If
            End Select

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ' quando clica no botão dos lançamentos é chamada a tela normal de lançamento
    Public Sub trgGradeFuncionario_DblClick()

        ' The dictionary passes matricula, contract, name and competence to the occurrence form.
        ' CompareMode 1 makes the keys case-insensitive and is set while the dictionary is still
        ' empty, as it must be.
        Dim locObj As Object = Nothing

        Try

            ' Column index 12 is the status toggle handled by ClickOnPoint, so a double-click
            ' there does not open the occurrence form.
            If trgGradeFuncionario.ColumnIndex = 12 Then Exit Sub

            locObj = VB6Methods.CreateObject6("Scripting.Dictionary", "")
            glfGrid.Dados.Index = trgGradeFuncionario.RowIndex
            locObj.CompareMode = 1
            locObj("Matricula") = glfGrid.Dados.Fields("CD_MATRICULA").AsString
            locObj("Contrato") = glfGrid.Dados.Fields("sq_contrato").AsString
            locObj("Nome") = glfGrid.Dados.Fields("nmPessoa").AsString
            locObj("Competencia") = dadosSelecaoFuncionario.dtDe

            ' The occurrence form is prepared, given the parameters and shown modally. Because of
            ' this, the row is refreshed only after the user closes that form.
            MovimentForms.frmControleFrequenciaOcorrencia.InicializaGrid()
            MovimentForms.frmControleFrequenciaOcorrencia.AmbienteIntegrado(locObj)
            MovimentForms.frmControleFrequenciaOcorrencia.Show(1, Nothing)

            AtualizaColunasGrid()

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Supplies the icons for the image columns on the desktop only. Indexes 9, 8 and 11 take
    ''' images 1, 3 and 2 of LstImagens when their condition holds for the row. Otherwise ThePicture
    ''' is left untouched.
    ''' </summary>
    Public Sub trgGradeFuncionario_FetchPicture(ByVal row As Integer, ByVal Col As Short, ByRef ThePicture As System.Drawing.Image)

        Try

            If Not supAmbienteDesktop() Then Exit Sub

            glfGrid.Dados.Index = row

            If Col = 9 Then
                If Month(glfGrid.Dados.FieldByName("DtNascimento").AsDate) = Month(dadosSelecaoFuncionario.dtDe) Then
                    ThePicture = LstImagens.ListImages(1).Picture
                End If
            ElseIf Col = 8 Then
                ' LTrim is applied only to the leave text. The absences field counts as present
                ' even when it holds only spaces.
                If LTrim(glfGrid.Dados.FieldByName("InformacoesAfast").AsString) <> "" Or glfGrid.Dados.FieldByName("InformacoesFaltas").AsString <> "" Then
                    ThePicture = LstImagens.ListImages(3).Picture
                End If
            ElseIf Col = 11 Then
                If glfGrid.Dados.FieldByName("ControleOcorrencia").AsBoolean Then
                    ThePicture = LstImagens.ListImages(2).Picture
                End If
            End If


        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Incremental search by matricula that stops at the first row whose value starts with the
    ''' typed text, ignoring case. Empty text matches the first row, because InStr with an empty
    ''' search string returns the start position 1. The name box is cleared so that only one search
    ''' criterion is active.
    ''' </summary>
    Public Sub txtcdmatricula_Change()

        Try
            Dim locIndexServidor As Double

            txtnmPessoa.Clear()

            locIndexServidor = glfGrid.Dados.Index

            glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF
                If InStr(1, UCase(glfGrid.Dados.Fields("CD_MATRICULA").AsString), UCase(txtcdMatricula.Text)) = 1 Then
                    Exit While
                End If
                glfGrid.Dados.MoveNext()
            End While

            trgGradeFuncionario.RowIndex = glfGrid.Dados.Index

            glfGrid.Atualiza()

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same prefix search when the box's button is clicked, reading the field named
    ''' "Matrícula", without clearing the name box.
    ''' </summary>
    Public Sub txtCdMatricula_ButtonClick()

        Try
            Dim locIndexServidor As Double

            locIndexServidor = glfGrid.Dados.Index

            glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF
                If InStr(1, UCase(glfGrid.Dados.Fields("Matrícula").AsString), UCase(txtcdMatricula.Text)) = 1 Then
                    Exit While
                End If
                glfGrid.Dados.MoveNext()
            End While

            trgGradeFuncionario.RowIndex = glfGrid.Dados.Index

            glfGrid.Atualiza()

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Clear button: resets the filters and empties the grid through Limpa_form.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Limpa_form()

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Sets up the selection dialog flags and shows it. The dialog writes the chosen criteria and
    ''' dates back into dadosSelecaoFuncionario.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "X"
            dadosSelecaoFuncionario.inEscondeGuiaClassificacao = False
            dadosSelecaoFuncionario.inEscondeGuiaFiltro = False
            dadosSelecaoFuncionario.inEscondeGuiaQuebra = True
            dadosSelecaoFuncionario.inEscondeGuiaSelecao = False
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Forces dtDe to the first day of its month and mirrors it as mm/yyyy in mskDtRef,
            ' which Pesquisa and ClickOnPoint read back as the competence.
            dadosSelecaoFuncionario.dtDe = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskDtRef.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Prepares the screen. It keeps the grid's margins across maximising, sets the reference
    ''' month, creates the work table and builds the combo and the grid.
    ''' </summary>
    Public Sub Form_Load()
        Dim locLargura As Integer
        Dim locAltura As Integer

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Form)

            locPrimeiraVez = -1

            If supAmbienteDesktop() Then
                ' Left plus the right margin equals the form width minus the grid width. For a
                ' form 1000 wide holding a grid at Left 20 and Width 900, this gives 100. After
                ' maximising to 1500, the grid becomes 1400 wide, and the height is handled the
                ' same way.
                locLargura = CObj(trgGradeFuncionario).Left + (CObj(Form).Width - (CObj(trgGradeFuncionario).Left + CObj(trgGradeFuncionario).Width))
                locAltura = CObj(trgGradeFuncionario).Top + (CObj(Form).Height - (CObj(trgGradeFuncionario).Top + CObj(trgGradeFuncionario).Height))
            End If
            MaximizaForm(Form)

            If supAmbienteDesktop() Then
                CObj(trgGradeFuncionario).Width = (CObj(Form).Width - locLargura)
                CObj(trgGradeFuncionario).Height = (CObj(Form).Height - locAltura)
            End If

            mskDtRef.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtDe = glbDtRef
            ' dtAte is the last day of glbDtRef's month: the 1st of the month, plus one month,
            ' minus one day.
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)))
            If supAmbienteDesktop() Then
                ' Both search boxes share one position because only one of them is visible at a
                ' time. The name box is the default.
                CObj(txtnmPessoa).Left = CObj(txtcdMatricula).Left
            End If
            txtnmPessoa.Visible = True
            txtcdMatricula.Visible = False
            glfClsControleFrequencia.CriaEstrutura()
            ' Timer is the number of seconds since midnight, formatted to six digits, and the user
            ' code is padded to four. For example, 45296.7 and user 12 give
            ' CtFreq_045297_Usu_0012.
            locTabelaWorkFiltro = "CtFreq_" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0) & "_Usu_" & VB6Methods.Format6(glbCdUsuario, "0000", 0, 0)
            glfClsControleFrequencia.CriaTabela(locTabelaWorkFiltro)

            ' The combo must be filled before the first Form_Paint runs Limpa_form, which sets
            ' ListIndex to 0.
            CarregaComponenteTipoOcorrencia()
            InicializaGradeFuncionario()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Binds a new clsGridData to the grid and defines every column in display order, then builds
    ''' the grid. Hidden columns carry the values used by the tooltips, the pictures and the
    ''' refresh, which other methods read through FieldByName with these exact names.
    ''' </summary>
    Private Sub InicializaGradeFuncionario()

        Dim locColuna As clsGridColumn

        glfGrid = New clsGridData
        glfGrid.Grid = trgGradeFuncionario

        ' Rows cannot be added or removed by the user. Only the code removes them, through Delete
        ' in AtualizaColunasGrid and DeleteAll.
        glfGrid.PermiteExcluirRegistros = False

        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True
        glfGrid.PermiteOrdenarEditavel = False

        trgGradeFuncionario.Editable = True
        If supAmbienteDesktop() Then
            CObj(trgGradeFuncionario).Sorted = False
            CObj(trgGradeFuncionario).ExitMode = SUGridSelectionExitMode.SUGridExitBehaviorLeaveSelected
        End If

        'grid

        glfGrid.AdicionaColuna("CD_MATRICULA", enuGridColumnType.Texto, "Matrícula")
        locColuna = glfGrid.ColunaPorNome("CD_MATRICULA")
        locColuna.Editavel = False
        locColuna.Visivel = True
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 10
        locColuna.AlinhamentoConteudo = SUGridAlignment.Right
        locColuna.AlinhamentoTitulo = SUGridAlignment.Right
        ' Shows the matricula with its last digit after a hyphen.
        locColuna.Mascara = "######-#"

        glfGrid.AdicionaColuna("SQ_CONTRATO", enuGridColumnType.Texto, "Cont.")
        locColuna = glfGrid.ColunaPorNome("SQ_CONTRATO")
        locColuna.Editavel = False
        locColuna.Visivel = True
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 5
        locColuna.AlinhamentoConteudo = SUGridAlignment.Right
        locColuna.AlinhamentoTitulo = SUGridAlignment.Right

        glfGrid.AdicionaColuna("nmPessoa", enuGridColumnType.Texto, "Nome")
        locColuna = glfGrid.ColunaPorNome("nmPessoa")
        locColuna.Editavel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 45
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("DT_ADMISSAO", enuGridColumnType.Data, "Data Admissão")
        locColuna = glfGrid.ColunaPorNome("DT_ADMISSAO")
        locColuna.Editavel = False
        locColuna.Visivel = True
        locColuna.Mascara = "DD/MM/YYYY"
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 13
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left


        glfGrid.AdicionaColuna("nmCargo", enuGridColumnType.Texto, "Cargo")
        locColuna = glfGrid.ColunaPorNome("nmCargo")
        locColuna.Editavel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 45
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("Jornada", enuGridColumnType.Texto, "Jornada")
        locColuna = glfGrid.ColunaPorNome("Jornada")
        locColuna.Editavel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 25
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("SituacaoFuncional", enuGridColumnType.Texto, "Situação")
        locColuna = glfGrid.ColunaPorNome("SituacaoFuncional")
        locColuna.Editavel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        ' This column gets its own scroll bar, and its width is set separately from its size.
        locColuna.BarraRolagemColuna = 1
        locColuna.Tamanho = 35
        locColuna.Largura = 30
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("Info", enuGridColumnType.Imagem, "")
        locColuna = glfGrid.ColunaPorNome("Info")
        locColuna.Editavel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 3
        locColuna.AlinhamentoTitulo = SUGridAlignment.Center
        locColuna.AlinhamentoConteudo = SUGridAlignment.Center

        glfGrid.AdicionaColuna("InfoNascimento", enuGridColumnType.Imagem, "")
        locColuna = glfGrid.ColunaPorNome("InfoNascimento")
        locColuna.TipoColuna = enuGridColumnType.Imagem
        locColuna.Editavel = False
        locColuna.Visivel = True
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 3
        locColuna.AlinhamentoConteudo = SUGridAlignment.Center
        locColuna.AlinhamentoTitulo = SUGridAlignment.Center


        glfGrid.AdicionaColuna("DtNascimento", enuGridColumnType.Data, "")
        locColuna = glfGrid.ColunaPorNome("DtNascimento")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 10
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left


        glfGrid.AdicionaColuna("Ocorrência", enuGridColumnType.Imagem, "")
        locColuna = glfGrid.ColunaPorNome("Ocorrência")
        locColuna.TipoColuna = enuGridColumnType.Imagem
        locColuna.Editavel = False
        locColuna.Visivel = True
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 3
        locColuna.AlinhamentoConteudo = SUGridAlignment.Center
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left

        ' This is the only editable column. It holds a Boolean converted from the 1/0 value stored
        ' in the work table.
        glfGrid.AdicionaColuna("IN_StatusFrequencia", enuGridColumnType.Booleano, "Verificado")
        locColuna = glfGrid.ColunaPorNome("IN_StatusFrequencia")
        locColuna.Editavel = True
        locColuna.Visivel = True
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 10
        locColuna.AlinhamentoConteudo = SUGridAlignment.Center
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left


        glfGrid.AdicionaColuna("ControleOcorrencia", enuGridColumnType.Booleano, "")
        locColuna = glfGrid.ColunaPorNome("ControleOcorrencia")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 3
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left


        glfGrid.AdicionaColuna("CD_CARGO", enuGridColumnType.Numerico, "")
        locColuna = glfGrid.ColunaPorNome("CD_CARGO")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 3
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("InformacoesAfast", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("InformacoesAfast")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("InformacoesFaltas", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("InformacoesFaltas")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left


        glfGrid.AdicionaColuna("SituacaoMotivoAfastamento", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("SituacaoMotivoAfastamento")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("SituacaoPeriodoConcessao", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("SituacaoPeriodoConcessao")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("SituacaoDesligamento", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("SituacaoDesligamento")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("CausaDesligamento", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("CausaDesligamento")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("SituacaoCedencia", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("SituacaoCedencia")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("CD_LOCAL", enuGridColumnType.Numerico, "")
        locColuna = glfGrid.ColunaPorNome("CD_LOCAL")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Largura = 3
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left

        glfGrid.AdicionaColuna("CD_LOTACAO", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("CD_LOTACAO")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left


        glfGrid.AdicionaColuna("NM_LOTACAO", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("NM_LOTACAO")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left


        glfGrid.AdicionaColuna("InformacoesDescAfast", enuGridColumnType.Texto, "")
        locColuna = glfGrid.ColunaPorNome("InformacoesDescAfast")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 5
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        ' Hidden. When the grid loads, CarregaGridFuncionario appends its text to the Jornada
        ' column.
        glfGrid.AdicionaColuna("Flex", enuGridColumnType.Texto, "Flex")
        locColuna = glfGrid.ColunaPorNome("Flex")
        locColuna.Editavel = False
        locColuna.Visivel = False
        locColuna.ExibirBotaoConsulta = False
        locColuna.Obrigatorio = False
        locColuna.Tamanho = 20
        locColuna.AlinhamentoTitulo = SUGridAlignment.Left
        locColuna.AlinhamentoConteudo = SUGridAlignment.Left

        ' The grid can only be built after every column has been added.
        glfGrid.MontaGrid()

    End Sub


    ''' <summary>
    ''' Loads the work table into the grid. An empty result shows a warning and clears the form.
    ''' Otherwise the rows are loaded, the filters are locked, and the search box that matches the
    ''' chosen ordering is shown.
    ''' </summary>
    Private Sub CarregaGridFuncionario()

        Dim contLista As New clsContainer

        glfGrid.Dados.DeleteAll()

        glfClsControleFrequencia.ObtemListaDadosTabelaTemporaria(locTabelaWorkFiltro)

        If glfClsControleFrequencia.glfListaDadosTabelaTemporaria.EOF Then
            supSMsgBox("Não há dados a serem consultados!", 48)
            Limpa_form()
        Else

            ' Copies every row of the BLL result into the grid's data, keeping the field names of
            ' the work table.
            glfGrid.Dados.LoadFromContainer(glfClsControleFrequencia.glfListaDadosTabelaTemporaria, "", False)


            glfGrid.Dados.MoveFirst()

            While Not glfGrid.Dados.EOF
                ' Turns the stored 1/0 status into the Boolean the Verificado column expects.
                glfGrid.Dados.FieldByName("IN_StatusFrequencia").Value = (glfGrid.Dados.FieldByName("IN_StatusFrequencia").AsInteger = 1)
                If glfGrid.Dados.FieldByName("Flex").AsString <> "" Then
                    ' For example, a Jornada of J with a Flex value of " F " becomes "J (Flex:F)",
                    ' because the Flex text is trimmed first.
                    glfGrid.Dados.FieldByName("Jornada").Value = glfGrid.Dados.FieldByName("Jornada").AsString & " (Flex:" & Trim(glfGrid.Dados.FieldByName("Flex").AsString) & ")"
                End If
                glfGrid.Dados.MoveNext()
            End While
            MontaGridFuncionario()
            HabilitaDesabilitaCampos(False)
            txtcdMatricula.Enabled = True
            txtnmPessoa.Enabled = True

            ' Ordering "A" shows the name search box. Any other ordering shows the matricula
            ' search box.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                txtnmPessoa.Visible = True
                txtcdMatricula.Visible = False
            Else
                txtnmPessoa.Visible = False
                txtcdMatricula.Visible = True
            End If

            sbbButtonBar.Buttons("Imprime").Enabled = True
        End If

    End Sub


    ''' <summary>
    ''' Reorders the grid data by the given field and rebuilds the grid so the new order is
    ''' displayed.
    ''' </summary>
    Private Sub OrdenaGradePorColuna(ByVal parCampo As String)

        glfGrid.Dados.OrderBy(parCampo)
        glfGrid.MontaGrid()

    End Sub

    Public Sub Form_Paint()

        Try

            ' Runs only on the first paint after Form_Load, so later repaints do not wipe a loaded
            ' result.
            If locPrimeiraVez = -1 Then

                locPrimeiraVez = 0

                Limpa_form()

            End If

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Returns the screen to its searchable state. The search boxes and printing are disabled, the
    ''' checkboxes are cleared, the blank occurrence type is selected, the grid is emptied and the
    ''' filters are unlocked.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            txtcdMatricula.Clear()
            txtcdMatricula.Enabled = False
            txtnmPessoa.Clear()
            txtnmPessoa.Enabled = False
            sbbButtonBar.Buttons("Imprime").Enabled = False

            chkSomenteMatriculacomlancamento.Value = 0
            chkSomenteRegistroNaoVerificado.Value = 0
            cboTipoOcorrencia.ListIndex = 0

            LimpaGridFuncionario()
            HabilitaDesabilitaCampos(True)

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Incremental search by the start of the name, ignoring case, that stops at the first matching
    ''' row. The matricula box is cleared so that only one criterion applies.
    ''' </summary>
    Public Sub txtnmPessoa_Change()

        Dim locIndexServidor As Double

        Try

            txtcdMatricula.Clear()

            locIndexServidor = glfGrid.Dados.Index

            glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF
                If InStr(1, UCase(glfGrid.Dados.Fields("nmPessoa").AsString), UCase(txtnmPessoa.Text)) = 1 Then
                    Exit While
                End If
                glfGrid.Dados.MoveNext()
            End While

            trgGradeFuncionario.RowIndex = glfGrid.Dados.Index

            glfGrid.Atualiza()

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the same name prefix search when the box's button is clicked, without clearing the
    ''' matricula box.
    ''' </summary>
    Public Sub txtnmPessoa_ButtonClick()

        Dim locIndexServidor As Double

        Try

            locIndexServidor = glfGrid.Dados.Index

            glfGrid.Dados.MoveFirst()
            While Not glfGrid.Dados.EOF
                If InStr(1, UCase(glfGrid.Dados.Fields("nmPessoa").AsString), UCase(txtnmPessoa.Text)) = 1 Then
                    Exit While
                End If
                glfGrid.Dados.MoveNext()
            End While

            trgGradeFuncionario.RowIndex = glfGrid.Dados.Index

            glfGrid.Atualiza()

        Catch er As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
End Class
