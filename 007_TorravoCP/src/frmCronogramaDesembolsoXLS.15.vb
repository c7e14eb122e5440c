' Collects filters for a monthly disbursement schedule report and writes it to a spreadsheet
' through the supXLS helpers. Form_Load sets the masks, builds the all-nines source code, fills
' the expense group list and sets a Tag flag, and the first Paint then clears the form. The clear
' handler restores the defaults, which depend on glbidUtilizaCronograma. ImprimeRelatorio builds
' the page layout string, opens the workbook, prints the title rows and calls one ImprimeModelo
' routine chosen by optListar. It leaves locLinhaXLS, locFonte and locTotalCelulas set for
' ImprimeComentarioFinal and the model routines to share.
Imports CP.Dominio
Imports CP.Aplicacao.Interface

Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class frmCronogramaDesembolsoXLS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Resets every filter to its default. In organ-based cronograma modes it also puts the "all"
    ''' codes into organ, unit and department and calls funHabilitaDesabilitaChk. If that call
    ''' returns False, the handler clears the form and exits before the UG and month defaults are
    ''' set.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        loccdRelatorio = 747
        fraListar.Visible = False
        ' locTodasFonteRecurso is the all-nines code built in Form_Load, with one nine per mask
        ' character, so a mask of length 4 gives 9999.
        mskcdFonteRecurso.Text = locTodasFonteRecurso
        mskcdFonteRecurso.Description = CStr(locTodasFonteRecurso) & " - Todas"

        subAtribuiTodosParaCdAplicacao(mskcdAplicacao, lblDescricao, LocCdAplicacao <> 0, 0)
        ' Copies the label text into the field description after the helper has filled the label.
        mskcdAplicacao.Description = lblDescricao.Caption

        optListar(0).Value = True ' 1 relatorio
        optOpcao(0).Value = True ' primeira opcao dos relatorios

        optListar(4).Visible = False
        fraPeriodo.Visible = False

        cboGrupoDespesa.ListIndex = 0
        mskCdOrgao.Text = "0"
        mskCdUnidade.Text = "0"
        mskcdDepartamento.Text = "0"
        ' Only the modes other than "not used" and "plain use" work by organ/unit, so only they
        ' get the "all" institutional codes.
        If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuNaoUsaCronograma And glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronograma Then
            mskCdOrgao.Text = "99"
            ' The width follows the mask size: a unit mask of 2 gives 99, otherwise 999. A
            ' department mask of 2 gives 99, 3 gives 999, anything else 9999.
            mskCdUnidade.Text = IIf(glbTamMascaraUnidade = 2, 99, 999)
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999))
            End If

            mskCdOrgao.Description = "99 - Todos"
            mskCdUnidade.Description = IIf(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
            mskcdDepartamento.Description = IIf(glbTamMascaraDepartamento = 2, "99 - Todas", IIf(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))

            chkClassifInstitucional.Value = 0
            ' Value 0 sends the function down its disabling branch, which turns off the organ,
            ' unit and department fields.
            If funHabilitaDesabilitaChk(chkClassifInstitucional.Value) = False Then
                supSMsgBox("Erro na habilitação/desabilitação dos objetos do cronograma de desembolso.", vbInformation)
                supLimpaForm(Me)
                Exit Sub
            End If
        End If
        sbbButtonBar.ButtonEnabled("Imprime") = True
        ' Either way the UG code is padded to four digits, so 12 becomes "0012".
        If glbPermissaoUG = 9999 Then 'Desenv acesso a todas as Unid. Gest do Org.
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If
        ' Loads the group record for the chosen UG, whose dsGrupoUnidadeGestora is printed in the
        ' report header when neither per-UG nor institutional output is checked.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        mskdtMesInicial.Text = "01"
        ' The range defaults to January through the month of the movement date.
        mskdtMesFinal.Text = Month(glbDtMovimento)
        mskdtMesFinal.Description = funMesExtenso(Month(glbDtMovimento))

        supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Organ-only mode hides unit and department whatever parOpcao is. True enables the
    ''' institutional fields and shows the department only in the organ/unit/department mode.
    ''' Returns False only when the organ query cannot be opened; otherwise it returns True.
    ''' </summary>
    Private Function funHabilitaDesabilitaChk(parOpcao As Boolean) As Boolean

        If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
            mskCdUnidade.Visible = False
            mskcdDepartamento.Visible = False
        End If

        If parOpcao = True Then
            'Classificação Institucional
            mskCdOrgao.Enabled = True
            mskCdUnidade.Enabled = True

            mskcdDepartamento.Enabled = True
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                mskcdDepartamento.Visible = True
                ' The department mask follows its size: 2 gives "#0", 3 gives "##0", otherwise
                ' "###0".
                mskcdDepartamento.Mask = IIf(glbTamMascaraDepartamento = 2, "#0", IIf(glbTamMascaraDepartamento = 3, "##0", "###0"))
                ' The caption is the header text before its first period plus a colon, so
                ' "Departamento.X" becomes "Departamento:".
                mskcdDepartamento.Caption = Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & ":"
            Else
                mskcdDepartamento.Visible = False
            End If

            ' For UG codes below 9000, lists the distinct organs of this UG that have a nonzero
            ' unit. When exactly one exists, it is prefilled with its description.
            If Val(mskcdUG.Text) < 9000 Then
                ' Buscando apenas os Orgao/Unid. da UG atual
                glbSQL = "SELECT DISTINCT cdOrgao FROM OrgaoUnidade "
                glbSQL = glbSQL & " WHERE cdUnidade <> 0"
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsOpenForwardOnly, glbPlataforma) Then
                    ' Leaving here keeps the function's default return of False, which the caller
                    ' treats as an error.
                    Exit Function
                End If

                If glbSnapShot.RecordCount = 1 Then
                    mskCdOrgao.Text = glbSnapShot!cdOrgao.Value
                    mskCdOrgao.Description = funBuscaOrgaoUnidade(glbSnapShot!cdOrgao.Value, 0, Val(mskcdUG.Text), False)
                End If
            End If
        Else
            mskCdOrgao.Enabled = False
            mskCdUnidade.Enabled = False
            mskcdDepartamento.Enabled = False
            If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                mskcdDepartamento.Visible = False
            End If
        End If
        funHabilitaDesabilitaChk = True
    End Function

    ''' <summary>
    ''' Prepares the form once. The Tag set at the end defers clearing to the first Paint.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        subPoeHelpContexIdObjetos(Me)  'Carrega o código de help de todos os objetos

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        ' Registers the print parameters of report 747 for the entry system in use. The result is
        ' not acted on.
        If SISTEMA_ENTRADA = "ORcetil" Then
            If funParametrosRelatorio("ORcetil", 747, 89, "I", "Cronograma de Execução Mensal", "<@                                      @> Cronograma de Execução Mensal      Folha: " & ChrW(14) & "#### ", "<@                                     @> ", " ") = False Then
            End If
        ElseIf SISTEMA_ENTRADA = "CPcetil" Then
            funParametrosRelatorio("CPcetil", 747, 89, "I", "Cronograma de Execução Mensal", "<@                                      @> Cronograma de Execução Mensal      Folha: " & ChrW(14) & "#### ", "<@                                     @> ", " ")
        End If

        ' The organ/unit frame appears only from 2009 onward in organ-based modes. Otherwise it is
        ' hidden and the form is shortened to fit.
        If Year(glbDtMovimento) >= 2009 And _
          (glbidUtilizaCronograma <> enuidUtilizaCronograma.enuNaoUsaCronograma And glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronograma) Then
            ' The unit mask has 2 or 3 digits, matching the "all" codes set by the clear handler.
            mskCdUnidade.Mask = IIf(glbTamMascaraUnidade = 2, "#0", "##0")
        Else
            fraOrgaoUnidade.Visible = False
            Me.Height = 7260
        End If

        'formata a fonte de recurso
        mskcdFonteRecurso.Mask = glbMascaraFonteRecurso

        'variável para identificar qual é o conjunto de nove das fontes de recursos
        Dim lngCount As Short

        ' Starts at "9" and appends one "9" per remaining mask character, so a mask of length 3
        ' gives "999".
        locTodasFonteRecurso = 9
        For lngCount = 1 To VB6Methods.Len6(glbMascaraFonteRecurso) - 1
            locTodasFonteRecurso = locTodasFonteRecurso & "9"
        Next lngCount

        cboGrupoDespesa.AddItem("Todos", -1)
        For lngCount = 1 To VB6ArrayMethods.UBound6(glbarrayGrupoDespesa, 1)
            If glbarrayGrupoDespesa(lngCount).tpGrupoDespesa = "O" Or _
                glbarrayGrupoDespesa(lngCount).tpGrupoDespesa = "R" Then
                cboGrupoDespesa.AddItem(glbarrayGrupoDespesa(lngCount).cdGrupoDespesa & " - " & glbarrayGrupoDespesa(lngCount).nmGrupoDespesa, -1)
            End If
        Next lngCount
        cboGrupoDespesa.ListIndex = 0

        locTodosCodigosAplicacao = funRetornaCodigoTodosAplicacao("")

        mskcdAplicacao.Text = locTodosCodigosAplicacao

        ' When application detail is not used, its frame and listing option 2 are hidden, so that
        ' listing can't be chosen.
        If glbidUtilizaAplicacao = enuidAplicacao.enuNaoUtiliza Then
            fraAplicacao.Caption = ""
            fraAplicacao.Visible = False
            optListar(2).Visible = False
        ElseIf glbidUtilizaAplicacao = enuidAplicacao.enuUtiliza Then
            fraAplicacao.Caption = "Detalhamento da Fonte"
        End If

        ' The frame caption is inserted only when it is non-blank. With "Detalhamento da Fonte"
        ' this gives "Fonte de &Recursos/Detalhamento da Fonte/Grupo de Despesa".
        optListar(1).Caption = "Fonte de &Recursos" & IIf(Trim(fraAplicacao.Caption) = "", "", "/" & fraAplicacao.Caption) & "/Grupo de Despesa"
        optListar(2).Caption = "Fon&te de Recursos" & IIf(Trim(fraAplicacao.Caption) = "", "", "/" & fraAplicacao.Caption)

        Me.Tag = "#LIMPAR#"
    End Sub

    ''' <summary>
    ''' Paint fires repeatedly, so the Tag check limits the clearing and enabling of KeyPreview to
    ''' the first paint after load.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Releases the group object loaded by the clear handler.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub

    ''' <summary>
    ''' Prints nothing when all three configured comments are blank. Otherwise it skips
    ''' NumeroLinhasSalto rows, then prints each non-blank comment across locTotalCelulas columns in
    ''' locFonte, so it must run after ImprimeRelatorio has set those values.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim lngCount As Short

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" OrElse Trim(ConfiguracaoRelatorio.Comentario2) <> "" OrElse Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            For lngCount = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                supXLSPulaLinha(1, locLinhaXLS)
            Next
            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                supXLSImprimeCelula(ConfiguracaoRelatorio.Comentario1, locLinhaXLS, 1, "E", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)
                supXLSPulaLinha(1, locLinhaXLS)
            End If
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                supXLSImprimeCelula(ConfiguracaoRelatorio.Comentario2, locLinhaXLS, 1, "E", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)
                supXLSPulaLinha(1, locLinhaXLS)
            End If
            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                supXLSImprimeCelula(ConfiguracaoRelatorio.Comentario3, locLinhaXLS, 1, "E", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)
                supXLSPulaLinha(1, locLinhaXLS)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Setting glbcdRelatorio first makes the configuration form edit this report's settings,
    ''' including the comments used by ImprimeComentarioFinal.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        VB6Methods.DoEvents6()
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)
        supVoltaCampo(mskcdUG)

    End Sub

    Private Sub ImprimeRelatorio()

        Dim locConfiguracao As String

        ' The three layouts differ only in the REPETE value: 08 for per-UG or institutional
        ' output, 10 otherwise.
        If chkPorUG.Value Then
            locConfiguracao = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2>" & _
            "<logo><REPETE:08>"
        Else
            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                locConfiguracao = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2>" & _
                "<logo><REPETE:08>"
            Else
                locConfiguracao = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2>" & _
                 "<logo><REPETE:10>"
            End If
        End If

        ' Adds the page, date and time header on the right and the footer text on the left.
        locConfiguracao = locConfiguracao & "<CABECALHODIREITO=Página: <@PaginaAtual@>" & Chr(13)
        locConfiguracao = locConfiguracao & "<@Data@> <@Hora@>>"

        locConfiguracao = locConfiguracao & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        ' Nothing is printed if the workbook can't be initialised.
        If supXLSInicializaRelatorio(loccdRelatorio, locConfiguracao) = True Then
            locLinhaXLS = 1
            ' Options 0, 1, 6 and 7 use font 8 and the rest use 9.
            If optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value Then
                locFonte = 8
            Else
                locFonte = 9
            End If
            ' Sets the column count that every merged title row spans. For example, option 0 with
            ' listing 1 gives 11 columns, option 0 with another listing gives 10, options 2 to 5
            ' with listing 1 give 10, and anything else gives 9.
            If (optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value) And optListar(1).Value = True Then
                locTotalCelulas = 11
            ElseIf (optOpcao(0).Value Or optOpcao(1).Value Or optOpcao(6).Value Or optOpcao(7).Value) And optListar(1).Value = False Then
                locTotalCelulas = 10
            ElseIf (optOpcao(2).Value Or optOpcao(3).Value Or optOpcao(4).Value Or optOpcao(5).Value) And optListar(1).Value = True Then
                locTotalCelulas = 10
            Else
                locTotalCelulas = 9
            End If
            supXLSImprimeCelula(glbGenericas.NomeCliente & " - " & glbUFPrefeitura, locLinhaXLS, 1, "C", 10)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)
            supXLSPulaLinha(1, locLinhaXLS)

            ' In institutional mode each header row is counted in locTotalLinhas, and
            ' VerificaSaltoPagina is called after each so page breaks can be checked.
            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                locTotalLinhas += 1
                VerificaSaltoPagina()
            End If
            supXLSImprimeCelula("Cronograma de Execução Mensal de Desembolso", locLinhaXLS, 1, "C", 10)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)
            supXLSPulaLinha(1, locLinhaXLS)

            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                locTotalLinhas += 1
                VerificaSaltoPagina()
            End If
            supXLSImprimeCelula("Artigo 8º da LC n.º 101/2000 (LRF)", locLinhaXLS, 1, "C", 10)
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)
            supXLSPulaLinha(1, locLinhaXLS)

            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                locTotalLinhas += 1
                VerificaSaltoPagina()
            End If
            ' Options 0, 6 and 7 show the whole year. The others show January up to the end month,
            ' or a single month name when the end month is 1.
            If optOpcao(0).Value Or optOpcao(6).Value Or optOpcao(7).Value Then
                supXLSImprimeCelula("Exercício de " & Year(glbDtMovimento), locLinhaXLS, 1, "C", 10)
            Else
                If Val(mskdtMesFinal.Text) = 1 Then
                    supXLSImprimeCelula(Trim(funMesExtenso(1)) & "/" & Year(glbDtMovimento), locLinhaXLS, 1, "C", 10)

                Else
                    supXLSImprimeCelula(Trim(funMesExtenso(1)) & " a " & Trim(funMesExtenso(CShort(Val(mskdtMesFinal.Text)))) & "/" & Year(glbDtMovimento), locLinhaXLS, 1, "C", 10)
                End If

            End If
            supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locTotalCelulas)
            supXLSPulaLinha(2, locLinhaXLS)

            If chkClassifInstitucional.Value = CheckBoxConstants.vbChecked Then
                locTotalLinhas += 2
                VerificaSaltoPagina()
            End If
            ' The UG line is printed only when both checks are unchecked, and it is merged over
            ' the first four columns only.
            If chkPorUG.Value = CheckBoxConstants.vbUnchecked And chkClassifInstitucional.Value = CheckBoxConstants.vbUnchecked Then
                supXLSImprimeCelula("Unidade Gestora : " & clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, locLinhaXLS, 1, "E", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 4)
                supXLSPulaLinha(2, locLinhaXLS)
            End If

            ' Listing options 3 and 4 share the fourth model.
            If optListar(0).Value = True Then
                ImprimeModeloI()
            ElseIf optListar(1).Value = True Then
                ImprimeModeloII()
            ElseIf optListar(2).Value = True Then
                ImprimeModeloIII()
            ElseIf optListar(3).Value = True Or optListar(4).Value = True Then
                ImprimeModeloIV()
            End If

            ' Applies the global margins and orientation before the workbook is finalised.
            supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 95)
            supXLSFinalizaRelatorio()
        End If
    End Sub

End Class
