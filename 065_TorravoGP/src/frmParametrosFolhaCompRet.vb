' Edits the complementary-payroll calculation parameters held in a record container that the
' caller supplies through ParametrosHabilitacao, together with a habilitation sequence and a
' competence date. On a save, the user's choices are written back into that same record before the
' form closes. Form_Load raises a first-paint flag, and the first Paint copies the save button's
' tag from frmDataFolha and clears the form. The Limpa handler either suggests defaults or reloads
' the stored choices, then decides whether Grava is enabled. The option group
' (enuParametrosCalculo) drives the indicator field and the charges frame, and the
' with/without-charges options drive the three payroll checkboxes.
Partial Friend Class frmParametrosFolhaCompRet
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Set True in Form_Load and cleared by the first Form_Paint, so the Paint setup runs only once
    ''' per load.
    ''' </summary>
    Private glfIdPrimeiraVez As Boolean
    ''' <summary>
    ''' Record handed in by the caller. Limpa reads the stored choices from it and Grava writes the
    ''' edited choices into its fields, so the result stays in this same object. Released in
    ''' Form_Unload.
    ''' </summary>
    Private glfParametrosHabilitacao As SULibrary.clsContainer
    ''' <summary>
    ''' Used, with glfDtCompetencia, only as the key of the two lookups in funHabilitaGravacao.
    ''' </summary>
    Private glfsqHabilitacao As Short
    Private glfDtCompetencia As Date

    ''' <summary>
    ''' After the designer controls exist, the constructor wraps the six option buttons in the
    ''' optParametros control array. This happens while ObjectIsInitializing is True.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optParametros = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optParametros_004, optParametros_003, optParametros_002, optParametros_001, optParametros_005, optParametros_006})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Must be set before Limpa calls funHabilitaGravacao. Otherwise the lookups use the default
    ''' Date value.
    ''' </summary>
    Public WriteOnly Property DtCompetencia() As Date

        Set(ByVal vData As Date)


            glfDtCompetencia = vData

        End Set

    End Property

    ''' <summary>
    ''' Decides whether Grava may be enabled for a record that already has saved choices. The result
    ''' starts as the default False and turns True only on the paths below, so any path not reaching
    ''' an assignment keeps saving disabled.
    ''' </summary>
    Private Function funHabilitaGravacao() As Boolean

        Try

            Dim strConsultaSQL As String

            Dim rdoTableFC As SULibrary.clsContainer

            If SULibrary.modSULIB.supPermiteGravacao(Me, True, False) Then
                ' A value of -1 in inCalculoInterrompido skips both lookups, and the result stays
                ' False.
                If glfParametrosHabilitacao.FieldByName("inCalculoInterrompido").AsInteger <> -1 Then
                    ' The type code 10, the sequence and the date formatted by funSQLAjustaData
                    ' are concatenated into the SQL text.
                    strConsultaSQL = "SELECT TOP 1 inSituacao FROM HabilitacaoCalculo " & _
                                     "WHERE tpCalculo = " & 10 & " AND " & _
                                     "sqHabilitacao = " & CStr(glfsqHabilitacao) & " AND " & _
                                     "dtcompetencia = " & funSQLAjustaData(CStr(glfDtCompetencia))
                    rdoTableFC = New SULibrary.clsContainer
                    CarregaSQL_GPEmpresa(strConsultaSQL, rdoTableFC)
                    ' No calculation row for this sequence and date allows saving.
                    If rdoTableFC.EOF Then
                        funHabilitaGravacao = True
                    ElseIf rdoTableFC.FieldByName("inSituacao").AsString <> "E" Then

                        ' A row whose inSituacao is anything other than "E" still allows saving,
                        ' but only if FICHAFINANCEIRA has no row for the same key. A row with "E"
                        ' leaves the result False.
                        rdoTableFC = Nothing


                        strConsultaSQL = "SELECT TOP 1 VLMENSAL FROM FICHAFINANCEIRA " & _
                                         "WHERE tpCalculo = " & 10 & " AND " & _
                                         "sqHabilitacao = " & CStr(glfsqHabilitacao) & " AND " & _
                                         "dtcompetencia = " & funSQLAjustaData(CStr(glfDtCompetencia))
                        rdoTableFC = New SULibrary.clsContainer
                        CarregaSQL_GPEmpresa(strConsultaSQL, rdoTableFC)
                        ' Finding any VLMENSAL row keeps the result False.
                        If rdoTableFC.EOF Then funHabilitaGravacao = True
                    End If

                End If
            End If

            rdoTableFC = Nothing

        Catch ErrorHandler As Exception

            ' Errors are shown to the user, and the function returns its default False.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function

    ''' <summary>
    ''' Returns the first checked option, testing in the order 1, 2, 3, 4, 6. When nothing is
    ''' checked it returns zero, the enum default. For example, with only option 4 checked, the
    ''' first three tests fail and 4 is returned.
    ''' </summary>
    Private Function funRetornaIndexParametrosAssinalado() As enuParametrosCalculo

        If optParametros(enuParametrosCalculo.enuParametrosFolhaRetroativa).Value Then

            funRetornaIndexParametrosAssinalado = enuParametrosCalculo.enuParametrosFolhaRetroativa

        ElseIf optParametros(enuParametrosCalculo.enuParametrosSalarioRetroativo).Value Then

            funRetornaIndexParametrosAssinalado = enuParametrosCalculo.enuParametrosSalarioRetroativo

        ElseIf optParametros(enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico).Value Then

            funRetornaIndexParametrosAssinalado = enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico

        ElseIf optParametros(enuParametrosCalculo.enuParametrosSomenteMovimentoVariavel).Value Then

            funRetornaIndexParametrosAssinalado = enuParametrosCalculo.enuParametrosSomenteMovimentoVariavel

        ElseIf optParametros(enuParametrosCalculo.enuParametrosEncargosPatronais).Value Then

            funRetornaIndexParametrosAssinalado = enuParametrosCalculo.enuParametrosEncargosPatronais
        End If

    End Function

    ''' <summary>
    ''' Grava calls this before copying anything into the record. It returns False when no option is
    ''' checked, showing a message, and also when option 3 is checked but the indicator code is
    ''' empty. It returns True in every other case.
    ''' </summary>
    Private Function funValidaParametros() As Boolean

        Try

            funValidaParametros = False

            If Not optParametros(enuParametrosCalculo.enuParametrosFolhaRetroativa).Value _
                And Not optParametros(enuParametrosCalculo.enuParametrosSalarioRetroativo).Value _
                And Not optParametros(enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico).Value _
                And Not optParametros(enuParametrosCalculo.enuParametrosSomenteMovimentoVariavel).Value _
                And Not optParametros(enuParametrosCalculo.enuParametrosEncargosPatronais).Value Then

                SULibrary.modSULIB.supSMsgBox("Selecione uma parametrização!", MsgBoxStyle.Exclamation)

            ElseIf optParametros(enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico).Value Then

                ' Option 3 requires an indicator code, so the field is enabled before its contents
                ' are checked.
                Me.mskcdIndEconomico.Enabled = True


                If SULibrary.modSULIB.supCampoPreenchido(Me.mskcdIndEconomico) Then
                    funValidaParametros = True
                End If

            Else

                funValidaParametros = True

            End If

        Catch ErrorHandler As Exception

            ' On an error the function returns False, so Grava does not save.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Function


