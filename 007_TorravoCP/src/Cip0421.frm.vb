' Collects filter values for a lookup of budget expense records and turns them into one SQL query
' for a shared result grid. A caller opens the form modally through subMostraTelaConsulta, passing
' a tag that picks main, secondary or combined expense rows and a SQL fragment to append to each
' WHERE. Form_Load prepares masks, the all-sources sentinel and the combo lists; each field's
' Leave handler validates it and fills its description; sbbButtonBar_Consulta reads the fields and
' builds the query. Pick lists and the grid exchange data through globals such as glbWhere,
' glbItemSelect, glbCampo and glbRetorno, which handlers set before each call and read after it.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmParametroConsultaDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' All-nines number as long as the funding-source mask, used as the "all sources" value.
    ''' Form_Load builds it: it starts at 9 and appends one "9" per remaining mask character. With a
    ''' three-character mask, 9 becomes 99, then 999. The funding-source Leave handler and both
    ''' WHERE builders compare against it.
    ''' </summary>
    Private locTodasFonteRecurso As Integer
    ''' <summary>
    ''' No line in this form assigns it; it is only handed to supTiraMascara wherever a mask is
    ''' stripped from a code.
    ''' </summary>
    Private locNivelRetorno As Short
    ''' <summary>
    ''' Filled by funTrataLostFocusCdAplicacao when the application-code field is left. The Consulta
    ''' handler declares a local of the same name and derives its own value from the field text.
    ''' </summary>
    Private locCodigoAplicacao As Integer
    ''' <summary>
    ''' Budget parameters loaded for 1 January of glbExercicio. They supply the funding-source mask
    ''' and the application-code and detailing flags and masks. Released in Form_Unload.
    ''' </summary>
    Private glfParametros As clsParametrosPL
    ''' <summary>
    ''' Expense-nature object whose validity data is loaded for the exercise. It supplies the edit
    ''' mask and the formatting used when the category field is left, and it is reloaded with a
    ''' typed code when the query is built.
    ''' </summary>
    Private glfNaturezaDespesa As clsNaturezaDespesa
    ''' <summary>
    ''' Database binding created in Form_Load around glfNaturezaDespesa. The query builder reads the
    ''' loaded nature's code and level id through its Dados, so the two objects must stay paired.
    ''' </summary>
    Private glfBDNaturezaDespesa As clsObjBancoDados
    ''' <summary>
    ''' Mask for the application-code field. It holds the application-code mask when that parameter
    ''' is on, otherwise the funding-source detailing mask if that one is on, and it stays empty
    ''' when neither is on. It also sets the field's MaxLength.
    ''' </summary>
    Private glfMascaraAplicacao As String = ""
    ''' <summary>
    ''' Edit mask for expense-nature codes. The category KeyPress handler compares the typed length
    ''' against this mask with its separators stripped.
    ''' </summary>
    Private glfMascaraDespesa As String = ""
    ''' <summary>
    ''' SQL fragment supplied by the caller and appended at the end of the WHERE of the main and the
    ''' secondary SELECT. Unload resets it to empty so the next opening does not reuse it.
    ''' </summary>
    Private glfClausulaSQL As String = ""
    ''' <summary>
    ''' Set in Form_Load when the complement service reports transfer types in use for the
    ''' prefecture's state and exercise. It adds the transfer combo and filter, the CD_COMPLEMENTO
    ''' column, its header and width, and raises the grid row limit.
    ''' </summary>
    Private glfUsaTipoTranserencia As Boolean

    ''' <summary>
    ''' Construction goes through the overridden InitializeComponents, which wraps the designer's
    ''' InitializeComponent with ObjectIsInitializing set to True and then back to False, marking
    ''' the span in which controls are being built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' The three code combos share one pattern: opening the list writes "Drop Down" into the
    ''' combo's Tag, and leaving it runs supValidaCampo. Nothing in this form reads the Tag back or
    ''' clears it.
    ''' </summary>
    Private Sub cboTipoDotacao_DropDown() Handles cboTipoDotacao.DropDown

10:     cboTipoDotacao.Tag = "Drop Down"

    End Sub

    ''' <summary>
    ''' Validation of the allocation-type combo is left entirely to the shared supValidaCampo; the
    ''' chosen item's leading digit is read later by the query builder.
    ''' </summary>
    Private Sub cboTipoDotacao_Leave() Handles cboTipoDotacao.Leave

10:     Call supValidaCampo(cboTipoDotacao)

    End Sub

    ''' <summary>
    ''' Marks the sphere combo as opened, in the same way as the allocation-type combo.
    ''' </summary>
    Private Sub cboTipoEsfera_DropDown() Handles cboTipoEsfera.DropDown

10:     cboTipoEsfera.Tag = "Drop Down"

    End Sub

    ''' <summary>
    ''' Shared validation of the sphere combo. Its "1 - Fiscal" style items give the idEsfera filter
    ''' through their first two characters.
    ''' </summary>
    Private Sub cboTipoEsfera_Leave() Handles cboTipoEsfera.Leave

10:     Call supValidaCampo(cboTipoEsfera)

    End Sub

    ''' <summary>
    ''' Marks the link-type combo as opened, in the same way as the other two combos.
    ''' </summary>
    Private Sub cboTipoVinculo_DropDown() Handles cboTipoVinculo.DropDown

10:     cboTipoVinculo.Tag = "Drop Down"

    End Sub

    ''' <summary>
    ''' Shared validation of the link-type combo when focus moves away.
    ''' </summary>
    Private Sub cbotipovinculo_Leave() Handles cboTipoVinculo.Leave

10:     Call supValidaCampo(cboTipoVinculo)

    End Sub


    ''' <summary>
    ''' Entry point for callers. Consulta recognises the tags "Despesa Principal", "Despesa
    ''' Secundaria", "Todas" and "Todas-". Show with 1 opens the form modally, so this call returns
    ''' only after the form is unloaded, by which time glbItemSelect holds the chosen row or is
    ''' empty.
    ''' </summary>
    Sub subMostraTelaConsulta(ByVal parTag As String, ByVal parClausulaSQL As String)

        ' The clause is stored before Show because Form_Load, the user's edits and Consulta all
        ' run inside the modal Show call.
        glfClausulaSQL = parClausulaSQL

20:     Me.Tag = parTag
30:     Me.Show(1, Nothing)

    End Sub

    ''' <summary>
    ''' Runs once per opening, before any field can be edited. It assigns help contexts, permissions
    ''' and layout, loads the parameter and nature-mask objects for 1 January of the exercise, sets
    ''' field masks and visibility, and fills the four combos. The order matters: glfParametros must
    ''' be loaded before the funding-source and application masks are read from it.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        ' Keeps the current global help context so that a system-specific context can be set just
        ' for subPoeHelpContexIdObjetos and then put back for the rest of the program.
        Dim locContextIDFuncao As Short

20:     locContextIDFuncao = glbContextIDFuncao

30:     If SISTEMA_ENTRADA = "CPcetil" Then
40:         glbContextIDFuncao = 3098
50:     ElseIf SISTEMA_ENTRADA = "STcetil" Then
60:         glbContextIDFuncao = 1098
70:     ElseIf SISTEMA_ENTRADA = "ORcetil" Then
80:         glbContextIDFuncao = 2098
90:     ElseIf SISTEMA_ENTRADA = "IAcetil" Then
100:        glbContextIDFuncao = 4098
110:    End If

120:    Call subPoeHelpContexIdObjetos(Me)

130:    glbContextIDFuncao = locContextIDFuncao

140:    Call supAtribuiPermissaoBotoes(Me)

150:    Call supCentralizaForm(Me)

160:    Call supTornaLabelTransparente(Me)

170:    If glbPortaria42 = 2 Then
180:        mskCdProjAtiv.Caption = "Proj./Ativ./Oper. Esp.:"
190:    End If


200:    glfParametros = New clsParametrosPL()
210:    glfParametros.CarregaVigencia("01/01/" & glbExercicio)

220:    glfNaturezaDespesa = New clsNaturezaDespesa
230:    glfBDNaturezaDespesa = New clsObjBancoDados
240:    glfBDNaturezaDespesa.Inicializar(glfNaturezaDespesa, VariaveisGlobais.glbBD)
250:    Call glfNaturezaDespesa.VigenciaNaturezaDespesa.CarregaVigenciaData("01/01/" & glbExercicio)
260:    glfMascaraDespesa = glfNaturezaDespesa.VigenciaNaturezaDespesa.funRetornaMascaraEdicao()

270:    mskCdFonteRecurso.Mask = glfParametros.MascaraFonteRecursos

        ' Loops once per mask character after the first, concatenating "9" to the Integer field;
        ' each implicit conversion turns the string back into a number, so a mask of length 4
        ' yields 9999.
        Dim locContador As Short

280:    locTodasFonteRecurso = 9
290:    For locContador = 1 To VB6Methods.Len6(glfParametros.MascaraFonteRecursos) - 1
300:        locTodasFonteRecurso = locTodasFonteRecurso & "9"
310:    Next

320:    If glbUsaDepartamento Then
330:        mskcdDepartamento.Visible = True
340:        mskcdDepartamento.Mask = IIf(glbTamMascaraDepartamento = 2, "#0", IIf(glbTamMascaraDepartamento = 3, "##0", "###0"))
350:        mskcdDepartamento.Caption = Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & ":"
360:    End If

370:    mskCdUnidade.Mask = IIf(glbTamMascaraUnidade = 2, "#0", IIf(glbTamMascaraUnidade = 3, "##0", "###0"))

380:    glfMascaraAplicacao = ""

390:    If glfParametros.UtilizaCodigoAplicacao Then
400:        glfMascaraAplicacao = glfParametros.MascaraCodigoAplicacao
410:    ElseIf glfParametros.UtilizaDetalhamentoFR Then
420:        glfMascaraAplicacao = glfParametros.MascaraDetalhamentoFR
430:    End If

