' Builds the report form for "Anexo 12 - Balanço Orçamentário AUDESP" and also writes an XML
' container from the same figures. The user picks a date range inside the current exercise, a
' management unit (UG), display options and an optional breakdown level. Printing passes these to
' ImprimeRelatoriosAnexo12 for on-screen output. The XML path calls the same routine in XML mode
' and then reads the receipt, expense and carry-over containers to write the file. The defaults
' come from sbbButtonBar_Limpa, and the breakdown bounds come from glfNivel and locNivelMaximo,
' both set in Form_Load.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRelAnexo12AUDESP
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Month of glbDtMovimento, set in Form_Load; mskdtMesInicial_Leave rejects any start month
    ''' later than it.
    ''' </summary>
    Private locMesMvto As Short
    Const loccdRelatorio As Short = 103
    ''' <summary>
    ''' Unit-group lookup and validation object shared by the UG field events, Limpa, and both
    ''' report calls.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    ''' <summary>
    ''' Upper bound for the spinner, read from the database once in Form_Load by
    ''' funRetornaLimiteNivel.
    ''' </summary>
    Private locNivelMaximo As Short
    ''' <summary>
    ''' Minimum breakdown level: 3 for exercises up to 2016, otherwise 2. It is the spinner's lower
    ''' bound, the default level, and the level used when breakdown is unchecked.
    ''' </summary>
    Private glfNivel As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        optModelo = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optModelo_001, optModelo_000})
        Me.ObjectIsInitializing = False
    End Sub


#Region "Sub Routines"
    ''' <summary>
    ''' Resets the shared report globals, sets report code 103 and its titles, and opens the
    ''' configuration dialog with monthly period selection. Focus then returns to the start date.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = 103


        glbdsTitulo1.Value = "Anexo 12 - Balanço Orçamentário AUDESP"
        glbnrTitulo1 = 88 ''Min 87 - Max 103
        glbdsTitulo2.Value = ""
        glbnrTitulo2 = 88
        Dim controlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        controlador.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        supAbreFormModal(controlador, "", True)
        supVoltaCampo(mskdtMesInicial)
    End Sub

    Private Sub chkUsaDesdobramento_Click() Handles chkUsaDesdobramento.Click
        ' The level field, its spinner and its label are enabled only while breakdown is checked.
        Me.mskAteNivel.Enabled = (Me.chkUsaDesdobramento.Value = VBRUN.CheckBoxConstants.vbChecked)
        Me.SpndAteNivel.Enabled = (Me.chkUsaDesdobramento.Value = VBRUN.CheckBoxConstants.vbChecked)
        Me.Label5.Enabled = (Me.chkUsaDesdobramento.Value = VBRUN.CheckBoxConstants.vbChecked)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        glbImprimeNegrito = True

        Call subPoeHelpContexIdObjetos(Me)

        ' From 2020 on, the old-model option, the level frame, the report-type frame and the
        ' percentage box are hidden. The frames below are pulled up to close the gap.
        If glbExercicio >= 2020 Then

            Me.optModelo_001.Visible = False

            Me.fraNivel.Visible = False

            ' Frame1 is first placed at Y=400 and then moved up by the hidden frame's height plus
            ' 15. For example, a height of 50 leaves it at Y=335.
            Me.Frame1.Location = New System.Drawing.Point(8, 400)

            Me.fraListar.Location = New System.Drawing.Point(Me.fraListar.Location.X, Me.fraListar.Location.Y - Me.frameTipoRelatorio.Size.Height - 15)
            Me.Frame1.Location = New System.Drawing.Point(Me.Frame1.Location.X, Me.Frame1.Location.Y - Me.frameTipoRelatorio.Size.Height - 15)

            Me.frameTipoRelatorio.Visible = False

            Me.chkMilhares.Location = New System.Drawing.Point(16, 18)

            Me.chkRestos.Location = New System.Drawing.Point(150, 18)

            Me.chkPercentual.Visible = False

            ' The currency selector exists only from 2021, matching subCarregaComboMoeda, which
            ' loads nothing earlier.
            If glbExercicio >= 2021 Then
                Me.lblMoeda.Visible = True
                Me.cboMoeda.Visible = True
                Me.lblMoeda.Location = New System.Drawing.Point(255, 16)
                Me.cboMoeda.Location = New System.Drawing.Point(300, 16)
            End If

            ' Shrinks the form by the height of the hidden report-type frame.
            Me.Size = New System.Drawing.Size(Me.Size.Width, Me.Size.Height - Me.frameTipoRelatorio.Size.Height)
        End If

        locMesMvto = Format6(glbDtMovimento, "mm")

        Call supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        Call subMontaCamposTotais()

        subCarregaComboMoeda()

        ' The PCA-MS XML button starts hidden and is shown only when the prefeitura is in MS and
        ' the exercise is 2015 or later.
        sbbButtonBar.ButtonVisible("Gerar XML PCA-MS") = False

        If (glbUFPrefeitura = "MS" And glbExercicio >= 2015) Then
            sbbButtonBar.ButtonVisible("Gerar XML PCA-MS") = True
        End If

        locNivelMaximo = funRetornaLimiteNivel()

        'Inserido para que o default do form seja o nível 3 de desdobramento
        glfNivel = If(glbExercicio <= 2016, 3, 2)

        ' Marks the form so the first Paint clears it once the controls exist.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        ' Clearing the tag first means the clear and KeyPreview setup run on the first paint only.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        ' Drops the reference to the unit-group helper when the form unloads.
        clsGrupoUnidadeGestora = Nothing
    End Sub

    Private Sub mskAteNivel_Leave() Handles mskAteNivel.Leave
        ' The level must lie between glfNivel and the plan's last level. For example, with
        ' glfNivel=2, typing 1 shows the message and sends focus back to the field.
        If (Val(mskAteNivel.Text) < glfNivel) Then
            supSMsgBox("O relatório deve ser desdobrado até pelo menos o " & glfNivel & "º nível.", vbInformation + vbOKOnly)
            supVoltaCampo(mskAteNivel)
        ElseIf (Val(mskAteNivel.Text) > funRetornaUltimoNivel) Then
            supSMsgBox("O nível de desdobramento informado é maior que o último nível da máscara da conta contábil.", vbInformation + vbOKOnly)
            supVoltaCampo(mskAteNivel)
        End If
    End Sub


    ''' <summary>
    ''' Returns the deepest nrNivel of the account-plan version in force on 1 January of
    ''' glbExercicio, that is, the latest dtReferencia on or before that date. TOP 1 with a
    ''' descending order picks the largest value. The result stays 0 when the query fails or returns
    ''' no row.
    ''' </summary>
    Private Function funRetornaUltimoNivel() As Short

        Dim strSQL As String = "SELECT TOP 1 nrNivel" & _
                               "  FROM PPAPlanoContaNivel, PPAPlanoContaVigencia" & _
                               " WHERE PPAPlanoContaNivel.idPlanoContaVigencia = PPAPlanoContaVigencia.idPlanoContaVigencia" & _
                               "   AND PPAPlanoContaVigencia.dtReferencia = (SELECT MAX(dtReferencia) FROM PPAPlanoContaVigencia Referencia WHERE Referencia.dtReferencia <= " & funSQLAjustaData("01/01/" & glbExercicio) & ")" & _
                               " ORDER BY nrNivel DESC"

        ' Not applied to the result is zero only when supCreateRecordset returns True (-1), so the
        ' row is read only after a successful open.
        If (Not supCreateRecordset(strSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                funRetornaUltimoNivel = glbSnapShot("NrNivel").Value
            End If
        End If

    End Function

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        ' Opens the lookup over every unit-group type. The chosen code lands in mskcdUG.
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        ' Stops here if the code is not a valid unit group. Otherwise, 9999 means the user may use
        ' any UG, and any other permission must match the typed code exactly. For example,
        ' permission 12 with 0013 typed is refused.
        If (Not clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False)) Then Exit Sub
        If glbPermissaoUG <> 9999 Then
            If Val(mskcdUG.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation + vbOKOnly)
                supVoltaCampo(mskcdUG)
            End If
        End If
    End Sub

    Private Sub mskdtMesFinal_ButtonClick() Handles mskdtMesFinal.ButtonClick
        ' Seeds the calendar with the movement date and places the popup beside the field, offset
        ' by fixed amounts. If the computed left position exceeds the bound it is compared with,
        ' it is moved 2655 units back.
        glbDtCalendario = glbDtMovimento
        glbTopCalendario = CInt(mskdtMesFinal.Top + Top + 1260)
        glbLeftCalendario = CInt(mskdtMesFinal.Left + mskdtMesFinal.Width + Left + 270)
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        ' The calendar is shown modally. Its choice comes back in glbDtCalendario and is copied
        ' only if it is a date.
        frmCalendario.Show(1, Nothing)
        If IsDate6(glbDtCalendario) Then
            mskdtMesFinal.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskdtMesFinal_Leave() Handles mskdtMesFinal.Leave
        If supValidaCampo(mskdtMesFinal) Then
            If supCampoPreenchido(mskdtMesFinal) Then
                ' The end date must fall in the current exercise.
                If Year(mskdtMesFinal.Text) <> glbExercicio Then
                    supSMsgBox("Ano Inválido!", vbInformation + vbOKOnly)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If
                ' The #1/1/1900# guard skips the ordering check when the end date holds no real
                ' date. Otherwise, an end date earlier than the start date is refused.
                If (CDate6(mskdtMesFinal.Text) > #1/1/1900#) AndAlso (DateDiff6("d", mskdtMesInicial.Text, mskdtMesFinal.Text) < 0) Then
                    supSMsgBox("Data Final menor que Data Inicial.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtMesFinal)
                End If
            End If
        End If

    End Sub

    Private Sub mskdtMesInicial_ButtonClick() Handles mskdtMesInicial.ButtonClick
        ' Same calendar placement and return handling as for the end date.
        glbDtCalendario = glbDtMovimento
        glbTopCalendario = CInt(mskdtMesInicial.Top + Top + 1260)
        glbLeftCalendario = CInt(mskdtMesInicial.Left + mskdtMesInicial.Width + Left + 270)
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If
        frmCalendario.Show(1, Nothing)
        If IsDate6(glbDtCalendario) Then
            mskdtMesInicial.Text = glbDtCalendario
        End If
    End Sub

    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave
        If supValidaCampo(mskdtMesInicial) Then
            If supCampoPreenchido(mskdtMesInicial) Then
                ' The start month may not pass the movement month. For example, with movement in
                ' March (3), an April start gives M1626.
                If (Month(mskdtMesInicial.Text) > locMesMvto) Then
                    supSMsgBox("M1626 - Mês maior que mês de movimento!", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If
                If (Year(mskdtMesInicial.Text) <> glbExercicio) Then
                    supSMsgBox("Ano Inválido!", vbInformation + vbOKOnly)
                    supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If
                ' The order is checked only once an end date exists. On a conflict both fields are
                ' refocused, with the start field last.
                If (IsDate(mskdtMesFinal.Text)) Then
                    If (CDate6(mskdtMesFinal.Text) > #1/1/1900#) AndAlso (DateDiff6("d", mskdtMesInicial.Text, mskdtMesFinal.Text) < 0) Then
                        supSMsgBox("Data Inicial maior que Data final.", vbExclamation + vbOKOnly)
                        supVoltaCampo(mskdtMesFinal)
                        supVoltaCampo(mskdtMesInicial)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave
        Try
            If Not (supValidaCampo(mskNrPaginaInicial)) Then Exit Sub
            supCampoPreenchido(mskNrPaginaInicial)
        Catch Excecao As Exception
            ' Reports any failure in the page-number check with the translated error text, and
            ' adds Erl when it is set.
            supSMsgBox("O seguinte erro aconteceu na Sub: mskNrPaginaInicial_LostFocus" & vbCrLf & vbCrLf & vbCrLf & supRetornaErroTraduzido(Err, True) & If(Erl > 0, vbNewLine & "Linha: " & Erl, ""), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Model index 0 offers the carry-over (restos) option, and the other model offers the transfer
    ''' option instead.
    ''' </summary>
    Private Sub optModelo_Click(ByRef index As Short)
        If index = 0 Then
            chkTransferencia.Visible = False
            chkRestos.Visible = True
        Else
            chkTransferencia.Visible = True
            chkRestos.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Does nothing unless both dates are filled. An empty UG falls back to the creation UG and its
    ''' description.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim intcdUg As Short
        Dim intMesMaxRelatorio As Short
        Dim blnContabilizacaoSetorial As Boolean
        Dim tipoIntra As Short
        Dim msg As String = ""

        If supCampoPreenchido(mskdtMesInicial) Then
            If supCampoPreenchido(mskdtMesFinal) Then
                If mskcdUG.Text = "" Then
                    mskcdUG.Text = glbCdUgCriacao
                    clsGrupoUnidadeGestora.dsGrupoUnidadeGestora = glbdsUGCriacao
                End If

                If DateDiff6("d", mskdtMesInicial.Text, mskdtMesFinal.Text) < 0 Then
                    supSMsgBox("Data Final menor que Data Inicial.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If

                intcdUg = Val(mskcdUG.Text)
                ' The end date's month is the month checked against the monthly closing. Printing
                ' continues only if fugEncerramentoMensalPodeEmitirRelatorio allows it.
                intMesMaxRelatorio = Month(mskdtMesFinal.Text)
                blnContabilizacaoSetorial = False

                If fugEncerramentoMensalPodeEmitirRelatorio(intcdUg, intMesMaxRelatorio, blnContabilizacaoSetorial, msg, False, False) Then
                    subInicializaCamposTotais()
                    ' When entered from IAcetil, the global connection is switched to the CP
                    ' database for the report and switched back to IA afterwards.
                    If (SISTEMA_ENTRADA = "IAcetil") Then
                        glbDatabase = glbDataBaseCP
                        glbNomeDatabase = glbNomeDataBaseCP
                        glbDataBaseODBC = glbDataBaseCPODBC
                    End If

                    glbFuncao = Me.Caption

                    ' Disables Imprime and shows the busy cursor (11) while the report runs. Both
                    ' are restored after the call.
                    sbbButtonBar.ButtonEnabled("Imprime") = False
                    VisualBasic6_Support.Screen6.MousePointer = 11

                    ' Intra-budget handling code: 1 means separate, 2 means grouped, and 3 means
                    ' any other choice, which is not shown.
                    If (optIntraApresentarSeparado.Value) Then
                        tipoIntra = 1
                    ElseIf (optIntraApresentarAgrupado.Value) Then
                        tipoIntra = 2
                    Else
                        tipoIntra = 3
                    End If

                    ' The level is the typed one when breakdown is checked and glfNivel otherwise.
                    ' CShort needs the field to hold a number.
                    Call ImprimeRelatoriosAnexo12(mskdtMesInicial.Text, _
                                                  mskdtMesFinal.Text, _
                                                  clsGrupoUnidadeGestora, _
                                                  mskNrPaginaInicial.Text, _
                                                  mskcdUG.Text, _
                                                  chkMilhares.Value, _
                                                  chkPercentual.Value, _
                                                  chkRestos.Value, _
                                                  chkTransferencia.Value, _
                                                  tipoIntra, _
                                                  If(optModelo(0).Value, enumAnexo12Modelo.Modelo_DCASP, enumAnexo12Modelo.Modelo_Antigo), _
                                                  enuAnexosTipoGeracao.eGeracaoTela, _
                                                  If(chkUsaDesdobramento.Value, CShort(mskAteNivel.Text), glfNivel), False, False, False, _
                                                  fugRetornaValorCombo(cboMoeda))

                    VisualBasic6_Support.Screen6.MousePointer = 0

                    Call supLimpaForm(Me)
                    sbbButtonBar.ButtonEnabled("Imprime") = True

                    If SISTEMA_ENTRADA = "IAcetil" Then
                        glbDatabase = glbDataBaseIA
                        glbNomeDatabase = glbNomeDataBaseIA
                        glbDataBaseODBC = glbDataBaseIAODBC
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets every field to its default. Imprime is enabled again here.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call subSetaModoConTexto()
        Call subMontaCamposTotais()

        sbbButtonBar.ButtonEnabled("Imprime") = True

        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        ' A 9999 permission defaults to the creation UG; any other permission defaults to the
        ' permitted UG. Codes are padded to four digits, so 7 becomes "0007".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000")
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000")
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' The default range is the whole year of the movement date, 01/01 to 31/12.
        mskdtMesInicial.Text = CDate6("01/01/" & Year(glbDtMovimento))
        mskdtMesFinal.Text = CDate6("31/12/" & Year(glbDtMovimento))

        chkPercentual.Value = vbUnchecked
        chkMilhares.Value = vbUnchecked
        optModelo(0).Value = True
        optIntraNaoApresentar.Value = True
        chkTransferencia.Value = vbChecked
        chkTransferencia.Visible = False
        chkRestos.Visible = True
        chkRestos.Value = vbChecked

        ''Foi setado pra false pois a configuração só funciona no modelo antiego
        SpndAteNivel.Enabled = False

        mskNrPaginaInicial.Text = "1"

        sugPosicionaCombo(cboMoeda, 1)

        Call supVoltaCampo(mskcdUG)

        ' The level starts at glfNivel, with breakdown unchecked and the field disabled.
        mskAteNivel.Text = CStr(glfNivel)

        ''Inicializando a label de desdobramento para Não utilizar desdobramento
        chkUsaDesdobramento.Value = vbUnchecked
        mskAteNivel.Enabled = False

    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            ' Routes the extra buttons by caption. Any exception is shown as a translated message.
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
                Case "Gerar XML PCA-MS"
                    Call funGeraContainerXML()
            End Select
        Catch Excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the XML data with the same intra-budget choice as printing. It prepares the container
    ''' with subMontaContainerXMLAnexo12 first, then runs the report in XML mode with fixed level 3
    ''' and currency 0. It then reads the three containers and writes the file. The dates are not
    ''' checked here, and the function returns True once the file step finishes.
    ''' </summary>
    Private Function funGeraContainerXML() As Boolean
        VisualBasic6_Support.Screen6.MousePointer = 11
        Dim tipoIntra As Short

        If (optIntraApresentarSeparado.Value) Then
            tipoIntra = 1
        ElseIf (optIntraApresentarAgrupado.Value) Then
            tipoIntra = 2
        Else
            tipoIntra = 3
        End If

        subMontaContainerXMLAnexo12()

        Call ImprimeRelatoriosAnexo12(mskdtMesInicial.Text, _
                                       mskdtMesFinal.Text, _
                                       clsGrupoUnidadeGestora, _
                                       mskNrPaginaInicial.Text, _
                                       mskcdUG.Text, _
                                       chkMilhares.Value, _
                                       chkPercentual.Value, _
                                       chkRestos.Value, _
                                       chkTransferencia.Value, _
                                       tipoIntra, _
                                       If(optModelo(0).Value, enumAnexo12Modelo.Modelo_DCASP, enumAnexo12Modelo.Modelo_Antigo), _
                                       enuAnexosTipoGeracao.eGeracaoXML, 3, False, False, False, 0)


        Dim dadosReceitas As New clsContainer
        Dim dadosDespesas As New clsContainer
        Dim dadosRestos As New clsContainer

        ' These assignments replace the newly created containers with the ones the report routine
        ' exposes.
        dadosReceitas = getReceitasAnexo12
        dadosDespesas = getDespesasAnexo12
        dadosRestos = getRestosAnexo12

        funGeraXML(dadosReceitas, dadosDespesas, dadosRestos)
        VisualBasic6_Support.Screen6.MousePointer = 0
        supSMsgBox("Arquivo Anexo11.xml gerado com sucesso no caminho " & glbCaminhoDiretorio & "! ", vbOKOnly + vbInformation)
        Return True
    End Function

    Private Function funGeraXML(ByVal parDadosReceita As clsContainer, ByVal parDadosDespesa As clsContainer, ByVal parDadosRestos As clsContainer) As Boolean

        Dim xml As New clsXML
        Dim elementoRaiz = Nothing
        Dim elementoGrupo = Nothing
        Dim elementoLinha = Nothing

        xml.CriaDocumento()

        elementoRaiz = xml.CriaElemento("anexo", Nothing, Nothing)
        xml.CriaElemento("numero", "11", elementoRaiz)
        xml.CriaElemento("descricao", "Anexo 11 - BG", elementoRaiz)
        xml.CriaElemento("tipo", "3", elementoRaiz)

        '''Criacao do Grupo 1
        elementoGrupo = xml.CriaElemento("grupo", Nothing, elementoRaiz)
        xml.CriaElemento("numero", "1", elementoGrupo)
        xml.CriaElemento("descricao", "Grupo 1", elementoGrupo)
        ' Each container is rewound first, so it is read from its first row. Each receipt row gets
        ' four value columns.
        parDadosReceita.MoveFirst()

        While Not parDadosReceita.EOF

            elementoLinha = xml.CriaElemento("linha", Nothing, elementoGrupo)
            xml.CriaElemento("numero", parDadosReceita.Fields("nrLinha").AsString, elementoLinha)
            xml.CriaElemento("descricao", parDadosReceita.Fields("dsLinha").AsString, elementoLinha)
            xml.CriaElemento("coluna", parDadosReceita.Fields("vlPrevInicial").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosReceita.Fields("vlPrevAtualizada").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosReceita.Fields("vlRecRealizadas").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosReceita.Fields("vlSaldo").SQLCurrency, elementoLinha)
            parDadosReceita.MoveNext()
        End While


        '''Criacao do Grupo 2
        elementoGrupo = xml.CriaElemento("grupo", Nothing, elementoRaiz)
        xml.CriaElemento("numero", "2", elementoGrupo)
        xml.CriaElemento("descricao", "Grupo 2", elementoGrupo)
        ' Each expense row gets six value columns, in the order: initial, updated, committed,
        ' settled, paid, balance.
        parDadosDespesa.MoveFirst()

        While Not parDadosDespesa.EOF

            elementoLinha = xml.CriaElemento("linha", Nothing, elementoGrupo)
            xml.CriaElemento("numero", parDadosDespesa.Fields("nrLinha").AsString, elementoLinha)
            xml.CriaElemento("descricao", parDadosDespesa.Fields("dsLinha").AsString, elementoLinha)
            xml.CriaElemento("coluna", parDadosDespesa.Fields("vlDotacaoInicial").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosDespesa.Fields("vlDotacaoAtualizada").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosDespesa.Fields("vlDotacaoDespEmpenhadas").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosDespesa.Fields("vlDotacaoDespLiquidadas").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosDespesa.Fields("vlDotacaoDespPagas").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosDespesa.Fields("vlSaldoDotacao").SQLCurrency, elementoLinha)

            parDadosDespesa.MoveNext()
        End While

        '''Criacao do Grupo 3
        elementoGrupo = xml.CriaElemento("grupo", Nothing, elementoRaiz)
        xml.CriaElemento("numero", "3", elementoGrupo)
        xml.CriaElemento("descricao", "Grupo 3", elementoGrupo)
        parDadosRestos.MoveFirst()

        While Not parDadosRestos.EOF

            ' Group 3 stops at the first row whose nrLinha is exactly "107". With rows 101 to 110,
            ' it receives 101 to 106.
            If parDadosRestos.Fields("nrLinha").AsString = "107" Then
                Exit While
            End If

            elementoLinha = xml.CriaElemento("linha", Nothing, elementoGrupo)
            xml.CriaElemento("numero", parDadosRestos.Fields("nrLinha").AsString, elementoLinha)
            xml.CriaElemento("descricao", parDadosRestos.Fields("dsLinha").AsString, elementoLinha)
            xml.CriaElemento("coluna", parDadosRestos.Fields("vlExercicioAnt").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosRestos.Fields("vlExercicio3112").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosRestos.Fields("vlLiquidados").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosRestos.Fields("vlPagos").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosRestos.Fields("vlCancelados").SQLCurrency, elementoLinha)
            xml.CriaElemento("coluna", parDadosRestos.Fields("vlSaldos").SQLCurrency, elementoLinha)

            parDadosRestos.MoveNext()
        End While

        '''Criacao do Grupo 4
        elementoGrupo = xml.CriaElemento("grupo", Nothing, elementoRaiz)
        xml.CriaElemento("numero", "4", elementoGrupo)
        xml.CriaElemento("descricao", "Grupo 4", elementoGrupo)

        ' The carry-over container is rewound and scanned again for group 4.
        parDadosRestos.MoveFirst()

        While Not parDadosRestos.EOF
            ' The string is converted to a number for this comparison, so rows 107 to 110 in the
            ' example land here. These rows get five columns, without vlSaldos.
            If parDadosRestos.Fields("nrLinha").AsString >= 107 Then
                elementoLinha = xml.CriaElemento("linha", Nothing, elementoGrupo)
                xml.CriaElemento("numero", parDadosRestos.Fields("nrLinha").AsString, elementoLinha)
                xml.CriaElemento("descricao", parDadosRestos.Fields("dsLinha").AsString, elementoLinha)
                xml.CriaElemento("coluna", parDadosRestos.Fields("vlExercicioAnt").SQLCurrency, elementoLinha)
                xml.CriaElemento("coluna", parDadosRestos.Fields("vlExercicio3112").SQLCurrency, elementoLinha)
                xml.CriaElemento("coluna", parDadosRestos.Fields("vlLiquidados").SQLCurrency, elementoLinha)
                xml.CriaElemento("coluna", parDadosRestos.Fields("vlPagos").SQLCurrency, elementoLinha)
                xml.CriaElemento("coluna", parDadosRestos.Fields("vlCancelados").SQLCurrency, elementoLinha)
            End If
            parDadosRestos.MoveNext()
        End While

        ''Nota explicativa do Anexo11
        xml.CriaElemento("notaExplicativa", "Nota Explicativa", elementoRaiz)

        xml.SalvaDocumento(glbCaminhoDiretorio & "\Anexo11.xml")

    End Function


#End Region

#Region "Selecao de Desdobramento"

    Private Sub SpndAteNivel_DownClick() Handles SpndAteNivel.DownClick
        'Não permito que o valor seja menor que o limite de desdobramento
        If Val(mskAteNivel.Text) <= glfNivel Then
            Me.mskAteNivel.Text = mskAteNivel.Text
        Else
            Me.mskAteNivel.Text = CStr(Val(mskAteNivel.Text) - 1)
        End If
    End Sub


    Private Sub SpndAteNivel_UpClick() Handles SpndAteNivel.UpClick
        'Não permito que o valor passe o nivel máximo
        If Val(mskAteNivel.Text) = locNivelMaximo Then
            Me.mskAteNivel.Text = mskAteNivel.Text
        Else
            Me.mskAteNivel.Text = CStr(Val(mskAteNivel.Text) + 1)
        End If
    End Sub

    ''' <summary>
    ''' Reads the nrNivel of the PPAPlanoContaNivel row with the highest idPlanoContaNivel in the
    ''' prefixed PPA database. It falls back to 6 when there is no row, and it stays 0 if the query
    ''' fails.
    ''' </summary>
    Private Function funRetornaLimiteNivel() As Short
        Dim lngrc As Integer

        ''Busco máximo nivel existente
        glbSQL = "select nrNivel from " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel  "
        glbSQL = glbSQL & " where idPlanoContaNivel = (select max(idPlanoContaNivel) FROM  " & glbPrefixoPPA & "PPA.dbo.PPAPlanoContaNivel) "

        lngrc = supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.SnapShot, glbPlataforma)

        If (Not lngrc) = 0 Then
            If Not glbSnapShot.EOF Then
                funRetornaLimiteNivel = glbSnapShot("NrNivel").Value
            Else
                funRetornaLimiteNivel = 6
            End If

            ' The snapshot is closed only after a successful open.
            glbSnapShot.Close()
        End If
    End Function

#End Region

    Private Sub subCarregaComboMoeda()
        If (glbExercicio < 2021) Then
            Exit Sub
        End If

        ' Loads every currency from the currency service, sorts them by name, removes duplicates
        ' and adds each one with its Id as the item value. The first item is then selected.
        Dim moedas = DirectCast(New GARMETIX.Financeira.Aplicacao.MoedaServico(False), GARMETIX.Financeira.Aplicacao.IMoedaServico).ObterTodas(glbDataBasePAODBC)

        For Each moeda In moedas.OrderBy(Function(a) a.Nome).Distinct()
            sugInsereRegistroCombo(cboMoeda, moeda.Nome, moeda.Id)

        Next

        Call sugPosicionaCombo(cboMoeda, 1)
    End Sub

End Class