#Region "Classes"

    ''' <summary>
    ''' Must be assigned before Limpa, Grava or optSemEncargosPagtoFolha_Click run, since each of
    ''' them reads fields from this record.
    ''' </summary>
    Public WriteOnly Property ParametrosHabilitacao() As SULibrary.clsContainer

        Set(value As SULibrary.clsContainer)

            glfParametrosHabilitacao = value

        End Set

    End Property


#End Region


    ''' <summary>
    ''' Stored only for the lookups in funHabilitaGravacao.
    ''' </summary>
    Public WriteOnly Property sqHabilitacao() As Short

        Set(value As Short)

            glfsqHabilitacao = value

        End Set

    End Property


#Region " Sub rotinas e funções das rotinas das telas "

    ''' <summary>
    ''' Copies the stored choices from the record into the controls. It assumes supLimpaControles
    ''' has just reset them, because flags that are zero are never written back as unchecked.
    ''' </summary>
    Private Sub subCarregaParametros()

        Try

            If glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger > 0 Then

                ' The stored code is used directly as the option-array index. For example,
                ' cdParametrosFolhaComp = 3 checks optParametros(3).
                Me.optParametros(glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger).Value = True

                If glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger = enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico Then

                    mskcdIndEconomico.Text = glfParametrosHabilitacao.FieldByName("cdIndEconomico").AsInteger


                    ' Fills the field's description from the IndicadorEconomico table for the
                    ' loaded code.
                    Me.mskcdIndEconomico.Description = BuscaDescricao("IndicadorEconomico", Me.mskcdIndEconomico.Text, "CdIndicador", "DsIndicador", "")

                End If

                ' Replays the click logic for the stored option so the indicator field and the
                ' charges frame get the matching enable state. For option 6 this also forces
                ' optComEncargos.
                Call optParametros_Click(glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger)

            End If

            ' A value of 1 selects with-charges and disables the complementary frame. A value of 2
            ' selects without-charges and restores the three flags. Any other value leaves both
            ' options unchecked.
            If glfParametrosHabilitacao.FieldByName("inSituacaoEncargosComp").AsInteger = enuSituacaoEncargos.enuSituacaoComEncargos Then

                Me.optComEncargos.Value = True

                Me.fraFolhaComplementar.Enabled = False

            ElseIf glfParametrosHabilitacao.FieldByName("inSituacaoEncargosComp").AsInteger = enuSituacaoEncargos.enuSituacaoSemEncargos Then

                Me.optSemEncargosPagtoFolha.Value = True

                Me.fraFolhaComplementar.Enabled = True

                ' The flags are integers, and any nonzero value counts as checked. Grava stores -1
                ' for checked.
                If glfParametrosHabilitacao.FieldByName("inTransitaFolhaComp").AsInteger Then
                    Me.chkinTransitaComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                End If

                If glfParametrosHabilitacao.FieldByName("inPagaCompJuntoFolha").AsInteger Then
                    Me.chkinPagamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked

                End If

                If glfParametrosHabilitacao.FieldByName("inPagaDifCompAcumulada").AsInteger Then
                    Me.chkinAcumulaDifComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
                End If


            End If

        Catch ErrorHandler As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    '''<summary>
    '''	Sugestiona os valores sem vínculo com dados gravados
    '''</summary>
    Private Sub subSugestionaValoresInclusao()

        ' glbInd is a shared variable declared outside this form. The loop covers indexes 1 to 4,
        ' so option 4 ends up the only checked one among them, and option 6 is not touched.
        For glbInd = 1 To 4
            If glbInd = enuParametrosCalculo.enuParametrosSomenteMovimentoVariavel Then
                optParametros(glbInd).Value = True
            Else
                optParametros(glbInd).Value = False
            End If
        Next

        ' New records default to with-charges.
        Me.optComEncargos.Value = True

        Me.optSemEncargosPagtoFolha.Value = False

    End Sub

    ''' <summary>
    ''' Resets the controls before Limpa loads or suggests values. Only indexes 1 to 4 of the option
    ''' array are unchecked, so option 6 keeps its state.
    ''' </summary>
    Private Sub supLimpaControles()

        Try

            For glbInd = 1 To 4
                'Faz um Loop para tirar o Check de todos os Controles do vetor
                optParametros(glbInd).Value = False
            Next

            Me.mskcdIndEconomico.Clear()
            Me.optComEncargos.Value = False
            Me.optSemEncargosPagtoFolha.Value = False
            Me.chkinTransitaComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            Me.chkinPagamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
            Me.chkinAcumulaDifComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked

        Catch ErrorHandler As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