440:    If glfParametros.UtilizaCodigoAplicacao OrElse glfParametros.UtilizaDetalhamentoFR Then

450:        mskCodigoAplicacao.MaxLength = VB6Methods.Len6(glfMascaraAplicacao)
460:        mskCodigoAplicacao.Visible = True

470:        If glfParametros.UtilizaDetalhamentoFR Then
480:            mskCodigoAplicacao.Caption = "Detalhamento da Fonte:"
490:        End If
500:    Else
510:        mskCodigoAplicacao.Visible = False
520:    End If

530:    Call cboTipoDotacao.AddItem(Nothing, -1)
540:    cboTipoDotacao.ItemData(cboTipoDotacao.NewIndex) = 0
550:    Call cboTipoDotacao.AddItem("1 - " & fugBuscaTipoDotacao(1, 1), -1)
560:    cboTipoDotacao.ItemData(cboTipoDotacao.NewIndex) = 1
570:    Call cboTipoDotacao.AddItem("2 - " & fugBuscaTipoDotacao(2, 1), -1)
580:    cboTipoDotacao.ItemData(cboTipoDotacao.NewIndex) = 2
590:    Call cboTipoDotacao.AddItem("3 - " & fugBuscaTipoDotacao(3, 1), -1)
600:    cboTipoDotacao.ItemData(cboTipoDotacao.NewIndex) = 3
610:    Call cboTipoDotacao.AddItem("4 - " & fugBuscaTipoDotacao(4, 1), -1)
620:    cboTipoDotacao.ItemData(cboTipoDotacao.NewIndex) = 4

630:    If Year(VariaveisGlobais.glbDtMovimento) >= 2012 Then
640:        Call cboTipoDotacao.AddItem("5 - " & fugBuscaTipoDotacao(5, 1), -1)
650:        cboTipoDotacao.ItemData(cboTipoDotacao.NewIndex) = 5
660:    End If

670:    Call cboTipoEsfera.AddItem(Nothing, -1)
680:    cboTipoEsfera.ItemData(cboTipoEsfera.NewIndex) = 0
690:    Call cboTipoEsfera.AddItem("1 - Fiscal", -1)
700:    cboTipoEsfera.ItemData(cboTipoEsfera.NewIndex) = 1
710:    Call cboTipoEsfera.AddItem("2 - Seguridade", -1)
720:    cboTipoEsfera.ItemData(cboTipoEsfera.NewIndex) = 2
730:    Call cboTipoEsfera.AddItem("3 - Investimento", -1)
740:    cboTipoEsfera.ItemData(cboTipoEsfera.NewIndex) = 3

750:    Call cboTipoVinculo.AddItem(Nothing, -1)
760:    cboTipoVinculo.ItemData(cboTipoVinculo.NewIndex) = 0
770:    Call cboTipoVinculo.AddItem("1 - Ordinário", -1)
780:    cboTipoVinculo.ItemData(cboTipoVinculo.NewIndex) = 1
790:    Call cboTipoVinculo.AddItem("2 - Vinculado", -1)
800:    cboTipoVinculo.ItemData(cboTipoVinculo.NewIndex) = 2

810:    glbItemSelect = VB6VariantMethods.Null6
        ' Decides whether transfer-type filtering is offered. The combo always gets a blank first
        ' entry with value -1. When the service answers true, the flag is set, the label and combo
        ' are shown, and the list is filled. Otherwise only the form height is reduced to 5935 and
        ' the combo stays empty.
        Dim bo As New ComplementoFonteServico(False)

820:    cboTipoTransferencia.Clear()
830:    sugInsereRegistroCombo(Me.cboTipoTransferencia, String.Empty, -1)

840:    If bo.UtilizaTipoTransferenciaDespesa(glbUFPrefeitura, glbExercicio) Then
850:        glfUsaTipoTranserencia = True
860:        lblTipoTransferencia.Visible = True
870:        cboTipoTransferencia.Visible = True

            ' Each complement is inserted with its Descricao as text and its Id as value. The
            ' query builder later turns the chosen entry back into that Id for the
            ' ID_COMPLEMENTO_FONTE filter. Positioning at -1 leaves the combo on no selection.
            Dim lista As ICollection(Of ComplementoFonteViewModel) = bo.ObterTodosComplementosReceita(glbDataBasePAODBC)
880:        For Each complemento As ComplementoFonteViewModel In lista
890:            sugInsereRegistroCombo(Me.cboTipoTransferencia, complemento.Descricao, complemento.Id)
900:        Next
910:        sugPosicionaCombo(cboTipoTransferencia, -1)
920:    Else ' não utilizamos o combo do complemento de receita, diminui a tela
930:        Me.Height = 5935
940:    End If

    End Sub

    ''' <summary>
    ''' Hides the form, drops the parameter and nature objects and clears the caller's clause.
    ''' Setting Cancel to 0 lets the unload go ahead, which ends the modal Show started in
    ''' subMostraTelaConsulta.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        ' Hiding first keeps the window off screen while its objects are released.
        Me.Hide()

20:     glfParametros = Nothing
30:     glfNaturezaDespesa = Nothing
40:     glfBDNaturezaDespesa = Nothing
50:     glfClausulaSQL = ""

60:     Cancel = 0

    End Sub

    ''' <summary>
    ''' Opens the expense-nature lookup for single selection, valid at 1 January of the exercise. A
    ''' chosen code is written without its mask, glbItemSelect is reset, and a TAB keystroke moves
    ''' focus on so the Leave handler formats and validates the code. Any exception is shown through
    ''' the translated error message from Err.
    ''' </summary>
    Private Sub mskCdCatEconomica_ButtonClick() Handles mskCdCatEconomica.ButtonClick

        ' A new lookup object per click; Consultar(0) returns True only when a record was picked,
        ' and Registros then exposes the chosen row's cdNaturezaDespesa.
        Dim objConsulta As clsConsulta

        ' Covers the construction and the lookup, so a failing query shows a critical message
        ' instead of escaping the event handler.
        Try

10:         objConsulta = New clsConsulta
20:         objConsulta.Tipo = enuTipoConsulta.NaturezaDespesa
30:         objConsulta.DataVigencia = "01/01/" & glbExercicio
40:         objConsulta.SelecaoMultipla = False

50:         If objConsulta.Consultar(0) Then
60:             mskCdCatEconomica.Text = supTiraMascara(objConsulta.Registros("cdNaturezaDespesa").AsString, locNivelRetorno)
70:             glbItemSelect = VB6VariantMethods.Null6
80:             Call modRotinas.SendKeys("{TAB}", False)
90:         End If

100:        objConsulta = Nothing

        Catch ex As Exception

120:        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Removes the mask on entry so the user edits the bare digits; the Leave handler puts the mask
    ''' back.
    ''' </summary>
    Private Sub mskcdCatEconomica_Enter() Handles mskCdCatEconomica.Enter

10:     mskCdCatEconomica.Text = supTiraMascara(mskCdCatEconomica.Text, locNivelRetorno)

    End Sub

    ''' <summary>
    ''' Strips the mask, then discards the key by zeroing KeyAscii when it falls outside
    ''' Asc("0")..Asc(":") and is not backspace. It also discards any non-backspace key once the
    ''' bare text is as long as the stripped nature mask and nothing is selected. For example, with
    ''' an eight-digit mask and eight digits typed, the ninth key is dropped, but a selected span
    ''' can still be overtyped.
    ''' </summary>
    Private Sub mskcdCatEconomica_KeyPress(ByRef KeyAscii As Short) Handles mskCdCatEconomica.KeyPress

        ' Trimmed current text, used only to measure how many digits are already typed.
        Dim locCampo As String

10:     mskCdCatEconomica.Text = supTiraMascara(mskCdCatEconomica.Text, locNivelRetorno)

20:     If ((KeyAscii < Asc("0")) Or (KeyAscii > Asc(":"))) And (KeyAscii <> Keys.Back) Then
30:         KeyAscii = 0
40:     End If

50:     locCampo = Trim(mskCdCatEconomica.Text)

60:     If (VB6Methods.Len6(locCampo) = VB6Methods.Len6(supTiraMascara(glfMascaraDespesa, locNivelRetorno))) And (mskCdCatEconomica.TextBox.SelLength = 0) And (KeyAscii <> Keys.Back) Then
70:         KeyAscii = 0
80:     End If


    End Sub

    ''' <summary>
    ''' Runs the shared validation, then clears a blank field and stops. Otherwise it re-applies the
    ''' nature mask and looks up the category description. An empty description means the code is
    ''' unknown: a warning is shown and focus returns to the field.
    ''' </summary>
    Private Sub mskcdCatEconomica_Leave() Handles mskCdCatEconomica.Leave

10:     If supValidaCampo(mskCdCatEconomica) Then

20:         If Trim(mskCdCatEconomica.Text) = "" Then
30:             Call mskCdCatEconomica.Clear()
40:             Exit Sub
50:         End If

60:         mskCdCatEconomica.Text = glfNaturezaDespesa.VigenciaNaturezaDespesa.EditaFormataConteudoMascara(mskCdCatEconomica.Text)
70:         mskCdCatEconomica.Description = fugRetornadsCatNaturezaDespesa(mskCdCatEconomica.Text, "")

