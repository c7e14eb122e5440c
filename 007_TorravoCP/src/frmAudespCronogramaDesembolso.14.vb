' Manages a report form where the user picks a management unit, organ/unit/department, funding
' source, application code, expense group and month range, then writes one of four
' disbursement-schedule layouts to a spreadsheet. Form_Load sets the masks, fills the
' expense-group combo and resolves the accounting account codes for the year-end date, then sets
' Tag so that the first Paint clears the form. The Limpa handler restores the default selections,
' and the Leave and spin handlers validate the unit and the month range. ImprimeRelatorio resets
' the shared running fields, writes the title rows and dispatches to one layout routine. The row
' counters locLinhaXLS and locLinhaAtualXLS are form state shared by the output helpers in this
' class.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Restores the default selections when the button bar raises Limpa. Report number 669 matches
    ''' the one registered in Form_Load and is copied into glbcdRelatorio by cmdConfigura_Click.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        'Atribuindo o numero do relatorio gerado
        loccdRelatorio = 669

        'Inicialização das Variaveis do Comentário Final
        locnrSaltoLinhas = 0
        ' With all three comment lines blank, ImprimeComentarioFinal prints nothing, not even the
        ' skipped lines.
        locdsComentario1 = ""
        locdsComentario2 = ""
        locdsComentario3 = ""
        locidImprimeRodape = "S"
        locnrMargemSuperior = 0
        locnrMargemEsquerda = 0

        ' The zeros are overwritten below when the schedule mode is institutional.
        mskCdOrgao.Text = 0
        mskCdUnidade.Text = 0
        mskcdDepartamento.Text = 0

        ' In any schedule mode other than "not used" and plain "used", the institutional fields
        ' default to the all-values code sized to the mask. For example, a 3-digit unit mask gives
        ' 999 and a 4-digit department mask gives 9999. The department is filled only in the
        ' organ/unit/department mode.
        If glbidUtilizaCronograma <> enuidUtilizaCronograma.enuNaoUsaCronograma And glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronograma Then
            mskCdOrgao.Text = 99
            mskCdUnidade.Text = IIf(glbTamMascaraUnidade = 2, 99, 999)
            If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2,
                                              99,
                                              IIf(glbTamMascaraDepartamento = 3, 999, 9999))
            End If
            lblDsOrgao.Caption = "99 - Todos"
            lblDsUnidade.Caption = IIf(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
            lbldsDepartamento.Caption = IIf(glbTamMascaraDepartamento = 2,
                                             "99 - Todas",
                                             IIf(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))

            ' The institutional classification starts unchecked. If funHabilitaDesabilitaChk
            ' reports failure, the form is cleared and the handler stops before the source, UG and
            ' month defaults are set.
            chkClassifInstitucional.Value = 0
            If Not funHabilitaDesabilitaChk(chkClassifInstitucional.Value) Then
                supSMsgBox("Erro na habilitação/desabilitação dos objetos do cronograma de desembolso.", vbInformation)
                supLimpaForm(Me)
                Exit Sub
            End If
        End If

        'Atribuindo Permissão para Fonte/Aplicação
        mskcdFonteRecurso.Enabled = True
        mskcdAplicacao.Enabled = True

        ' locTodasFonteRecurso is the all-nines value built in Form_Load from the source mask, so
        ' "all sources" is 9999 for a mask with four digit positions.
        mskcdFonteRecurso.Text = locTodasFonteRecurso
        mskcdFonteRecurso.Description = locTodasFonteRecurso & " - Todas"
        subAtribuiTodosParaCdAplicacao(mskcdAplicacao, lblDescricao, True, 0)
        mskcdAplicacao.Description = lblDescricao.Caption
        ' The first option selects the initial-fixing layout. The listing and period frames start
        ' hidden.
        optOpcao(0).Value = True
        chkPorUG.Value = vbChecked
        fraListar.Visible = False
        fraPeriodo.Visible = False

        ' A permission of 9999 lets the user pick any UG, so the creation UG is the default.
        ' Otherwise the user's own UG is used. Both are formatted to four digits, so 12 becomes
        ' "0012".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If
        sbbButtonBar.ButtonEnabled("Imprime") = True
        ' The range defaults to January through the month of the movement date, so a movement date
        ' in May gives 1 to 5.
        mskdtMesInicial.Text = 1
        mskdtMesFinal.Text = Month(glbDtMovimento)
        supVoltaCampo(mskcdUG)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Dim locFiltro As String = ""
        ' December 31 of the exercise year is the reference date for the mask and account lookups
        ' below, so the year-end configuration applies.
        Dim locDtPeriodo As Date = VB6Methods.CDate6("12/31/" & glbExercicio)

        subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes(Me)

        supTornaLabelTransparente(Me)

        ' Registers the parameters of report 669 under the entry system name. Both branches pass
        ' the same arguments.
        If SISTEMA_ENTRADA = "ORcetil" Then
            If Not funParametrosRelatorio("ORcetil", 669, 89, "I", "Cronograma de Desembolso", "<@                                      @> <@                                                                      @>    Folha: " & Chr(14) & "#### ", "<@                                     @> ", " ") Then

            End If
        ElseIf SISTEMA_ENTRADA = "CPcetil" Then
            funParametrosRelatorio("CPcetil", 669, 89, "I", "Cronograma de Desembolso", "<@                                      @> <@                                                                      @>    Folha: " & Chr(14) & "#### ", "<@                                     @> ", " ")
        End If

        ' The unit mask is sized only from 2009 onward and with an institutional schedule mode.
        ' Otherwise the organ/unit frame is hidden and the form is shortened.
        If Year(glbDtMovimento) >= 2009 And (glbidUtilizaCronograma <> enuidUtilizaCronograma.enuNaoUsaCronograma And glbidUtilizaCronograma <> enuidUtilizaCronograma.enuUsaCronograma) Then
            mskCdUnidade.Mask = IIf(glbTamMascaraUnidade = 2, "#0", "##0")
        Else
            fraOrgaoUnidade.Visible = False
            Me.Height = 7260
        End If

        supCentralizaForm(Me)

        locFiltro = fugRetornaMascara(enuMascara.enumsk_fonterecurso, locDtPeriodo)
        mskcdFonteRecurso.Mask = locFiltro
        With Me
            ' Takes the length that supTiraMascara returns for the mask and builds that many 9s,
            ' so a mask with four digit positions gives 9999.
            .locTodasFonteRecurso = CInt(VB6Methods.String6(VB6Methods.Len6(supTiraMascara((locFiltro), 1)), "9"))
        End With
        With cmbGrupoDespesa
            .AddItem("Todos",)
            Dim locI As Short
            For locI = 1 To VB6ArrayMethods.UBound6(glbarrayGrupoDespesa, 1)
                If CStr(glbarrayGrupoDespesa(locI).tpGrupoDespesa) = "O" Or CStr(glbarrayGrupoDespesa(locI).tpGrupoDespesa) = "R" Then
                    .AddItem(CStr(glbarrayGrupoDespesa(locI).cdGrupoDespesa) & " - " & CStr(glbarrayGrupoDespesa(locI).nmGrupoDespesa),)
                End If
            Next locI
            .ListIndex = 0
        End With

        ' When application codes are off, their field and frame are hidden. Otherwise the frame
        ' caption depends on the detailed-source mode.
        If glbidUtilizaAplicacao = 0 Then
            mskcdAplicacao.Visible = False
            fraAplicacao.Visible = False
        Else
            fraAplicacao.Caption = IIf(glbidUtilizaAplicacao = enuidAplicacao.enuUtilizaFonteRecurso_DetalhadoI, "Detalhamento da Fonte de Recursos", "Código de Aplicação")
            locTodosCodigosAplicacao = funRetornaCodigoTodosAplicacao("")
            subAlinhaMskLabelAplicacaoForm(mskcdAplicacao, lblDescricao)
            mskcdAplicacao.Description = lblDescricao.Caption
        End If

        ' The account for each accounting group is resolved once here for the year-end date and
        ' kept in the glf fields for use while printing.
        glfCdContaFixacaoInicial = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.gl_GRUPO_Fixacao_Inicial, locDtPeriodo)

        glfCdContaAlteracaoAdicional = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.gl_GRUPO_ALTERACAO_ADICIONAL, locDtPeriodo)

        glfCdContaEmpenhado = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.gl_GRUPO_Empenhado, locDtPeriodo)
        glfCdContaReservado = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.gl_GRUPO_Reservado, locDtPeriodo)
        glfCdContaDisponivel = fugRetornaContaContabilGrupo(enuCodigoGruposAssuntoPlano.gl_GRUPO_DISPONIVEL, locDtPeriodo)
        ' Clearing is deferred to the first Paint. Form_Paint empties Tag, so the clear runs only
        ' once.
        Me.Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' Hides the form and releases the unit-group validator.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Me.Hide()
        'liberando o objeto da memória
        clsGrupoUnidadeGestora = Nothing

    End Sub
    ''' <summary>
    ''' Skips locnrSaltoLinhas rows, then writes each non-blank comment line in column 1, merges it
    ''' across the row and advances one row. Blank lines leave no gap, and no rows are skipped when
    ''' all three lines are blank.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim locContador As Short

        If Trim(locdsComentario1) <> "" Or Trim(locdsComentario2) <> "" Or Trim(locdsComentario3) <> "" Then

            For locContador = 1 To locnrSaltoLinhas
                supXLSPulaLinha(1, locLinhaXLS)
            Next locContador

            'Primeira Linha do Comentário
            If Trim(locdsComentario1) <> "" Then
                supXLSImprimeCelula(locdsComentario1, locLinhaXLS, 1, "E", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locFonte)
                supXLSPulaLinha(1, locLinhaXLS)
            End If

            'Segunda Linha do Comentário
            If Trim(locdsComentario2) <> "" Then
                supXLSImprimeCelula(locdsComentario2, locLinhaXLS, 1, "E", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locFonte)
                supXLSPulaLinha(1, locLinhaXLS)
            End If

            'Terceira Linha do Comentário
            If Trim(locdsComentario3) <> "" Then
                supXLSImprimeCelula(locdsComentario3, locLinhaXLS, 1, "E", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, locFonte)
                supXLSPulaLinha(1, locLinhaXLS)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Starts a new page when the page is within 10 rows of glbnrLinhasPorPagina; with 60 rows per
    ''' page, the break comes at row 50. The unit header is reprinted only in detailed mode with the
    ''' institutional classification checked. The column header is always reprinted, and the page
    ''' row count restarts at zero.
    ''' </summary>
    Private Sub subVerificaQuebraDePagina()
        If (locLinhaAtualXLS + 10 >= glbnrLinhasPorPagina) Then
            supXLSNovaPagina(locLinhaXLS)
            If Not (locResumo) And chkClassifInstitucional.Value = vbChecked Then
                Call ImprimeCabecalhoUE("COMPLETO", locUG, Val(locCdOrgao), locCdUnidade, locCdDepartamento)
                locImprimeFonte_Aplicacao = True
            End If
            Call subImprimeCabecalho()
            locLinhaAtualXLS = 0
        End If
    End Sub

    ''' <summary>
    ''' Clears the report variables and sets glbcdRelatorio to this report's number, so that the
    ''' modal configuration form applies to report 669. Focus then returns to the UG field.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        VB6Methods.DoEvents6()
        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio
        supAbreFormModal(supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)(), "", True)
        supVoltaCampo(mskcdUG)
    End Sub

    Private Sub ImprimeRelatorio()
        Dim locOpcoesRelatorio As String = ""

        ' The initial-fixing layout uses 5 columns and the others use 6.
        locColunaFinal = 6

        If optOpcao(0).Value Then
            locColunaFinal = 5
        End If

        ' Running totals, current keys and the summary flag are reset, so a second print in the
        ' same session starts from zero.
        locvlFonte = 0
        locvlAplicacao = 0
        locvlTotalFonte = 0
        locIndice = 0
        locCdUG = 0
        locCdOrgao = 0
        locCdUnidade = 0
        locCdDepartamento = 0
        loccdFonteRecurso = 0
        LocCdAplicacao = 0
        locContador = 0
        loccdGrupo = 0
        locvlTotalUG = 0
        locResumo = False

        'Definindo o titulo do relatorio
        If optOpcao(0).Value = True Then
            locdsTitulo = "Fixação Inicial da Despesa Orçamentária"
        ElseIf optOpcao(1).Value = True Then
            locdsTitulo = "Cronograma de Desembolso Mensal - Fixação Inicial"
        ElseIf optOpcao(2).Value = True Then
            locdsTitulo = "Fixação Inicial - Orçamento x Cronograma de Desembolso Mensal"
        ElseIf optOpcao(3).Value = True Then
            locdsTitulo = "Cronograma de Desembolso Mensal - Saldos"
        End If

        'Limpando a Seleção de Quebras Anteriores
        locQuebraPagina = ""

        'Definindo as Configurações do Relatório
        locOpcoesRelatorio = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:03>"

        If chkClassifInstitucional.Value = vbChecked Then
            locOpcoesRelatorio = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:03>"
        End If

        ' Puts the page number, date and time in the right header and the footer text in the left
        ' footer.
        locOpcoesRelatorio &= "<CABECALHODIREITO=Página: <@PaginaAtual@>" & Chr(13)
        locOpcoesRelatorio &= "<@Data@> <@Hora@>>"

        locOpcoesRelatorio &= "<RODAPEESQUERDO=" & modImpressaoRelatorios.ObterInformacoesRodape() & ">>"

        'Inicializando o Relatorio no Excel
        If Not supXLSInicializaRelatorio(loccdRelatorio, locOpcoesRelatorio, True) Then
            Exit Sub
        End If

        locLinhaXLS = 1

        supXLSImprimeCelula(glbnmEstado, 1, locLinhaXLS, "E", locFonte)
        supXLSImprimeCelula(locdsTitulo, locLinhaXLS, 2, "C", locFonte)
        supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)

        supXLSPulaLinha(1, locLinhaXLS)
        supXLSImprimeCelula(glbnmPrefeitura, locLinhaXLS, 1, "E", locFonte)

        ' The subtitle shows the exercise year for the initial-fixing layout. For the other
        ' layouts it shows a single month name when the start and end months match, or a "month a
        ' month" range, followed by the year.
        If optOpcao(0).Value = True Then
            supXLSImprimeCelula("Exercício  " & Year(glbDtMovimento), locLinhaXLS, 2, "C", locFonte)
        ElseIf mskdtMesInicial.Text = mskdtMesFinal.Text Then
            supXLSImprimeCelula(Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " " & Year(glbDtMovimento), locLinhaXLS, 2, "C", locFonte)
        Else
            supXLSImprimeCelula(Trim(funMesExtenso(Val(mskdtMesInicial.Text))) & " a " & Trim(funMesExtenso(Val(mskdtMesFinal.Text))) & " " & Year(glbDtMovimento), locLinhaXLS, 2, "C", locFonte)
        End If

        supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3)


        ' Skips two rows before the body. The body font size of 8 stays in locFonte for the layout
        ' routines.
        supXLSPulaLinha(2, locLinhaXLS)

        locFonte = 8

        If optOpcao(0).Value = True Then
            Call subImprimeModeloI()
        ElseIf optOpcao(1).Value = True Then
            Call subImprimeModeloII()
        ElseIf optOpcao(2).Value = True Then
            Call subImprimeModeloIII()
        ElseIf optOpcao(3).Value = True Then
            Call subImprimeModeloIV()
        End If

    End Sub

    ''' <summary>
    ''' Validates the UG and builds locGrupoUG, the unit set for later queries. Codes from 9000
    ''' upward are treated as groups, so the listing frame is shown and listing per UG is checked.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        Try

            If Not clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) Then
                Exit Sub
            End If

            If Val(mskcdUG.Text) >= 9000 Then
                fraListar.Visible = True
                chkPorUG.Value = vbChecked
            Else
                fraListar.Visible = False
                chkPorUG.Value = vbUnchecked
            End If

            locGrupoUG = ""
            If Val(mskcdUG.Text) = 9999 Then
                lbldsUnidadeGestora.Caption = "CONSOLIDADO"

                ' For institution type 1, the consolidated code collects every UG with accounting
                ' form 1 below 9998. Rows 1, 2 and 5 give "1,2,5,", which becomes "(1,2,5)" after
                ' the trailing comma is trimmed. Other institution types use glbCdug alone.
                If glbTipoInstituicao = 1 Then
                    glbSQL = "SELECT cdUnidadeGestora, dsUnidadeGestora FROM UnidadeGestora"
                    glbSQL = glbSQL & " WHERE idFormaContabilizacao = 1"
                    glbSQL = glbSQL & " AND cdUnidadeGestora < 9998"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.glbAbreSnapShot, glbPlataforma) Then
                        Exit Sub
                    End If

                    If glbSnapShot.EOF = False Then

                        Do While Not glbSnapShot.EOF()
                            locGrupoUG &= glbSnapShot("cdUnidadeGestora").Value & ","
                            glbSnapShot.MoveNext()
                        Loop

                    End If

                    glbSnapShot.Close()
                Else
                    locGrupoUG = CStr(glbCdug)
                End If

                If Mid(locGrupoUG, VB6Methods.Len6(locGrupoUG), 1) = "," Then
                    locGrupoUG = Mid(locGrupoUG, 1, VB6Methods.Len6(locGrupoUG) - 1)
                End If

                locGrupoUG = "(" & locGrupoUG & ")"
            Else

                ' Any other code is looked up as a unit group, and its inGrupoUnidadeGestora
                ' column is used as the unit set unchanged.
                glbSQL = "SELECT * "
                glbSQL = glbSQL & " FROM GrupoUnidadeGestora "
                glbSQL = glbSQL & " WHERE cdGrupoUnidadeGestora = " & Val(mskcdUG.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.glbAbreSnapShot, glbPlataforma) Then
                    Exit Sub
                End If

                If glbSnapShot.EOF = False Then
                    locGrupoUG = glbSnapShot("inGrupoUnidadeGestora").Value
                    lbldsUnidadeGestora.Caption = glbSnapShot("dsGrupoUnidadeGestora").Value
                End If

                glbSnapShot.Close()

            End If

            ' When no group row is found, the typed code itself becomes the set, for example "12".
            If locGrupoUG = "" Then
                locGrupoUG = Val(mskcdUG.Text)
            End If


            ' Users limited to one UG may keep only that code. Any other code shows a message and
            ' returns focus.
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If

        Catch ex As Exception

            ' Shows the translated error, adding the line number when Erl reports one.
            supSMsgBox("O seguinte erro aconteceu na Sub: mskcdUG_LostFocus" _
                   & vbCrLf & vbCrLf & vbCrLf _
                   & supRetornaErroTraduzido(Err, True) _
                   & IIf(Erl() > 0, vbCrLf & "Linha: " & Erl(), ""), vbOKOnly + vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' The final month must be at most 12 and not below the initial month. Otherwise focus returns
    ''' to the field. A valid month shows its name in lblMesExtenso.
    ''' </summary>
    Private Sub mskDtMesFinal_Leave() Handles mskdtMesFinal.Leave

        If supValidaCampo(mskdtMesFinal) = True Then
            If supCampoPreenchido(mskdtMesFinal) Then

                mskdtMesFinal.Text = mskdtMesFinal.Text


                If Val(mskdtMesFinal.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", 148)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If

                If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskdtMesFinal)
                    Exit Sub
                End If

                lblMesExtenso.Caption = funMesExtenso(CShort(mskdtMesFinal.Text))

            End If
        End If

    End Sub

    ''' <summary>
    ''' Only the upper bound of 12 is checked here. The check that the initial month does not exceed
    ''' the final month happens when the final month is left.
    ''' </summary>
    Private Sub mskDtMesInicial_Leave() Handles mskdtMesInicial.Leave

        mskdtMesInicial.Text = mskdtMesInicial.Text

        If supValidaCampo(mskdtMesInicial) = True Then

            If supCampoPreenchido(mskdtMesInicial) Then

                If Val(mskdtMesInicial.Text) > 12 Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskdtMesInicial)
                    Exit Sub
                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' A value above 12 is clamped to 12, and the value steps down but stops at 1. If the final
    ''' month falls below the initial month, the initial month is pulled down to match: initial 5
    ''' and final 5 become 4 and 4.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles spnDtMesFinal.DownClick
        If Val(mskdtMesFinal.Text) > 12 Then
            mskdtMesFinal.Text = "12"
        Else
            If Val(mskdtMesFinal.Text) > 1 Then
                mskdtMesFinal.Text = Val(mskdtMesFinal.Text) - 1
                If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                    mskdtMesInicial.Text = mskdtMesFinal.Text
                End If
            End If
        End If

        lblMesExtenso.Caption = funMesExtenso(CShort(mskdtMesFinal.Text))
    End Sub

End Class