#End Region

#Region " Ações relativas a controles de formulário "

    ''' <summary>
    ''' Runs the shared field validation when focus leaves. The result is not used.
    ''' </summary>
    Private Sub chkinAcumulaDifComplementar_Leave() Handles chkinAcumulaDifComplementar.Leave

        Try

            SULibrary.modSULIB.supValidaCampo(chkinAcumulaDifComplementar)

        Catch ErrorHandler As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Paying together with the main payroll is allowed only while transita is checked. Unchecking
    ''' transita also clears chkinPagamento, so the stored pair can never be transita 0 with
    ''' pagamento -1.
    ''' </summary>
    Private Sub chkinTransitaComplementar_Click() Handles chkinTransitaComplementar.Click

        Try

            'Se a principio vazio, estiver marcado Transita na Folha Principal


            If Me.chkinTransitaComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then

                Me.chkinPagamento.Enabled = True

            Else

                Me.chkinPagamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked

                Me.chkinPagamento.Enabled = False

            End If

        Catch ErrorHandler As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Private Sub chkinTransitaComplementar_Leave() Handles chkinTransitaComplementar.Leave

        Try

            SULibrary.modSULIB.supValidaCampo(chkinTransitaComplementar)

        Catch ErrorHandler As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub chkinPagamento_Leave() Handles chkinPagamento.Leave

        Try

            SULibrary.modSULIB.supValidaCampo(chkinPagamento)

        Catch ErrorHandler As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the setup below only on the first paint after Form_Load.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint

        Try

            'É executado uma única vez para controlar o enable do Botão Grava

            If glfIdPrimeiraVez Then

                'Indica que já rodou uma vez
                glfIdPrimeiraVez = False

                ' Copies the Grava button's tag from frmDataFolha's button bar.
                sbbButtonBar.Buttons("Grava").Tag = GPForms.frmDataFolha.sbbButtonBar.Buttons("Grava").Tag

                SULibrary.modSULIB.supLimpaForm(Me)

            End If
        Catch ErrorHandler As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the monthly economic indicator lookup. The chosen code, if any, goes into the field.
    ''' </summary>
    Private Sub mskcdIndEconomico_ButtonClick() Handles mskcdIndEconomico.ButtonClick

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass


            Call modGPLIB.ConsultaTabela("Indicador Economico Mensal", "")


            SULibrary.modSULIB.supVoltaCampo(mskcdIndEconomico)

            If SULibrary.modSULIB.glbItemSelect <> "" Then

                Me.mskcdIndEconomico.Text = SULibrary.modSULIB.glbItemSelect

                ' Sending Tab moves focus out of the field, so mskcdIndEconomico_Leave validates
                ' the chosen code.
                modRotinas.SendKeys("{tab}", False)

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ErrorHandler As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Choosing with-charges clears and disables all three complementary-payroll checkboxes and
    ''' their frame. The values Grava then writes for them are therefore 0.
    ''' </summary>
    Private Sub optComEncargos_Click() Handles optComEncargos.Click

        Try

            If Me.optComEncargos.Value Then

                Me.fraFolhaComplementar.Enabled = False

                Me.chkinTransitaComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
                Me.chkinPagamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked

                Me.chkinAcumulaDifComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked

                Me.chkinTransitaComplementar.Enabled = False
                Me.chkinPagamento.Enabled = False

                Me.chkinAcumulaDifComplementar.Enabled = False

            End If

        Catch ErrorHandler As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    Private Sub optComEncargos_Leave() Handles optComEncargos.Leave

        Try

            SULibrary.modSULIB.supValidaCampo(optComEncargos)

        Catch ErrorHandler As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub


    ''' <summary>
    ''' Not bound through Handles. subCarregaParametros calls it with the stored code to apply the
    ''' enable rules for that option.
    ''' </summary>
    Private Sub optParametros_Click(ByRef Index As Short)

        Try

            If Index = enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico Then

                If Me.optParametros(Index).Value Then

                    Me.mskcdIndEconomico.Enabled = True

                    SULibrary.modSULIB.supVoltaCampo(mskcdIndEconomico)

                Else

                    Me.mskcdIndEconomico.Clear()

                    Me.mskcdIndEconomico.Enabled = False

                End If

                ' For option 3, the charges frame is enabled whether the option is being checked
                ' or unchecked.
                Me.fraSituacaoEncargos.Enabled = True

            ElseIf Index = enuParametrosCalculo.enuParametrosEncargosPatronais Then

                ' Option 6 clears the indicator and locks the charges choice to with-charges by
                ' disabling its frame.
                Me.mskcdIndEconomico.Clear()

                Me.mskcdIndEconomico.Enabled = False

                Me.fraSituacaoEncargos.Enabled = False

                'Opcão Sem Encargos não pode ser marcada

                Me.optComEncargos.Checked = True

            Else

                ' Options 1, 2 and 4 change nothing unless they are the checked one.
                If Me.optParametros(Index).Value Then

                    Me.mskcdIndEconomico.Clear()

                    Me.mskcdIndEconomico.Enabled = False

                    Me.fraSituacaoEncargos.Enabled = True

                End If

            End If

        Catch ErrorHandler As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Keeps focus on the indicator field while option 3 is checked and the user tries to move
    ''' elsewhere without filling it.
    ''' </summary>
    Private Sub optParametros_Leave(ByRef Index As Short)

        If SULibrary.modSULIB.supValidaCampo(Me.optParametros(Index)) Then

            Try
                Dim lngHandleCampoAtivo As Integer

                ' Handle of the control that is receiving focus.
                lngHandleCampoAtivo = Me.ActiveControl6.hwnd

                'Se o parâmetro selecionado for: Somente Movimento Variável or Somente Folha Retroativa or Somente Salário Retroativo
                'Ele não pode voltar para o campo Indicador Econômico.
                If Me.optParametros(enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico).Value And Not lngHandleCampoAtivo = Me.mskcdIndEconomico.hwnd And _
               Not modGPLIB.InLng(lngHandleCampoAtivo, CStr(Me.optParametros(enuParametrosCalculo.enuParametrosSomenteMovimentoVariavel).hwnd & ", " & CStr(Me.optParametros(enuParametrosCalculo.enuParametrosFolhaRetroativa).hwnd) & ", " & CStr(Me.optParametros(enuParametrosCalculo.enuParametrosSalarioRetroativo).hwnd) & "," & CStr(Me.optParametros(enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico).hwnd))) _
                AndAlso Not lngHandleCampoAtivo = Me.sbbButtonBar.hwnd Then

                    ' This runs when option 3 is checked and focus moves to anything other than
                    ' the indicator field, the button bar, or options 4, 1, 2 and 3 (as listed for
                    ' InLng). Option 6 is not in that list, so moving to it also sends focus back
                    ' here.
                    SULibrary.modSULIB.supVoltaCampo(Me.mskcdIndEconomico)

                End If

            Catch ErrorHandler As Exception

                SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Choosing without-charges enables the complementary frame and its three checkboxes.
    ''' </summary>
    Private Sub optSemEncargosPagtoFolha_Click() Handles optSemEncargosPagtoFolha.Click

        Try

            If Me.optSemEncargosPagtoFolha.Value Then

                Me.fraFolhaComplementar.Enabled = True
                Me.chkinTransitaComplementar.Enabled = True
                Me.chkinPagamento.Enabled = True
                Me.chkinAcumulaDifComplementar.Enabled = True

            End If

            If Me.optSemEncargosPagtoFolha.Value Then

                'Se for Primeira Vez, vamos deixar marcado o Transita.
                If glfParametrosHabilitacao.FieldByName("inPrimeiraVez").AsInteger Then Me.chkinTransitaComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked

                ' Applies the chkinPagamento rule using the transita state that was just set.
                Call Me.chkinTransitaComplementar_Click()

            End If

        Catch ErrorHandler As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    Private Sub optSemEncargosPagtoFolha_Leave() Handles optSemEncargosPagtoFolha.Leave

        Try

            SULibrary.modSULIB.supValidaCampo(Me.optSemEncargosPagtoFolha)

        Catch ErrorHandler As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates the choices, asks for confirmation when no charges will be calculated, then writes
    ''' every choice into glfParametrosHabilitacao and closes the form.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Try

            If Not funValidaParametros() Then
                ' On a failed validation, focus goes back to the control used before the bar, but
                ' only when the bar itself has focus.
                If Me.ActiveControl6 Is sbbButtonBar Then SULibrary.modSULIB.supVoltaCampo(sbbButtonBar.PreviousActiveControl)
            Else


                ' Without-charges with transita unchecked asks for confirmation. Any answer other
                ' than Yes returns to the previous control without saving.
                If Me.optSemEncargosPagtoFolha.Value And Me.chkinTransitaComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then

                    If SULibrary.modSULIB.supFMsgBox("Não haverá cálculo dos encargos. Confirma a gravação?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, 0) <> MsgBoxResult.Yes Then

                        SULibrary.modSULIB.supVoltaCampo(sbbButtonBar.PreviousActiveControl)

                        Exit Sub

                    End If

                End If

                ' The string "0" is converted to the integer 0. After this, Limpa takes the reload
                ' path instead of suggesting defaults.
                glfParametrosHabilitacao.FieldByName("inPrimeiraVez").AsInteger = "0"

                ' Cleared first so that only option 3 stores a nonzero code. For example,
                ' switching from 3 to 4 stores cdIndEconomico = 0.
                glfParametrosHabilitacao.FieldByName("cdIndEconomico").AsInteger = 0

                'Vamos reposicionar o cdParametrosFolha=0
                If Me.optParametros(enuParametrosCalculo.enuParametrosFolhaRetroativa).Value Then
                    ' Same priority order as funRetornaIndexParametrosAssinalado.
                    ' funValidaParametros has already rejected the case where no option is
                    ' checked.
                    glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger = enuParametrosCalculo.enuParametrosFolhaRetroativa
                ElseIf Me.optParametros(enuParametrosCalculo.enuParametrosSalarioRetroativo).Value Then
                    glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger = enuParametrosCalculo.enuParametrosSalarioRetroativo
                ElseIf Me.optParametros(enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico).Value Then
                    glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger = enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico

                    ' Val turns the field text into a number. For example, "12" stores 12.
                    glfParametrosHabilitacao.FieldByName("cdIndEconomico").AsInteger = Val(Me.mskcdIndEconomico.Text)
                ElseIf Me.optParametros(enuParametrosCalculo.enuParametrosSomenteMovimentoVariavel).Value Then
                    glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger = enuParametrosCalculo.enuParametrosSomenteMovimentoVariavel
                ElseIf Me.optParametros(enuParametrosCalculo.enuParametrosEncargosPatronais).Value Then
                    glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger = enuParametrosCalculo.enuParametrosEncargosPatronais
                End If

                ' If neither charges option is checked, inSituacaoEncargosComp keeps its previous
                ' value.
                If Me.optComEncargos.Value Then
                    glfParametrosHabilitacao.FieldByName("inSituacaoEncargosComp").AsInteger = enuSituacaoEncargos.enuSituacaoComEncargos
                End If

                If Me.optSemEncargosPagtoFolha.Value Then
                    glfParametrosHabilitacao.FieldByName("inSituacaoEncargosComp").AsInteger = enuSituacaoEncargos.enuSituacaoSemEncargos

                End If

                ' The first = assigns and the second compares, so the field receives the Boolean
                ' converted to an integer: -1 when checked, 0 otherwise.
                glfParametrosHabilitacao.FieldByName("inTransitaFolhaComp").AsInteger = Me.chkinTransitaComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked

                glfParametrosHabilitacao.FieldByName("inPagaCompJuntoFolha").AsInteger = Me.chkinPagamento.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked

                glfParametrosHabilitacao.FieldByName("inPagaDifCompAcumulada").AsInteger = Me.chkinAcumulaDifComplementar.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked

                ' ClosingMessage is turned off only on this successful path. A validation failure
                ' or a No answer leaves the form open.
                sbbButtonBar.ClosingMessage = False

                SULibrary.modSULIB.supFechaForm()

            End If

        Catch ErrorHandler As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the first-paint flag that Form_Paint consumes, plus the help context.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Try

            modGPLIB.ajustaPropriedadesPadrao(Me)

            'Indica que é a primeira vez que a tela é pintada
            glfIdPrimeiraVez = True

            Me.HelpContextID = 789000

        Catch ErrorHandler As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Hides the form, then drops its reference to the record. On Error Resume Next ignores any
    ''' failure in doing so.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload


        Me.Hide()


        On Error Resume Next


        glfParametrosHabilitacao = Nothing


    End Sub

    ''' <summary>
    ''' Validates the indicator code against the IndicadorEconomico table when focus leaves the
    ''' field.
    ''' </summary>
    Private Sub mskcdIndEconomico_Leave() Handles mskcdIndEconomico.Leave

        Dim RdoTableIndicadorEconomico As SULibrary.clsContainer
        Dim strConsultaSQL As String

        ' Moving to option 4, 1, 2 or 6 clears the code without any validation or lookup.
        If modGPLIB.InLng(Me.ActiveControl6.hwnd, Me.optParametros(enuParametrosCalculo.enuParametrosSomenteMovimentoVariavel).hwnd & ", " & CStr(Me.optParametros(enuParametrosCalculo.enuParametrosFolhaRetroativa).hwnd) & ", " & CStr(Me.optParametros(enuParametrosCalculo.enuParametrosSalarioRetroativo).hwnd) & ", " & CStr(Me.optParametros(enuParametrosCalculo.enuParametrosEncargosPatronais).hwnd)) Then
            Me.mskcdIndEconomico.Clear()
        Else

            ' Stops here if the shared validation fails or the field is empty. Both exits happen
            ' before the hourglass is set.
            If Not SULibrary.modSULIB.supValidaCampo(Me.mskcdIndEconomico) Then Exit Sub

            If Not SULibrary.modSULIB.supCampoPreenchido(Me.mskcdIndEconomico) Then Exit Sub

            On Error GoTo ErrorHandler

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' The code goes through Val, so it is embedded as a number. For example, text "12"
            ' gives WHERE CdIndicador = 12.
            strConsultaSQL = "SELECT TOP 1 DsIndicador, TpIndicador FROM IndicadorEconomico WHERE CdIndicador = " & Val(Me.mskcdIndEconomico.Text)

            RdoTableIndicadorEconomico = New SULibrary.clsContainer

            CarregaSQL_GPEmpresa(strConsultaSQL, RdoTableIndicadorEconomico)

            ' An unknown code, or one whose type is not "M", shows a message and returns focus to
            ' the field.
            If RdoTableIndicadorEconomico.EOF Then

                SULibrary.modSULIB.supSMsgBox("Indicador Econômico não cadastrado.", MsgBoxStyle.Exclamation)

                SULibrary.modSULIB.supVoltaCampo(Me.mskcdIndEconomico)

            ElseIf RdoTableIndicadorEconomico.FieldByName("tpIndicador").AsString <> "M" Then

                SULibrary.modSULIB.supSMsgBox("Indicador Econômico precisa ser Mensal.", MsgBoxStyle.Exclamation)

                SULibrary.modSULIB.supVoltaCampo(Me.mskcdIndEconomico)

            Else
                Me.mskcdIndEconomico.Description = RdoTableIndicadorEconomico.FieldByName("dsIndicador").AsString
            End If

        End If

        ' Shared exit for both branches. In the clearing branch the container was never created.
        RdoTableIndicadorEconomico = Nothing

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