80:         If mskCdCatEconomica.Description = "" Then
90:             Call supSMsgBox("M1031 - Natureza da Despesa não cadastrada!", vbExclamation)
100:            Call supVoltaCampo(mskCdCatEconomica)
110:        End If
120:    End If

    End Sub

    ''' <summary>
    ''' Departments depend on a unit, so the lookup is refused while the unit is empty or "0".
    ''' Otherwise glbWhere restricts the list to the typed organ and unit, and a picked code is
    ''' copied into the field before TAB moves on.
    ''' </summary>
    Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

10:     If mskCdUnidade.Text = "" Or mskCdUnidade.Text = "0" Then
20:         Call supSMsgBox("M1301 - Informe o código da Unidade!", vbExclamation)
30:         Call supVoltaCampo(mskCdUnidade)
40:         Exit Sub
50:     End If

60:     glbWhere = " AND OrgaoUnidade.cdOrgao = " & Val(mskCdOrgao.Text)
70:     glbWhere = glbWhere & " AND OrgaoUnidade.cdUnidade = " & Val(mskCdUnidade.Text)
80:     Call funConsultaTabela("Departamento", True)

90:     If glbItemSelect <> "" Then
100:        mskcdDepartamento.Text = glbItemSelect
110:        glbItemSelect = VB6VariantMethods.Null6
120:        Call modRotinas.SendKeys("{TAB}", False)
130:    End If

    End Sub

    ''' <summary>
    ''' An empty or "0" department clears text and description. A description is looked up only when
    ''' both unit and organ are filled, using the local query on OrgaoUnidade. When the lookup
    ''' returns nothing, the message uses the field caption minus its final character (the ":" added
    ''' in Form_Load), so a caption "Setor:" gives "M1302 - Setor não cadastrada!".
    ''' </summary>
    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

10:     If supValidaCampo(mskcdDepartamento) Then

20:         mskcdDepartamento.Text = IIf(IsNull(mskcdDepartamento.Text), 0, mskcdDepartamento.Text)

30:         If mskcdDepartamento.Text = "" Or mskcdDepartamento.Text = "0" Then
40:             mskcdDepartamento.Text = ""
50:             mskcdDepartamento.Description = ""
60:             Exit Sub
70:         End If

80:         If supCampoPreenchido(mskCdUnidade) Then

90:             If supCampoPreenchido(mskCdOrgao) Then

100:                mskcdDepartamento.Description = funBuscaDadosOrgaoUnidade(mskCdOrgao.Text, mskCdUnidade.Text, mskcdDepartamento.Text)

110:                If mskcdDepartamento.Description = "" Then
120:                    Call supSMsgBox("M1302 - " & Strings.Left(mskcdDepartamento.Caption, VB6Methods.Len6(mskcdDepartamento.Caption) - 1) & " não cadastrada!", 48)
130:                    Call supVoltaCampo(mskcdDepartamento)
140:                End If

150:            End If

160:        End If

170:    End If

    End Sub

    ''' <summary>
    ''' Sets glbWhere to hide codes up to 0 for state "ES" from 2006 on, and to allow only codes 1
    ''' to 7 under Audesp from 2007 on; when both apply, the Audesp filter wins because it is
    ''' assigned second. When neither applies, glbWhere is not touched here.
    ''' </summary>
    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskCdFonteRecurso.ButtonClick

10:     If glbUFPrefeitura = "ES" AndAlso glbExercicio >= 2006 Then
20:         glbWhere = " where cdFonteRecurso > 0"
30:     End If

40:     If glbUsaAudesp AndAlso glbExercicio >= 2007 Then
50:         glbWhere = " WHERE (cdFonteRecurso >= 1 AND cdFonteRecurso <= 7) "
60:     End If

70:     Call funConsultaTabela("FonteRecurso", True)

80:     If glbItemSelect <> "" Then
90:         mskCdFonteRecurso.Text = glbItemSelect
100:        glbItemSelect = VB6VariantMethods.Null6
110:        Call modRotinas.SendKeys("{TAB}", False)
120:    End If

    End Sub

    ''' <summary>
    ''' The all-nines sentinel shows "Todas" and skips the lookup. Any other code is normalised
    ''' through Val, so "007" becomes "7", validated again, and described with the first 37
    ''' characters of the funding-source name. An empty description returns focus to the field; an
    ''' empty field just clears the description.
    ''' </summary>
    Private Sub mskcdFonteRecurso_Leave() Handles mskCdFonteRecurso.Leave

10:     If supValidaCampo(mskCdFonteRecurso) Then

20:         If mskCdFonteRecurso.Text <> "" Then

30:             If Val(mskCdFonteRecurso.Text) = locTodasFonteRecurso Then

40:                 mskCdFonteRecurso.Description = "Todas"

50:             Else

60:                 mskCdFonteRecurso.Text = Val(mskCdFonteRecurso.Text)

70:                 If supValidaCampo(mskCdFonteRecurso) Then
80:                     mskCdFonteRecurso.Description = Strings.Left(funBuscaFonteRecurso(mskCdFonteRecurso.Text, True, False, 0, ""), 37)
90:                     If mskCdFonteRecurso.Description = "" Then
100:                        Call supVoltaCampo(mskCdFonteRecurso)
110:                        Exit Sub
120:                    End If
130:                End If

140:            End If
150:        Else
160:            mskCdFonteRecurso.Description = ""
170:        End If

180:    End If

    End Sub

    ''' <summary>
    ''' Function pick list: a chosen code fills the field, glbItemSelect is reset so the next lookup
    ''' starts empty, and TAB triggers the Leave check.
    ''' </summary>
    Private Sub MskCdFuncao_ButtonClick() Handles mskcdFuncao.ButtonClick

10:     Call funConsultaTabela("Funcao", True)

20:     If glbItemSelect <> "" Then

30:         mskcdFuncao.Text = glbItemSelect

40:         glbItemSelect = VB6VariantMethods.Null6

50:         Call modRotinas.SendKeys("{TAB}", False)

60:     End If

    End Sub

    ''' <summary>
    ''' A non-empty function code gets its description from funBuscaFuncao; an empty result sends
    ''' focus back. This handler does not call supValidaCampo first.
    ''' </summary>
    Private Sub mskcdFuncao_Leave() Handles mskcdFuncao.Leave

10:     If mskcdFuncao.Text <> "" Then

20:         mskcdFuncao.Description = funBuscaFuncao(VB6VariantMethods.Val6(mskcdFuncao.Text), True)

30:         If mskcdFuncao.Description = "" Then
40:             Call supVoltaCampo(mskcdFuncao)
50:         End If

60:     End If

    End Sub

    ''' <summary>
    ''' Clears glbWhere so no filter left by an earlier lookup reaches the organ list.
    ''' </summary>
    Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick

10:     glbWhere = ""

20:     Call funConsultaTabela("Orgao", True)

30:     If glbItemSelect <> "" Then
40:         mskCdOrgao.Text = glbItemSelect
50:         glbItemSelect = VB6VariantMethods.Null6
60:         Call modRotinas.SendKeys("{TAB}", False)
70:     End If

    End Sub

    ''' <summary>
    ''' Re-enables unit and department on entry, undoing the locking done when the organ was set to
    ''' "99".
    ''' </summary>
    Private Sub mskCdOrgao_Enter() Handles mskCdOrgao.Enter

10:     mskCdUnidade.Enabled = True

20:     If glbUsaDepartamento Then
30:         mskcdDepartamento.Enabled = True
40:     End If

    End Sub

    ''' <summary>
    ''' Checks in order: shared validation, blank organ (clears the description), organ denied to
    ''' the user (focus returns), "99" as all organs, and a normal lookup. For "99", the unit
    ''' becomes 99 or 999 by mask size and the department 99, 999 or 9999, all described "Todas",
    ''' with the fields after the unit disabled. An unknown organ is blanked and refocused.
    ''' </summary>
    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave

10:     If supValidaCampo(mskCdOrgao) Then

20:         If String.IsNullOrWhiteSpace(mskCdOrgao.Text) Then
30:             mskCdOrgao.Description = ""
40:             Exit Sub
50:         End If

60:         If funVerificaPermissaoNegadaOrgao(Val(mskCdOrgao.Text)) Then
70:             Call supVoltaCampo(mskCdOrgao)
80:             Exit Sub
90:         End If

100:        If mskCdOrgao.Text = "99" Then

110:            mskCdOrgao.Description = "Todos"

120:            mskCdUnidade.Text = IIf(glbTamMascaraUnidade = 2, 99, 999)
130:            mskCdUnidade.Description = "Todas"
140:            Call sugDesabilitaDepois(mskCdUnidade)

150:            If glbUsaDepartamento Then
160:                mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999))
170:                mskcdDepartamento.Description = "Todas"
180:                mskcdDepartamento.Enabled = False
190:            End If

200:        Else

210:            mskCdOrgao.Description = funBuscaOrgaoUnidade(Val(mskCdOrgao.Text), 0, 9999, False)

220:            If mskCdOrgao.Description = "" Then
230:                Call supSMsgBox("M1312 - Órgão inexistente!", vbExclamation + vbOKOnly)
240:                mskCdOrgao.Text = ""
250:                Call supVoltaCampo(mskCdOrgao)
260:            End If

270:        End If

280:    End If

    End Sub

    ''' <summary>
    ''' Fills the program field from the "Subprograma" table; the query builder uses this field as
    ''' the cdSubPrograma filter, while the subfunction field filters cdPrograma.
    ''' </summary>
    Private Sub mskcdPrograma_ButtonClick() Handles mskcdPrograma.ButtonClick

10:     Call funConsultaTabela("Subprograma", True)

20:     If glbItemSelect <> "" Then
30:         mskcdPrograma.Text = glbItemSelect
40:         glbItemSelect = VB6VariantMethods.Null6
50:         Call modRotinas.SendKeys("{TAB}", False)
60:     End If

    End Sub

    ''' <summary>
    ''' Looks the code up with funBuscaSubPrograma. When it is not found, the message depends on
    ''' glbPortaria42: 1 reports a missing program, 2 a missing subfunction, and any other value
    ''' shows none, but the field is still blanked and refocused.
    ''' </summary>
    Private Sub mskcdPrograma_Leave() Handles mskcdPrograma.Leave

10:     If mskcdPrograma.Text <> "" Then

20:         mskcdPrograma.Description = funBuscaSubPrograma(VB6VariantMethods.Val6(mskcdPrograma.Text), False, 0)

30:         If mskcdPrograma.Description = "" Then

