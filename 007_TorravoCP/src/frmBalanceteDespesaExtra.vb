' Collects a management unit code and a date range inside the fiscal year, checks them as each
' field is left, and prints a balance report of extra-budgetary disbursements. Printing validates
' the inputs, writes a query log entry, asks a service for the SQL that selects the disbursements,
' loads the result into a container and hands it to a report template with its variables. The
' form-level dates and the unit group object are shared by the field handlers, the clear button
' and printing. The clear button must run before printing, because it loads the group record and
' sets the report code and titles that printing relies on.
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class frmBalanceteDespesaExtra
   Inherits SUForm
   Dim snpContaContabil As DAORecordset
   Dim locLinha As String = ""
   Dim TotalPagoMes As Decimal
   Dim TotalGeralPagoMes As Decimal
   Dim locExercicio As String = ""
   Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
   ''' <summary>
   ''' Report code and titles, set by the clear button and copied into the global report settings by
   ''' cmdConfigura_Click.
   ''' </summary>
   Dim loccdRelatorio As Short
   Dim locdsTitulo1 As String = "", locdsTitulo2 As String = ""
   ''' <summary>
   ''' Hold the validated dates. The clear button seeds them, they are passed to supValidaData on
   ''' leave, and they are read by the date-order checks and as the calendar's starting date.
   ''' </summary>
   Dim locdtFinal, locdtInicial As Object
   ''' <summary>
   ''' Resets the global report settings, then copies this form's report code and titles with widths
   ''' 50 and 80. It opens the configuration form modally, limited to a single-month period, and
   ''' returns focus to the unit field when it closes.
   ''' </summary>
   Private Sub cmdConfigura_Click()
      supLimpaVariaveisRelatorio()
      glbcdRelatorio = loccdRelatorio
      glbdsTitulo1.Value = locdsTitulo1
      glbnrTitulo1 = 50
      glbdsTitulo2.Value = locdsTitulo2
      glbnrTitulo2 = 80
      Dim form As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
      form.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalUnico
      supAbreFormModal(form, "", True)
      supVoltaCampo(mskcdUG)
   End Sub
   Private Sub chkDespesasAnteriorPaga_Click() Handles chkDespesasAnteriorPaga.Click
      ' The option is refused only when the start date is exactly 01/01. For example, 01/01 with
      ' the box checked unchecks it, while 15/03 keeps it.
      If Month(CDate(mskDtInicial.Text)) = 1 _
      And Day(CDate(mskDtInicial.Text)) = 1 _
      And chkDespesasAnteriorPaga.Value Then
         supSMsgBox("Esta opção está disponível apenas se a data inicial for maior do que 01/01.", vbExclamation)
         chkDespesasAnteriorPaga.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
      End If
   End Sub
   Private Sub Form_Load() Handles MyBase.Load
      subPoeHelpContexIdObjetos(Me)
      supAtribuiPermissaoBotoes(Me)
      supCentralizaForm(Me)
      supTornaLabelTransparente(Me)
      chkDespesasAnteriorPaga.Value = 0
      Me.Tag = "#LIMPAR#"
   End Sub
   Private Sub Form_Paint() Handles MyBase.Paint
      ' Paint fires repeatedly, so the tag set in Form_Load makes the form clear itself only on
      ' the first paint; clearing the tag stops it from running again.
      If Tag = "#LIMPAR#" Then
         Tag = ""
         supLimpaForm(Me)
         Me.KeyPreview = True
      End If
   End Sub
   Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
      clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
   End Sub
   Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
      Dim Resp As Boolean
      Resp = (clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False))
      ' A permission of 9999 accepts any unit, and a failed lookup is left alone. Val compares
      ' numerically, so "0012" matches a permission of 12.
      If Resp = False Or glbPermissaoUG = 9999 Then
         'Nada a fazer   
      ElseIf Val(mskcdUG.Text) <> glbPermissaoUG Then
         supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
         supVoltaCampo(mskcdUG)
      End If
   End Sub
   Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
      glbDtCalendario = locdtFinal
      ' Places the calendar to the right of the date field using fixed offsets; for example, a
      ' left edge of 9000 is above the screen bound and becomes 6345.
      glbTopCalendario = mskdtFinal.Top + Top + 1260
      glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Left + 270
      If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
         glbLeftCalendario = glbLeftCalendario - 2655
      End If
      ' Show(1) opens the calendar modally, so the code below runs only after it closes. The field
      ' is updated only if IsDate6 accepts the returned value.
      CPGeral.frmCalendario.Show(1, Nothing)
      If IsDate6(glbDtCalendario) Then
         mskdtFinal.Text = glbDtCalendario
      End If
   End Sub
   Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave
      If supValidaCampo(mskdtFinal) Then
         If Not supCampoPreenchido(mskdtFinal) Then
            Exit Sub
         End If
         If supValidaCampo(mskdtFinal) AndAlso Not supValidaData(mskdtFinal, locdtFinal) Then
            supVoltaCampo(mskdtFinal)
            Exit Sub
         ElseIf mskdtFinal.Text <> "" Then
            ' The date must fall in the fiscal year; a 2023 date in fiscal year 2024 is rejected
            ' and focus returns to the field.
            If Format6(locdtFinal, "yyyy", 0, 0) <> glbExercicio Then
               supSMsgBox("Ano Inválido.", vbExclamation)
               supVoltaCampo(mskdtFinal)
               Exit Sub
            End If
         End If
         If mskDtInicial.Text <> "" And mskdtFinal.Text <> "" Then
            ' A final date before the start date is cleared. For example, start 10/05 with final
            ' 01/05 gives a difference of -9, so the final date is emptied.
            If DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
               supSMsgBox("Data final não pode ser inferior à data inicial.", vbExclamation)
               mskdtFinal.Text = ""
               supVoltaCampo(mskdtFinal)
            End If
         End If
      End If
   End Sub
   Private Sub mskDtInicial_ButtonClick() Handles mskDtInicial.ButtonClick
      glbDtCalendario = locdtInicial
      glbTopCalendario = mskDtInicial.Top + Top + 1260
      glbLeftCalendario = mskDtInicial.Left + mskDtInicial.Width + Left + 270
      If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
         glbLeftCalendario = glbLeftCalendario - 2655
      End If
      CPGeral.frmCalendario.Show(1, Nothing)
      If IsDate6(glbDtCalendario) Then
         mskDtInicial.Text = glbDtCalendario
      End If
   End Sub
   Private Sub mskDtInicial_Leave() Handles mskDtInicial.Leave
      If supCampoPreenchido(mskDtInicial) Then
         If supValidaCampo(mskDtInicial) AndAlso Not supValidaData(mskDtInicial, locdtInicial) Then
            supVoltaCampo(mskDtInicial)
            Exit Sub
         ElseIf mskDtInicial.Text <> "" Then
            If Format6(locdtInicial, "yyyy", 0, 0) <> glbExercicio Then
               supSMsgBox("Ano Inválido.", vbExclamation)
               supVoltaCampo(mskDtInicial)
               Exit Sub
            End If
         End If
         If mskDtInicial.Text <> "" And mskdtFinal.Text <> "" Then
            If DateDiff6("d", locdtInicial, locdtFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) < 0 Then
               ' Unlike the final-date check, this keeps the new start date and moves the final
               ' date instead. It sets the final date to fugRetornaUltimoDiaMes of day 01 of the
               ' start date's month in the fiscal year, so start 20/07 with final 10/07 moves the
               ' final date into July's result.
               mskdtFinal.Text = (fugRetornaUltimoDiaMes(CDate6("01/" & Month(CDate(mskDtInicial.Text)) & "/" & glbExercicio)))
               supVoltaCampo(mskDtInicial)
            End If
         End If
      End If
   End Sub
   Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
      ImprimeStimulSoft()
   End Sub
   ''' <summary>
   ''' Hides the form and releases the unit group object created with the form.
   ''' </summary>
   Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
      Me.Hide()
      '--- Libera variavel objeto da memoria
      clsGrupoUnidadeGestora = Nothing
   End Sub
   Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
      'Inicializa datas dos mskdtIni e mskdtFinal com ano exercicio.
      mskDtInicial.Text = CDate6("01/01/" & glbExercicio)
      locdtInicial = mskDtInicial.Text
      mskdtFinal.Text = CDate6("31/12/" & glbExercicio)
      locdtFinal = mskdtFinal.Text
      'Retorno do Código e Descrição da Unidade Gestora.
      If glbPermissaoUG = 9999 Then
         mskcdUG.Text = Format6(glbCdUgCriacao, "0000", 0, 0)
         mskcdUG.Description = glbdsUGCriacao
      Else
         mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
         mskcdUG.Description = glbdsPermissaoUG
      End If
      clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
      ' Loads the group record for the chosen unit, which provides the consolidation flag and unit
      ' list used when printing.
      clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)
      loccdRelatorio = 94
      locdsTitulo1 = "Balancete dos Dispêndios Extraorçamentários"
      locdsTitulo2 = ""
      chkDespesasAnteriorPaga.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
      ' Reversals are considered by default, and the earlier-paid option starts off.
      chkEstorno.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
      sbbButtonBar.ButtonEnabled("Imprime") = True
      supVoltaCampo(mskcdUG)
   End Sub
   Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
      Try
         'Trata evento chamado pela barra de botões.
         Select Case parEvento
            Case "Configura"
               cmdConfigura_Click()
         End Select
      Catch er As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try
   End Sub
   ''' <summary>
   ''' Builds the filter from the arguments and gets the SQL from the service. The result is loaded
   ''' from the movement database. It returns Nothing if loading fails or an exception occurs, in
   ''' which case the exception message is passed on. The progress bar is closed in every case by
   ''' the Finally block.
   ''' </summary>
   Function funCarregaDispendios(pardtInicial As Date, pardtFinal As Date, parListarDespesa As Boolean, parConsiderarEstorno As Boolean, parGrupoUnidadeGestora As objGrupoUnidadeGestora) As clsContainer
      Dim objContainer As New clsContainer
      Dim balanceteDespesaExtraServico As IBalanceteDespesaExtraServico = New BalanceteDespesaExtraServico(False)
      Dim barraProgresso = New BarraProgresso("Carregando Dispêndios Extraorçamentários...", 1)
      Try
         Dim balanceteDespesaExtraFiltroDTO = New BalanceteDespesaExtraFiltroDTO() With {
            .ConsiderarEstorno = parConsiderarEstorno,
            .ListarDespesas = parListarDespesa,
            .DataInicial = pardtInicial,
            .DataFinal = pardtFinal,
            .RelacaoUgs = If(parGrupoUnidadeGestora.Consolidado = False, parGrupoUnidadeGestora.inGrupoUnidadeGestora, "")
         }
         If Not objContainer.LoadFromSQL(balanceteDespesaExtraServico.ObterSQLDispendios(balanceteDespesaExtraFiltroDTO),
                                         glbDatabaseMvtoODBC, 0, False) Then
            Return Nothing
         End If
         Return objContainer
      Catch ex As Exception
         TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
         Return Nothing
      Finally
         barraProgresso.Finaliza()
      End Try
   End Function
   ''' <summary>
   ''' Prints only when both dates are filled. An empty unit code falls back to the creation unit,
   ''' and the unit check is run again before the query, which may show a message and refocus the
   ''' field.
   ''' </summary>
   Private Sub ImprimeStimulSoft()
      Dim objClsRelatorio As clsRelatorioDesenvolvimento
      If supCampoPreenchido(mskDtInicial) AndAlso supCampoPreenchido(mskdtFinal) Then
         If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
            mskcdUG.Description = glbdsUGCriacao
         End If
         Call mskcdUG_Leave()
         Try
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            glbFuncao = Me.Caption
            glbServico = "Relatório: " & Format6(mskDtInicial.Text, "DD/MM/YYYY", 0, 0) & " até " & Format6(mskdtFinal.Text, "DD/MM/YYYY", 0, 0)
            ' If the query log entry cannot be written, nothing is printed.
            If Not funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then Exit Sub
            sbbButtonBar.ButtonEnabled("Imprime") = False
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            Dim cnt As clsContainer = funCarregaDispendios(CDate(mskDtInicial.Text), CDate(mskdtFinal.Text), CBool(chkDespesasAnteriorPaga.Value), CBool(chkEstorno.Value), clsGrupoUnidadeGestora)

            ' An empty or failed load stops here; the Finally block still restores the cursor and
            ' clears the form.
            If cnt Is Nothing OrElse cnt.EOF = True Then
               supSMsgBox("Não existem dados a serem impressos para os filtros informados.", vbExclamation)
               Exit Sub
            End If

            cnt.Name = "DISPENDIOSEXTRA"

            ' Moves the container back to its first record before the report reads it.
            cnt.MoveFirst()

            objClsRelatorio = fugCreateDevReport(loccdRelatorio, "CPRE035.mrt", CShort(mskcdUG.Text), CDate(mskDtInicial.Text), CDate(mskdtFinal.Text), "", enuOrientacao.Retrato, False, 0, 0, #1/1/1900#)

            ' The report stops if its signers cannot be attached.
            If (Not FugPublicarAssinantesRelatorio(objClsRelatorio, loccdRelatorio, CShort(mskcdUG.Text), "")) Then
               Exit Sub
            End If

            objClsRelatorio.ConfiguraVariavel("cdUG", mskcdUG.Text)
            objClsRelatorio.ConfiguraVariavel("dsUG", Format6(mskcdUG.Text, "0000", 0, 0) & " - " & mskcdUG.Description)
            objClsRelatorio.ConfiguraVariavel("inUG", clsGrupoUnidadeGestora.inGrupoUnidadeGestora)
            objClsRelatorio.ConfiguraVariavel("dtAnoExercicio", glbExercicio)
            objClsRelatorio.ConfiguraVariavel("dsPeriodo", Format6(mskDtInicial.Text, "DD/MM/YYYY", 0, 0) & " até " & Format6(mskdtFinal.Text, "DD/MM/YYYY", 0, 0))
            objClsRelatorio.ConfiguraVariavel("nmBancoCPC", glbPrefixoSql & "CPC")

            ' The raw checkbox values are passed, so the template receives the same filter states
            ' used by the query.
            objClsRelatorio.ConfiguraVariavel("filtroListarDespesas", chkDespesasAnteriorPaga.Value)
            objClsRelatorio.ConfiguraVariavel("filtroConsiderarEstornos", chkEstorno.Value)

            ' Sort order is set only when one of the two options is selected; otherwise the
            ' variable is not set.
            If optOrdenacaoDescricaoContaContabil.Value Then
               objClsRelatorio.ConfiguraVariavel("order", "dsContaContabil")
            ElseIf optOrdenadaCodigoContaContabil.Value Then
               objClsRelatorio.ConfiguraVariavel("order", "cdContaContabil")
            End If

            objClsRelatorio.ConfiguraVariavel("nrPaginaInicial", 1)
            objClsRelatorio.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())

            ' The template reads the data through the name "XML_DISPENDIO".
            objClsRelatorio.AdicionaContainer("XML_DISPENDIO", cnt)
            objClsRelatorio.MostraRelatorio()
         Catch ex As Exception
            sugTrataMensagensSistema(ex)
         Finally
            ' Runs on success, on early exit and on error, so the cursor is always restored and
            ' the form is cleared after each attempt.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            supLimpaForm(Me)
         End Try
      End If
   End Sub
End Class