' Errors raised after On Error GoTo are reported here.
ErrorHandler:

        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Sub

    ''' <summary>
    ''' Rebuilds the screen from the record. A nonzero inPrimeiraVez takes the defaults path, where
    ''' Grava follows only the permission check. Otherwise the stored choices are reloaded.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try

            Dim lngIndexOptionFolharetroativa As enuParametrosCalculo

            supLimpaControles()

            If glfParametrosHabilitacao.FieldByName("inPrimeiraVez").AsInteger Then

                subSugestionaValoresInclusao()

                Me.sbbButtonBar.ButtonEnabled("Grava") = SULibrary.modSULIB.supPermiteGravacao(Me, True, False)

            Else

                subCarregaParametros()

                ' A stored code of 0 keeps saving disabled. Any other code lets
                ' funHabilitaGravacao decide.
                If glfParametrosHabilitacao.FieldByName("cdParametrosFolhaComp").AsInteger = 0 Then

                    Me.sbbButtonBar.ButtonEnabled("Grava") = False

                Else

                    sbbButtonBar.ButtonEnabled("Grava") = funHabilitaGravacao()

                End If

            End If

            ' When option 3 is checked, focus is left where optParametros_Click put it, on the
            ' indicator field. For any other result, including 0 when nothing is checked, focus
            ' goes to that option.
            lngIndexOptionFolharetroativa = funRetornaIndexParametrosAssinalado()

            If lngIndexOptionFolharetroativa <> enuParametrosCalculo.enuParametrosSalarioIndicadorEconomico Then

                'Sem esta chamada o controle perde a funcionalidade
                SULibrary.modSULIB.supVoltaCampo(Me.optParametros(lngIndexOptionFolharetroativa))

            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ErrorHandler As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Option indexes, also stored as cdParametrosFolhaComp. There is no member with value 5, and 6
    ''' lies outside the 1-to-4 loops of subSugestionaValoresInclusao and supLimpaControles.
    ''' </summary>
    Friend Enum enuParametrosCalculo

        enuParametrosFolhaRetroativa = 1

        enuParametrosSalarioRetroativo = 2

        enuParametrosSalarioIndicadorEconomico = 3

        enuParametrosSomenteMovimentoVariavel = 4

        enuParametrosEncargosPatronais = 6

    End Enum

    ''' <summary>
    ''' Values stored in inSituacaoEncargosComp. subCarregaParametros maps 1 to optComEncargos and 2
    ''' to optSemEncargosPagtoFolha.
    ''' </summary>
    Friend Enum enuSituacaoEncargos

        enuSituacaoComEncargos = 1

        enuSituacaoSemEncargos = 2

    End Enum

#End Region

End Class