40:             If glbPortaria42 = 1 Then
50:                 Call supSMsgBox("M1501 - Programa não cadastrado!", vbExclamation)
60:             Else
70:                 If glbPortaria42 = 2 Then
80:                     Call supSMsgBox("M1502 - Subfunção não cadastrada!", vbExclamation)
90:                 End If
100:            End If
110:            mskcdPrograma.Text = ""
120:            Call supVoltaCampo(mskcdPrograma)
130:        End If

140:    End If

    End Sub

    ''' <summary>
    ''' Builds its own pick list of project/activities. The title and column headers change when
    ''' glbPortaria42 is 2. glbRetorno "A B" asks for destination and project code. With no organ it
    ''' lists projects whose cdSubProjetoSubatividade is 0; with an organ it joins Despesa,
    ''' optionally filtered by unit, and groups so each project appears once.
    ''' </summary>
    Private Sub mskCdProjAtiv_ButtonClick() Handles mskCdProjAtiv.ButtonClick

        ' Query text handed to sugConsultaTabela with a 10000-row limit.
        Dim SQL As String

10:     glbConnect = glbDatabaseMvtoODBC.Connect

30:     glbNomeDatabase = ""

40:     If glbPortaria42 = 2 Then
50:         glbTituloConsulta = "Projeto/Atividade/Operações Especiais"
60:         glbNomeTabela = "Projeto/Atividade/Operações Especiais"
70:     Else
80:         glbTituloConsulta = "Projeto/Atividade"
90:         glbNomeTabela = "Projeto/Atividade"
100:    End If

110:    glbCampo = "ProjFormatado dsProjetoAtividade"

120:    If glbPortaria42 = 2 Then
130:        glbNomeColunas = "[Proj./Ativ/Op.Esp.] [Descrição]"
140:    Else
150:        glbNomeColunas = "[Proj./Ativ] [Descrição]"
160:    End If

170:    glbTamanhoColunas = "15 80"
180:    glbRetorno = "A B"

190:    SQL = "SELECT ProjetoAtividade.cdDestino as A, ProjetoAtividade.cdProjetoAtividade as B, ProjetoAtividade.dsProjetoAtividade  "
        ' 11/2023 - Adição da seleção da coluna Proj/Ativ
200:    SQL = SQL & ", CAST(ProjetoAtividade.cdDestino as varCHAR) +'.'+ COMPLETA(ProjetoAtividade.cdProjetoAtividade, '000') AS ProjFormatado "

210:    If String.IsNullOrWhiteSpace(mskCdOrgao.Text) Then
220:        SQL = SQL & " FROM ProjetoAtividade "
230:        SQL = SQL & " WHERE cdSubProjetoSubatividade = 0 ORDER BY cdDestino,cdProjetoAtividade"
240:    Else
250:        SQL = SQL & " FROM Despesa, ProjetoAtividade "
260:        SQL = SQL & " WHERE ProjetoAtividade.cdProjetoAtividade = Despesa.cdProjetoAtividade "
270:        SQL = SQL & " AND despesa.cdOrgao = " & Val(mskCdOrgao.Text)
280:        If Not String.IsNullOrWhiteSpace(mskCdUnidade.Text) Then
290:            SQL = SQL & " AND Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
300:        End If
310:        SQL = SQL & " GROUP BY ProjetoAtividade.cdDestino, ProjetoAtividade.cdProjetoAtividade, ProjetoAtividade.dsProjetoAtividade"
                ' 11/2023 - Adição da ordenação por "cdDestino" no select da combo da ProjetoAtividade
330:        SQL = SQL & " ORDER BY ProjetoAtividade.cdDestino, ProjetoAtividade.cdProjetoAtividade"
340:    End If


350:    Call sugConsultaTabela(SQL, 10000)

360:    If glbItemSelect <> "" Then
370:        mskCdProjAtiv.Text = glbItemSelect
380:        mskCdProjAtiv.Text = supRetiraRetorno()
390:        mskCdProjAtiv.Text = mskCdProjAtiv.Text & VB6Methods.Format6(supRetiraRetorno(), "000", 0, 0)
400:        glbItemSelect = VB6VariantMethods.Null6
410:        Call supProximoCampo(Me)
420:    End If

    End Sub

    ''' <summary>
    ''' Empty or zero text clears the field, and "99" stands for all projects. Otherwise the first
    ''' character is the destination and the next three are the project, so "2015" is looked up as
    ''' destination 2, project 15. An unknown pair shows a warning and refocuses the field.
    ''' </summary>
    Private Sub mskCdProjAtiv_Leave() Handles mskCdProjAtiv.Leave

10:     If supValidaCampo(mskCdProjAtiv) Then

20:         If (mskCdProjAtiv.Text = "") OrElse (Val(mskCdProjAtiv.Text) = 0) Then
30:             mskCdProjAtiv.Text = ""
40:             mskCdProjAtiv.Description = ""
50:             Exit Sub
60:         End If

70:         If mskCdProjAtiv.Text = "99" Then
80:             mskCdProjAtiv.Description = "Todos"
90:             Exit Sub
100:        End If


110:        mskCdProjAtiv.Description = funBuscaProjetoAtiv(Val(Mid(mskCdProjAtiv.Text, 1, 1)), Val(Mid(mskCdProjAtiv.Text, 2, 3)), 0, False)

120:        If mskCdProjAtiv.Description = "" Then
130:            Call supSMsgBox("M1503 - Projeto/Atividade não cadastrado!", 48)
140:            Call supVoltaCampo(mskCdProjAtiv)
150:            Exit Sub
160:        End If

170:    End If

    End Sub

    ''' <summary>
    ''' Subfunction pick list; a chosen code fills the field, glbItemSelect is reset and TAB moves
    ''' focus so the Leave check runs.
    ''' </summary>
    Private Sub mskcdSubfuncao_ButtonClick() Handles mskcdSubfuncao.ButtonClick

10:     Call funConsultaTabela("SubFuncao", True)

20:     If glbItemSelect <> "" Then

30:         mskcdSubfuncao.Text = glbItemSelect

40:         glbItemSelect = VB6VariantMethods.Null6

50:         Call modRotinas.SendKeys("{TAB}", False)

60:     End If

    End Sub

    ''' <summary>
    ''' Validates the subfunction through funBuscaPrograma; an unknown code is blanked and
    ''' refocused. The query builder then matches this value against cdPrograma.
    ''' </summary>
    Private Sub mskcdSubfuncao_Leave() Handles mskcdSubfuncao.Leave

10:     If mskcdSubfuncao.Text <> "" Then

20:         mskcdSubfuncao.Description = funBuscaPrograma(mskcdSubfuncao.Text, False, False)

30:         If mskcdSubfuncao.Description = "" Then
40:             Call supSMsgBox("SubFunção não cadastrada!", 48)
50:             mskcdSubfuncao.Text = ""
60:             Call supVoltaCampo(mskcdSubfuncao)
70:         End If

80:     End If

    End Sub

    ''' <summary>
    ''' Runs only when the organ is filled, passing the organ text through glbWhere so the unit list
    ''' is restricted to that organ.
    ''' </summary>
    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick
10:     If supCampoPreenchido(mskCdOrgao) Then
20:         glbWhere = mskCdOrgao.Text
30:         Call funConsultaTabela("Unidade", True)
40:         If glbItemSelect <> "" Then
50:             mskCdUnidade.Text = glbItemSelect
60:             glbItemSelect = VB6VariantMethods.Null6
70:             Call modRotinas.SendKeys("{TAB}", False)
80:         End If
90:     End If

    End Sub

    ''' <summary>
    ''' Checks run in this order. Empty organ and unit clear the description, and a unit without an
    ''' organ sends focus to the organ. With organ "99", only unit 99 or 999 is accepted. A unit
    ''' denied to the user is refocused, and 99/999 means "Todas". Otherwise the permission table is
    ''' queried and the unit's description is looked up. The organ check must precede the "99"
    ''' checks because both read the organ text.
    ''' </summary>
    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave

        ' Cursor over the user's denial rows for this organ and unit. The block using it runs when
        ' supCreateRecordset returns False, the same convention funBuscaDadosOrgaoUnidade follows.
        ' Any row means no access, and focus goes back to the organ.
        Dim locRdoCursor As DAORecordset


10:     If supValidaCampo(mskCdUnidade) Then

20:         If mskCdOrgao.Text = "" AndAlso mskCdUnidade.Text = "" Then
30:             mskCdUnidade.Description = ""
40:             Exit Sub
50:         Else

60:             If mskCdOrgao.Text = "" AndAlso mskCdUnidade.Text <> "" Then
70:                 Call supSMsgBox("M1306 - Órgão deve ser preenchido!", vbExclamation + vbOKOnly)
80:                 Call supVoltaCampo(mskCdOrgao)
90:                 Exit Sub
100:            End If

110:            If mskCdUnidade.Text = "" Then
120:                mskCdUnidade.Description = ""
130:                Exit Sub
140:            End If

150:            If mskCdOrgao.Text = "99" AndAlso mskCdUnidade.Text <> "99" AndAlso mskCdUnidade.Text <> "999" Then
160:                Call supSMsgBox("M1213 - Unidade deve ser 99!", vbExclamation + vbOKOnly)
170:                Call supVoltaCampo(mskCdUnidade)
180:                Exit Sub
190:            End If

200:            If funVerificaPermissaoNegadaUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text)) Then
210:                Call supVoltaCampo(mskCdUnidade)
220:                Exit Sub
230:            End If

240:            If mskCdUnidade.Text = "99" OrElse mskCdUnidade.Text = "999" Then
250:                mskCdUnidade.Description = "Todas"
260:                Exit Sub
270:            End If

280:            glbSQL = "SELECT * FROM " & glbNomePermissaoNegadaOrgao & " WHERE cdUsuario = " & glbCdUsuario & _
                         " AND cdOrgao = " & Val(mskCdOrgao.Text) & " AND cdunidade = " & Val(mskCdUnidade.Text)

290:            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.utOpenDynamicConnection, glbPlataforma, locRdoCursor) Then

300:                If Not locRdoCursor.EOF Then
310:                    Call supSMsgBox("M1307 - Usuário sem acesso a Unidade!", 48)
320:                    Call locRdoCursor.Close()
330:                    Call supVoltaCampo(mskCdOrgao)
340:                    Exit Sub
350:                End If
360:                Call locRdoCursor.Close()

370:                If Val(mskCdUnidade.Text) = 0 Then
380:                    mskCdUnidade.Text = ""
390:                    mskCdUnidade.Description = ""
400:                    Exit Sub
410:                End If

420:                mskCdUnidade.Description = funBuscaOrgaoUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text), 9999, False)

430:                If mskCdUnidade.Description = "" Then
440:                    Call supSMsgBox("M1302 - Unidade não cadastrada!", 48)
450:                    Call supVoltaCampo(mskCdUnidade)
460:                    Exit Sub
470:                End If

480:            End If

490:        End If

500:    End If

    End Sub

    ''' <summary>
    ''' Restricts the application-code list with glbWhere "idAplicacao = 1". After a pick, focus is
    ''' returned to the field and then TAB is sent, so the Leave handler validates the chosen code.
    ''' </summary>
    Private Sub mskCodigoAplicacao_ButtonClick() Handles mskCodigoAplicacao.ButtonClick

10:     glbWhere = "idAplicacao = 1"
20:     Call funConsultaTabela("CodigoAplicacao", True)

30:     If glbItemSelect <> "" Then

40:         mskCodigoAplicacao.Text = glbItemSelect
50:         glbItemSelect = VB6VariantMethods.Null6
60:         Call supVoltaCampo(mskCodigoAplicacao)
70:         Call modRotinas.SendKeys("{TAB}", False)

80:     End If

    End Sub

    ''' <summary>
    ''' supDigitaMascara first applies the application mask to the keystroke; then any key outside
    ''' Asc("0")..Asc(":") other than backspace is zeroed.
    ''' </summary>
    Private Sub mskCodigoAplicacao_KeyPress(ByRef KeyAscii As Short) Handles mskCodigoAplicacao.KeyPress

10:     Call supDigitaMascara(mskCodigoAplicacao, KeyAscii, glfMascaraAplicacao)

20:     If ((KeyAscii < Asc("0")) Or (KeyAscii > Asc(":"))) And (KeyAscii <> Keys.Back) Then
30:         KeyAscii = 0
40:     End If

    End Sub

    Private Sub mskCodigoAplicacao_Leave() Handles mskCodigoAplicacao.Leave

10:     If supValidaCampo(mskCodigoAplicacao) Then

20:         If mskCodigoAplicacao.Text = funRetornaCodigoTodosAplicacao("") Then
30:             mskCodigoAplicacao.Description = "Todos"
40:             mskCodigoAplicacao.Text = funEditaCodigoAplicacao(mskCodigoAplicacao.Text)
50:             Exit Sub
60:         End If

70:         If mskCodigoAplicacao.Text <> "" Then

80:             If funTrataLostFocusCdAplicacao(mskCodigoAplicacao, Nothing, -1, 1, 0, locCodigoAplicacao, False, True, True) <> Erros.Sucesso Then
90:                 Call supVoltaCampo(mskCodigoAplicacao)
100:                Exit Sub
110:            End If

120:        End If

130:    End If

    End Sub

    ''' <summary>
    ''' Builds and runs the expense query. It sets the glb grid variables (title, fields, headers,
    ''' widths, return columns), then assembles the main and/or secondary SELECT according to the
    ''' form's Tag, adds ordering, and runs supConsultaTabela2. A selection unloads the form; an
    ''' empty result clears the filters. glbWhere is always reset at the end.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        ' Never changed from True, so the columns and widths with the application code depend only
        ' on glbUsaAudesp. glbCampo, glbNomeColunas and glbTamanhoColunas must keep the same count
        ' and order. Without department, Audesp or transfer, each has eight entries: UG, code,
        ' source, organ, functional, project, category and description.
        Dim locMudaPonto As Boolean = True
        ' Level index for the nature filter. When a category is typed, the loaded nature's level
        ' count n yields n conditions, each comparing level k of the row's code, computed by the
        ' PPA database's funRetornaNivel, with level k of the chosen code. Rows then match every
        ' expense under that nature at its depth.
        Dim locFiltroCatEconomica As Short
        ' Level count read from the level record of the nature just loaded with
        ' CarregaNaturezaDespesa.
        Dim locNroNiveis As Short
        ' The Tag picks the parts. "Despesa Principal" uses DATAVIEW_DESPESA; "Despesa Secundaria"
        ' uses the secondary view and skips rows whose cdDespesaPrincipal is -1. "Todas" joins
        ' both with UNION; "Todas-" also drops main rows that have a secondary row with the same
        ' unit and code. Each part keeps a row when no denial matches it or the denial belongs to
        ' another user.
        Dim locSQL As String = ""
        ' Set only when glbidUtilizaAplicacao is non-zero and the exercise is after 2006. It takes
        ' the masked field text stripped to digits, and 0 when the field is empty. The main part
        ' filters cdAplicacaoTC with it directly; the secondary part converts it through
        ' fugRetornaidCdAplicacao.
        Dim locCodigoAplicacao As Integer


10:     VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

20:     If mskCdOrgao.Text <> "" And mskCdUnidade.Text <> "" Then
30:         mskCdUnidade.Description = funBuscaOrgaoUnidade(Val(mskCdOrgao.Text), Val(mskCdUnidade.Text), 9999, False)
40:     End If

50:     VB6Methods.DoEvents6()

        ' Pad pattern for the unit inside the Orgao and Departamento columns: "00" for a two-digit
        ' unit mask, "000" otherwise.
        Dim locUnidade As String
60:     locUnidade = IIf(glbTamMascaraUnidade <> 2, "000", "00")

        ' Pad pattern for the department: "00", "000" or "0000" for mask sizes 2, 3 and anything
        ' else. The UG argument selects one unit exactly, except 9998, which keeps institution
        ' types 1, 2 and 7, and 9999, which adds no filter.
        Dim locDepartamento As String
70:     locDepartamento = IIf(glbTamMascaraDepartamento = 2, "00", IIf(glbTamMascaraDepartamento = 3, "000", "0000"))


80:     If glbidUtilizaAplicacao <> 0 And Val(glbExercicio) > 2006 Then
90:         locCodigoAplicacao = 0
100:        If mskCodigoAplicacao.Text <> "" Then
110:            locCodigoAplicacao = supTiraMascara(mskCodigoAplicacao.Text, locNivelRetorno)
120:        End If
130:    End If

140:    glbConnect = glbDatabaseMvtoODBC.Connect

150:    glbNomeDatabase = ""

160:    glbTituloConsulta = "Despesa"
170:    glbNomeTabela = "Despesa DespesaSecundaria QueryCatEconomica"

180:    If glbUsaDepartamento Then

190:        If glbUsaAudesp And locMudaPonto Then

200:            If Me.Tag = "Despesa Secundaria" Then
210:                glbCampo = "UG cdDespesaSecundaria DespesaSecundaria.cdFonteRecurso cdAplicacao Departamento "
220:            Else
230:                glbCampo = "UG Despesa.cdDespesa Despesa.cdFonteRecurso cdAplicacao Departamento "
240:            End If

250:        Else

260:            If Me.Tag = "Despesa Secundaria" Then
270:                glbCampo = "UG cdDespesaSecundaria DespesaSecundaria.cdFonteRecurso Departamento "
280:            Else
290:                glbCampo = "UG Despesa.cdDespesa Despesa.cdFonteRecurso Departamento "
300:            End If
310:        End If

320:    Else

330:        If glbUsaAudesp And locMudaPonto Then

340:            If Me.Tag = "Despesa Secundaria" Then
350:                glbCampo = "UG cdDespesaSecundaria DespesaSecundaria.cdFonteRecurso cdAplicacao Orgao "
360:            Else
370:                glbCampo = "UG Despesa.cdDespesa Despesa.cdFonteRecurso cdAplicacao Orgao "
380:            End If

390:        Else

400:            If Me.Tag = "Despesa Secundaria" Then
410:                glbCampo = "UG cdDespesaSecundaria cdFonteRecurso Orgao "
420:            Else
430:                glbCampo = "UG Despesa.cdDespesa Despesa.cdFonteRecurso Orgao "
440:            End If

450:        End If
460:    End If

    ' Functional column built by the database function COMPLETA: the function padded with '00',
    ' then program and subprogram with '00' and '00' when glbPortaria42 is 1, or '000' and '0000'
    ' otherwise. Organ "99", unit "99"/"999", department "99", project "9999999" and the
    ' all-sources and all-application values add no filter.
    Dim locFuncional As String
    ' Destination and project joined by a dot, with the project padded through COMPLETA with
    ' '000'. A typed project filters its first character as destination and the next three as
    ' project code.
    Dim locProjAtiv As String
    ' Category column alias. For the three code combos, the filter value comes from the first two
    ' characters of the selected text, trimmed: "3 - Investimento" gives "3 " and then 3, while
    ' the blank first item adds no filter. A non-blank transfer combo filters ID_COMPLEMENTO_FONTE
    ' with the entry's Id.
    Dim locCatEconomica As String


470:    locFuncional = " COMPLETA(cdFuncao, '00') "
480:    If glbPortaria42 = 1 Then
490:        locFuncional = locFuncional & " + '.' + COMPLETA(cdPrograma, '00') +'.'+ COMPLETA(cdSubprograma, '00')"
500:    Else
510:        locFuncional = locFuncional & " + '.' + COMPLETA(cdPrograma, '000') +'.'+ COMPLETA(cdSubprograma, '0000')"
520:    End If
530:    locFuncional = locFuncional & " AS ColFuncional "

540:    locProjAtiv = " CAST(cdDestino as varCHAR) + '.' + COMPLETA(cdProjetoAtividade, '000') AS ColProjAtiv "

550:    locCatEconomica = " Despesa.cdNaturezaDespesa as ColCategoria  "

560:    glbCampo = glbCampo & " ColFuncional ColProjAtiv "

570:    If glfUsaTipoTranserencia = True Then
580:        glbCampo = glbCampo & " CD_COMPLEMENTO "
590:    End If

600:    glbCampo = glbCampo & " ColCategoria "

610:    glbCampo = glbCampo & " @dsCatEconomica"

620:    If glbUsaDepartamento Then

630:        If glbUsaAudesp And locMudaPonto Then
640:            glbNomeColunas = "[U.G.] [Código] [Fonte] [Cd.Aplic] [" & Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & "] [Funcional] [Proj/Ativ] [Tipo Transf.] [Natureza da Despesa] [Descrição]"
650:        Else
660:            glbNomeColunas = "[U.G.] [Código] [Fonte] [" & Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & "] [Funcional] [Proj/Ativ] [Tipo Transf.] [Natureza da Despesa] [Descrição]"
670:        End If

680:    Else

690:        If glbUsaAudesp And locMudaPonto Then
700:            glbNomeColunas = "[U.G.] [Código] [Fonte] [Cd.Aplic] [Órgão] [Funcional] [Proj/Ativ] [Tipo Transf.] [Natureza da Despesa] [Descrição]"
710:        Else
720:            glbNomeColunas = "[U.G.] [Código] [Fonte] [Órgão] [Funcional] [Proj/Ativ] [Tipo Transf.] [Natureza da Despesa] [Descrição]"
730:        End If

740:    End If

750:    If glfUsaTipoTranserencia = False Then
760:        glbNomeColunas = glbNomeColunas.Replace("[Tipo Transf.]", String.Empty)
770:    End If

    ' Transfer column width, inserted into the width list. When transfers are off it is empty,
    ' leaving a double space, as in "5 7 6 10 15 7  32 40". The width list then has as many
    ' entries as the header list, which had "[Tipo Transf.]" removed. glbRetorno returns the
    ' expense or secondary code alone, or the ORGAO/A…M list when glbCotaPorProgTrabalho is set.
    Dim locUsaTranferencia As String
780:    locUsaTranferencia = IIf(glfUsaTipoTranserencia = False, String.Empty, "10")

790:    If glbUsaDepartamento Then

800:        If glbUsaAudesp And locMudaPonto Then
810:            If glbPortaria42 = 1 Then
820:                glbTamanhoColunas = $"5 7 6 10 15 10 7 {locUsaTranferencia} 32 40"
830:            Else
840:                glbTamanhoColunas = $"5 7 6 10 15 12 7 {locUsaTranferencia} 32 40"
850:            End If
860:        Else

870:            If glbPortaria42 = 1 Then
880:                glbTamanhoColunas = $"5 7 6 10 15 7 {locUsaTranferencia} 32 40"
890:            Else
900:                glbTamanhoColunas = $"5 7 6 10 15 7 {locUsaTranferencia} 32 40"
910:            End If
920:        End If
930:    Else

940:        If glbUsaAudesp And locMudaPonto Then

950:            If glbPortaria42 = 1 Then
960:                glbTamanhoColunas = $"5 7 6 10 6 15 7 {locUsaTranferencia} 32 40"
970:            Else
980:                glbTamanhoColunas = $"5 7 6 10 6 15 7 {locUsaTranferencia} 32 40"
990:            End If
1000:       Else

1010:           If glbPortaria42 = 1 Then
1020:               glbTamanhoColunas = $"5 7 6 10 15 7 {locUsaTranferencia} 32 40"
1030:           Else
1040:               glbTamanhoColunas = $"5 7 6 10 15 7 {locUsaTranferencia} 32 40"
1050:           End If
1060:       End If
1070:   End If

1080:   If Me.Tag = "Despesa Secundaria" Then
1090:       If Not glbCotaPorProgTrabalho Then
1100:           glbRetorno = "cdDespesaSecundaria"
1110:       Else
1120:           glbRetorno = "ORGAO A B C D E F G H I J L M"
1130:       End If
1140:   Else
1150:       If Not glbCotaPorProgTrabalho Then
1160:           glbRetorno = "cdDespesa"
1170:       Else
1180:           glbRetorno = "ORGAO A B C D E F G H I J L M"
1190:       End If
1200:   End If

1210:   If Me.Tag = "Despesa Principal" Or Me.Tag = "Todas" Or Me.Tag = "Todas-" Then

1220:       locSQL = "SELECT COMPLETA(Despesa.cdUnidadeGestora, '0000') AS UG, Despesa.cdDespesa, COMPLETA(Despesa.cdOrgao,'00') & COMPLETA(Despesa.cdUnidade,'" & locUnidade & "') as Orgao, COMPLETA(Despesa.cdOrgao,'00') & COMPLETA(Despesa.cdUnidade,'" & locUnidade & "') & COMPLETA(Despesa.cdDepartamento, '" & locDepartamento & "') as Departamento, cdFuncao As A, cdPrograma As B, "
1230:       locSQL = locSQL & "cdSubprograma As C, cdDestino As D, cdProjetoAtividade As E, "
1240:       locSQL = locSQL & locFuncional & ", "
1250:       locSQL = locSQL & locProjAtiv & ", "
1260:       locSQL = locSQL & "CdAplicacaoTC as cdAplicacao, "
1270:       locSQL = locSQL & "cdSubprojetoSubatividade As F, "
1280:       locSQL = locSQL & "Despesa.cdFonteRecurso, "
1290:       locSQL = locSQL & locCatEconomica & ", "

1300:       locSQL = locSQL & "Despesa.dsNaturezaDespesa as dsCatEconomica "

1310:       If glfUsaTipoTranserencia = True Then
1320:           locSQL = locSQL & ", Despesa.CD_COMPLEMENTO "
1330:       End If

1340:       locSQL = locSQL & "FROM "
1350:       locSQL = locSQL & "( "
1360:       locSQL = locSQL & "((orgaoUnidade LEFT JOIN " & glbNomePermissaoNegadaOrgao & " ON (orgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade) AND (orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao)) "
1370:       locSQL = locSQL & "INNER JOIN DATAVIEW_DESPESA AS Despesa ON (orgaoUnidade.cdunidade = Despesa.cdunidade) AND (orgaoUnidade.cdOrgao = Despesa.cdOrgao) AND (orgaoUnidade.cdDepartamento = Despesa.cdDepartamento) ) "
1380:       locSQL = locSQL & ") INNER JOIN UnidadeGestora ON (UnidadeGestora.cdUnidadeGestora = Despesa.cdUnidadeGestora) "
1390:       locSQL = locSQL & "WHERE (" & glbNomePermissaoNegadaOrgao & ".cdOrgao is null "
1400:       locSQL = locSQL & "OR " & glbNomePermissaoNegadaOrgao & ".cdUsuario <> " & glbCdUsuario & ") "


1410:       If glbcdUGArgumento = 9998 Then
1420:           locSQL = locSQL & " And Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
1430:           locSQL = locSQL & " And UnidadeGestora.idTipoInstituicao IN (1, 2, 7)"
1440:       ElseIf glbcdUGArgumento <> 9999 Then
1450:           locSQL = locSQL & " And Despesa.cdUnidadeGestora = " & glbcdUGArgumento
1460:       End If

1470:       If mskCdOrgao.Text <> "" AndAlso mskCdOrgao.Text <> "99" Then
1480:           locSQL = locSQL & " And Despesa.cdOrgao = " & Val(mskCdOrgao.Text)
1490:       End If

1500:       If mskCdUnidade.Text <> "" AndAlso (mskCdUnidade.Text <> "99" And mskCdUnidade.Text <> "999") Then
1510:           locSQL = locSQL & " And Despesa.cdUnidade = " & Val(mskCdUnidade.Text)
1520:       End If

1530:       If glbUsaDepartamento Then
1540:           If mskcdDepartamento.Text <> "" AndAlso mskcdDepartamento.Text <> "99" Then
1550:               locSQL = locSQL & " And Despesa.cdDepartamento = " & Val(mskcdDepartamento.Text)
1560:           End If
1570:       End If

1580:       If (mskCdProjAtiv.Text <> "") AndAlso (mskCdProjAtiv.Text <> "9999999") Then
1590:           locSQL = locSQL & " And Despesa.cdDestino = " & Val(Mid(mskCdProjAtiv.Text, 1, 1))
1600:           locSQL = locSQL & " And Despesa.cdProjetoAtividade = " & Val(Mid(mskCdProjAtiv.Text, 2, 3))
1610:       End If

1620:       If (mskCdFonteRecurso.Text <> "") AndAlso (mskCdFonteRecurso.Text <> locTodasFonteRecurso) Then
1630:           locSQL = locSQL & " And Despesa.cdFonteRecurso = " & Val(mskCdFonteRecurso.Text)
1640:       End If

1650:       If (glbidUtilizaAplicacao <> 0) And Val(glbExercicio) > 2006 And (mskCodigoAplicacao.Text <> "") And mskCodigoAplicacao.Text <> funRetornaCodigoTodosAplicacao("") Then
1660:           locSQL = locSQL & " And Despesa.cdAplicacaoTC = " & locCodigoAplicacao
1670:       End If

1680:       If mskCdCatEconomica.Text <> "" AndAlso mskCdCatEconomica.Text <> 999999999999 Then

1690:           glfNaturezaDespesa.CarregaNaturezaDespesa(VB6SpecialMethods.ByVal6(mskCdCatEconomica.Text), True, #1/1/1900#)
1700:           glfNaturezaDespesa.VigenciaNaturezaDespesa.BDNatDespesaNiveis.CarregaRegistro(PPANaturezaDespesaNivel.idNaturezaDespesaNivel & "=" & glfBDNaturezaDespesa.Dados(PPANaturezaDespesa.idNaturezaDespesaNivel).AsString, True, False)
1710:           locNroNiveis = glfNaturezaDespesa.VigenciaNaturezaDespesa.BDNatDespesaNiveis.Dados(PPANaturezaDespesaNivel.NrNivel).AsInteger
1720:           For locFiltroCatEconomica = 1 To locNroNiveis
1730:               locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa, " & locFiltroCatEconomica & ") = " & funRetornaNivel(glfBDNaturezaDespesa.Dados(PPANaturezaDespesa.cdNaturezaDespesa).AsString, locFiltroCatEconomica)
1740:           Next
1750:       End If


1760:       If mskcdSubfuncao.Text <> "" Then
1770:           locSQL = locSQL & " AND DESPESA.cdPrograma = " & Val(mskcdSubfuncao.Text)
1780:       End If

1790:       If mskcdFuncao.Text <> "" Then
1800:           locSQL = locSQL & " AND DESPESA.cdFuncao = " & Val(mskcdFuncao.Text)
1810:       End If

1820:       If Trim(Mid(cboTipoDotacao.Text, 1, 2)) <> "" Then
1830:           locSQL = locSQL & " AND DESPESA.idTipoDotacao = " & Val(Trim(Mid(cboTipoDotacao.Text, 1, 2)))
1840:       End If

1850:       If Trim(Mid(cboTipoEsfera.Text, 1, 2)) <> "" Then
1860:           locSQL = locSQL & " AND DESPESA.idEsfera = " & Val(Trim(Mid(cboTipoEsfera.Text, 1, 2)))
1870:       End If

1880:       If Trim(Mid(cboTipoVinculo.Text, 1, 2)) <> "" Then
1890:           locSQL = locSQL & " AND DESPESA.idTipoVinculo = " & Val(Trim(Mid(cboTipoVinculo.Text, 1, 2)))
1900:       End If

1910:       If mskcdPrograma.Text <> "" Then
1920:           locSQL = locSQL & " AND DESPESA.cdSubPrograma = " & Val(mskcdPrograma.Text)
1930:       End If

        ' inserção do campo combo no where
1940:       If Not String.IsNullOrWhiteSpace(cboTipoTransferencia.Text) Then
1950:           locSQL = locSQL & $" AND DESPESA.ID_COMPLEMENTO_FONTE = {fugRetornaValorCombo(cboTipoTransferencia)} "
1960:       End If

1970:       locSQL = locSQL & glfClausulaSQL
1980:   End If

1990:   If (Me.Tag = "Todas") Or (Me.Tag = "Todas-") Then

2000:       If Me.Tag = "Todas-" Then
2010:           locSQL = locSQL & " And NOT EXISTS (SELECT DespesaSecundaria.cdDespesa FROM DespesaSecundaria"
2020:           locSQL = locSQL & " WHERE DespesaSecundaria.cdUnidadeGestora = Despesa.cdUnidadeGestora"
2030:           locSQL = locSQL & " AND DespesaSecundaria.cdDespesa = Despesa.cdDespesa)"
2040:       End If

2050:       locSQL = locSQL & " UNION SELECT COMPLETA(DespesaSecundaria.cdUnidadeGestora, '0000') AS UG, DespesaSecundaria.cdDespesa as cdDespesaSecundaria, COMPLETA(DespesaSecundaria.cdOrgao,'00') & COMPLETA(DespesaSecundaria.cdUnidade,'" & locUnidade & "') as Orgao, COMPLETA(DespesaSecundaria.cdOrgao,'00') & COMPLETA(DespesaSecundaria.cdUnidade,'" & locUnidade & "') & COMPLETA(DespesaSecundaria.cdDepartamento, '" & locDepartamento & "') as Departamento, cdFuncao As A, cdPrograma As B, "

2060:   End If

2070:   If Me.Tag = "Despesa Secundaria" Then

2080:       locSQL = "SELECT COMPLETA(DespesaSecundaria.cdUnidadeGestora, '0000') AS UG, DespesaSecundaria.cdDespesa as cdDespesaSecundaria, COMPLETA(DespesaSecundaria.cdOrgao,'00') & COMPLETA(DespesaSecundaria.cdUnidade,'" & locUnidade & "') as Orgao, COMPLETA(DespesaSecundaria.cdOrgao,'00') & COMPLETA(DespesaSecundaria.cdUnidade,'" & locUnidade & "') & COMPLETA(DespesaSecundaria.cdDepartamento, '" & locDepartamento & "') as Departamento, cdFuncao As A, cdPrograma As B, "

2090:   End If

2100:   If Me.Tag = "Despesa Secundaria" Or Me.Tag = "Todas" Or Me.Tag = "Todas-" Then

2110:       locSQL = locSQL & "cdSubprograma As C, cdDestino As D, cdProjetoAtividade As E, "
2120:       locSQL = locSQL & locFuncional & ", "
2130:       locSQL = locSQL & locProjAtiv & ", "
2140:       locSQL = locSQL & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(cdAplicacao) as cdAplicacao, "
2150:       locSQL = locSQL & "cdSubprojetoSubatividade As F, "
2160:       locSQL = locSQL & "DespesaSecundaria.cdFonteRecurso, "
2170:       locSQL = locSQL & "DespesaSecundaria.cdnaturezaDespesa as colCategoria,"
2180:       locSQL = locSQL & "DespesaSecundaria.dsNaturezaDespesa as dsCatEconomica "

        ' inserção do campo CD_COMPLEMENTO
2190:       If glfUsaTipoTranserencia = True Then
2200:           locSQL = locSQL & ", DespesaSecundaria.CD_COMPLEMENTO "
2210:       End If

2220:       locSQL = locSQL & "FROM "
2230:       locSQL = locSQL & "( "
2240:       locSQL = locSQL & "((orgaoUnidade LEFT JOIN " & glbNomePermissaoNegadaOrgao & " ON (orgaoUnidade.cdunidade = " & glbNomePermissaoNegadaOrgao & ".cdunidade) AND (orgaoUnidade.cdOrgao = " & glbNomePermissaoNegadaOrgao & ".cdOrgao)) "
2250:       locSQL = locSQL & "INNER JOIN DATAVIEW_DESPESA_DESPESASECUNDARIA as DespesaSecundaria ON (orgaoUnidade.cdunidade = DespesaSecundaria.cdunidade) AND (orgaoUnidade.cdOrgao = DespesaSecundaria.cdOrgao) AND (orgaoUnidade.cdDepartamento = DespesaSecundaria.cdDepartamento) ) "
2260:       locSQL = locSQL & ") INNER JOIN UnidadeGestora ON (UnidadeGestora.cdUnidadeGestora = DespesaSecundaria.cdUnidadeGestora) "
2270:       locSQL = locSQL & "WHERE (" & glbNomePermissaoNegadaOrgao & ".cdOrgao is null "
2280:       locSQL = locSQL & " OR " & glbNomePermissaoNegadaOrgao & ".cdUsuario <> " & glbCdUsuario & ")"
2290:       locSQL = locSQL & " AND DespesaSecundaria.cdDespesaPrincipal <> -1 "
2300:       If glbcdUGArgumento = 9998 Then
2310:           locSQL = locSQL & " And DespesaSecundaria.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
2320:           locSQL = locSQL & " And UnidadeGestora.idTipoInstituicao IN (1, 2, 7)"
2330:       ElseIf glbcdUGArgumento <> 9999 Then
2340:           locSQL = locSQL & " And DespesaSecundaria.cdUnidadeGestora = " & glbcdUGArgumento
2350:       End If

2360:       If mskCdOrgao.Text <> "" AndAlso mskCdOrgao.Text <> "99" Then
2370:           locSQL = locSQL & " And DespesaSecundaria.cdOrgao = " & Val(mskCdOrgao.Text)
2380:       End If

2390:       If mskCdUnidade.Text <> "" AndAlso mskCdUnidade.Text <> "99" AndAlso mskCdUnidade.Text <> "999" Then
2400:           locSQL = locSQL & " And DespesaSecundaria.cdUnidade = " & Val(mskCdUnidade.Text)
2410:       End If

2420:       If glbUsaDepartamento Then
2430:           If mskcdDepartamento.Text <> "" AndAlso mskcdDepartamento.Text <> "99" Then
2440:               locSQL = locSQL & " And DespesaSecundaria.cdDepartamento = " & Val(mskcdDepartamento.Text)
2450:           End If
2460:       End If

2470:       If (mskCdProjAtiv.Text <> "") AndAlso (mskCdProjAtiv.Text <> "9999999") Then
2480:           locSQL = locSQL & " And DespesaSecundaria.cdDestino = " & Val(Mid(mskCdProjAtiv.Text, 1, 1))
2490:           locSQL = locSQL & " And DespesaSecundaria.cdProjetoAtividade = " & Val(Mid(mskCdProjAtiv.Text, 2, 3))
2500:       End If

2510:       If (mskCdFonteRecurso.Text <> "") AndAlso (mskCdFonteRecurso.Text <> locTodasFonteRecurso) Then
2520:           locSQL = locSQL & " And Despesasecundaria.cdFonteRecurso = " & Val(mskCdFonteRecurso.Text)
2530:       End If

2540:       If (glbidUtilizaAplicacao <> 0) And (Val(glbExercicio) > 2006) And (mskCodigoAplicacao.Text <> "") And (mskCodigoAplicacao.Text <> funRetornaCodigoTodosAplicacao("")) Then
2550:           locSQL = locSQL & " And DespesaSecundaria.cdAplicacao = " & fugRetornaidCdAplicacao(locCodigoAplicacao, 0)
2560:       End If


2570:       If mskCdCatEconomica.Text <> "" AndAlso mskCdCatEconomica.Text <> 999999999999 Then

2580:           glfNaturezaDespesa.CarregaNaturezaDespesa(VB6SpecialMethods.ByVal6(mskCdCatEconomica.Text), True, #1/1/1900#)
2590:           glfNaturezaDespesa.VigenciaNaturezaDespesa.BDNatDespesaNiveis.CarregaRegistro(PPANaturezaDespesaNivel.idNaturezaDespesaNivel & "=" & glfBDNaturezaDespesa.Dados(PPANaturezaDespesa.idNaturezaDespesaNivel).AsString, True, False)
2600:           locNroNiveis = glfNaturezaDespesa.VigenciaNaturezaDespesa.BDNatDespesaNiveis.Dados(PPANaturezaDespesaNivel.NrNivel).AsInteger
2610:           For locFiltroCatEconomica = 1 To locNroNiveis
2620:               locSQL = locSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(DespesaSecundaria.cdNaturezaDespesa, " & locFiltroCatEconomica & ") = " & funRetornaNivel(glfBDNaturezaDespesa.Dados(PPANaturezaDespesa.cdNaturezaDespesa).AsString, locFiltroCatEconomica)
2630:           Next
2640:       End If


2650:       If mskcdSubfuncao.Text <> "" Then
2660:           locSQL = locSQL & " AND Despesasecundaria.cdPrograma = " & Val(mskcdSubfuncao.Text)
2670:       End If

2680:       If mskcdFuncao.Text <> "" Then
2690:           locSQL = locSQL & " AND Despesasecundaria.cdFuncao = " & Val(mskcdFuncao.Text)
2700:       End If

2710:       If Trim(Mid(cboTipoDotacao.Text, 1, 2)) <> "" Then
2720:           locSQL = locSQL & " AND Despesasecundaria.idTipoDotacao = " & Val(Trim(Mid(cboTipoDotacao.Text, 1, 2)))
2730:       End If

2740:       If Trim(Mid(cboTipoEsfera.Text, 1, 2)) <> "" Then
2750:           locSQL = locSQL & " AND Despesasecundaria.idEsfera = " & Val(Trim(Mid(cboTipoEsfera.Text, 1, 2)))
2760:       End If

2770:       If Trim(Mid(cboTipoVinculo.Text, 1, 2)) <> "" Then
2780:           locSQL = locSQL & " AND Despesasecundaria.idTipoVinculo = " & Val(Trim(Mid(cboTipoVinculo.Text, 1, 2)))
2790:       End If

2800:       If mskcdPrograma.Text <> "" Then
2810:           locSQL = locSQL & " AND Despesasecundaria.cdSubPrograma = " & Val(mskcdPrograma.Text)
2820:       End If

2830:       If Not String.IsNullOrWhiteSpace(cboTipoTransferencia.Text) Then
2840:           locSQL = locSQL & $" AND Despesasecundaria.ID_COMPLEMENTO_FONTE = {fugRetornaValorCombo(cboTipoTransferencia)} "
2850:       End If

2860:       If glbWhere <> "" Then
2870:           locSQL = locSQL & glbWhere
2880:       End If

2890:       locSQL = locSQL & glfClausulaSQL
2900:   End If

2910:   If (Me.Tag = "Todas") Or (Me.Tag = "Todas-") Then

2920:       If glbUsaDepartamento Then
2930:           locSQL = locSQL & " ORDER BY Departamento, A, B, C, D, E, F, "
2940:       Else
2950:           locSQL = locSQL & " ORDER BY Orgao, A, B, C, D, E, F, "
2960:       End If

2970:       locSQL = locSQL & "ColCategoria"

2980:   ElseIf Me.Tag = "Despesa Principal" Then
2990:       locSQL = locSQL & " GROUP BY Despesa.cdUnidadeGestora, Despesa.cdDespesa, Despesa.cdAplicacaoTC, Despesa.cdFonteRecurso, Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, cdFuncao, cdPrograma, cdSubprograma, cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade, "
3000:       locSQL = locSQL & "Despesa.cdNaturezaDespesa, "
3010:       locSQL = locSQL & "Despesa.dsNaturezaDespesa "

        ' inserção do campo CD_COMPLEMENTO
3020:       locSQL = locSQL & ",CD_COMPLEMENTO "

3030:       locSQL = locSQL & " ORDER BY Despesa.cdOrgao, Despesa.cdUnidade, Despesa.cdDepartamento, cdFuncao, cdPrograma,"
3040:       locSQL = locSQL & " cdSubprograma, cdDestino, cdProjetoAtividade,"
3050:       locSQL = locSQL & " cdSubprojetoSubatividade,"
3060:       locSQL = locSQL & " ColCategoria"
3070:       locSQL = locSQL & ",CD_COMPLEMENTO "
3080:   Else
3090:       locSQL = locSQL & " GROUP BY DespesaSecundaria.cdUnidadeGestora, DespesaSecundaria.cdDespesa,"
3100:       locSQL = locSQL & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(DespesaSecundaria.cdAplicacao), "
3110:       locSQL = locSQL & "DespesaSecundaria.cdFonteRecurso,"

3120:       locSQL = locSQL & " DespesaSecundaria.cdOrgao, DespesaSecundaria.cdUnidade,"
3130:       locSQL = locSQL & " DespesaSecundaria.cdDepartamento, cdFuncao, cdPrograma,"
3140:       locSQL = locSQL & " cdSubprograma, cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade,"
3150:       locSQL = locSQL & " DespesaSecundaria.cdnaturezaDespesa, "
3160:       locSQL = locSQL & " DespesaSecundaria.dsNaturezaDespesa "

        ' inserção do campo CD_COMPLEMENTO
3170:       locSQL = locSQL & ",CD_COMPLEMENTO "

3180:       locSQL = locSQL & " ORDER BY DespesaSecundaria.cdOrgao, DespesaSecundaria.cdUnidade, DespesaSecundaria.cdDepartamento, cdFuncao, cdPrograma,"
3190:       locSQL = locSQL & " cdSubprograma, cdDestino, cdProjetoAtividade,"
3200:       locSQL = locSQL & " cdSubprojetoSubatividade,"
3210:       locSQL = locSQL & " ColCategoria"
3220:       locSQL = locSQL & ",CD_COMPLEMENTO "
3230:   End If


        ' Label passed to supConsultaTabela2. After the grid closes, a blank or null glbItemSelect
        ' clears every filter through sbbButtonBar_Limpa and refocuses the organ. Any selection
        ' unloads the form, and glbItemSelect is not cleared here, so it still holds the selection
        ' when the modal Show returns.
        Dim locTitulo As String
        ' Copy of the finished query. For the combined tags the ORDER BY uses the aliases
        ' Departamento or Orgao, then A to F and ColCategoria, because the UNION result is ordered
        ' as a whole. The single-table tags GROUP BY every selected source column, CD_COMPLEMENTO
        ' included, and then order by organ, unit and department.
        Dim locSQL2 As String
        ' Row limit for the grid: 10000, or 11000 when the transfer column is present.
        Dim locLimite As Integer


3240:   locTitulo = "SOMENTEPADRAO"
3250:   locSQL2 = locSQL
3260:   locLimite = IIf(glfUsaTipoTranserencia = False, 10000, 11000)

3270:   Call supConsultaTabela2(locTitulo, locSQL2, locLimite, Nothing)

3280:   If Trim(glbItemSelect) = "" Or IsNull(glbItemSelect) Then
3290:       Call sbbButtonBar_Limpa()
3300:       Call supVoltaCampo(mskCdOrgao)
3310:   Else
3320:       Call VB6Methods.Unload6(Me)
3330:   End If

3340:   glbWhere = ""

3350:   VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Empties every text filter and sets all four combos to no selection, then puts focus on the
    ''' organ. Consulta also calls it when nothing was chosen, which is why it restores the default
    ''' mouse pointer.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

10:     mskCdOrgao.Text = vbNullString
20:     mskCdUnidade.Text = vbNullString
30:     mskcdDepartamento.Text = vbNullString
40:     mskcdFuncao.Text = vbNullString
50:     mskcdSubfuncao.Text = vbNullString
60:     mskcdPrograma.Text = vbNullString
70:     mskCdProjAtiv.Text = vbNullString
80:     mskCdCatEconomica.Text = vbNullString
90:     mskCdFonteRecurso.Text = vbNullString
100:    mskCodigoAplicacao.Text = vbNullString
110:    cboTipoDotacao.ListIndex = -1
120:    cboTipoEsfera.ListIndex = -1
130:    cboTipoVinculo.ListIndex = -1
        ' limpa o combo do complemento de receita
140:    cboTipoTransferencia.ListIndex = -1
150:    Call supVoltaCampo(mskCdOrgao)

160:    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Returns the OrgaoUnidade description for an organ, unit and department, each passed through
    ''' Val, or "" when no row matches. When the recordset branch is not entered, nothing is
    ''' assigned and the String result is Nothing, which VB's = "" comparison in the department
    ''' Leave handler treats as empty.
    ''' </summary>
    Private Function funBuscaDadosOrgaoUnidade(ByVal parOrgao, ByVal parUnidade, ByVal parDepartamento) As String

        ' Cursor over at most the matching OrgaoUnidade row; it is closed inside the same branch
        ' that opened it.
        Dim locRdoCursor As DAORecordset

10:     glbSQL = "SELECT dsOrgaoUnidade, cdUnidadeGestora"
20:     glbSQL = glbSQL & " FROM OrgaoUnidade"
30:     glbSQL = glbSQL & " WHERE cdOrgao = " & Val(parOrgao)
40:     glbSQL = glbSQL & " AND cdUnidade = " & Val(parUnidade)
50:     glbSQL = glbSQL & " AND cdDepartamento = " & Val(parDepartamento)

60:     If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.utOpenDynamicConnection, glbPlataforma, locRdoCursor) Then

70:         If locRdoCursor.EOF Then
80:             funBuscaDadosOrgaoUnidade = ""
90:         Else
100:            funBuscaDadosOrgaoUnidade = locRdoCursor("dsOrgaoUnidade").Value
110:        End If
120:        Call locRdoCursor.Close()
130:    End If

    End Function

End Class
