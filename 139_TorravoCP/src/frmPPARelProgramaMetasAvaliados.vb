' Collects the filters for the PPA programs, goals and evaluations report and prints it. Leaving
' the PPA key field loads the plan's years, its institutional masks and the default filters into
' the glf fields. The group, classification, program and period fields are then checked on leave
' through lookup helpers. Printing passes the filters to clsPPARelProgramaMetasAvaliadosSRV and
' reads its data containers. It adds neighbourhood names and realized quantities to them, picks a
' template and hands variables and containers to the report. A PPA must be chosen first, because
' getAnoPPA, the masks and the per-user views all read ocxcdChavePrimaria.Text.
Imports GARMETIX.Financeira.Aplicacao.LDO
Imports GARMETIX.Financeira.Aplicacao.MetasPlanejamento
Imports GARMETIX.Financeira.Aplicacao.PPA
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.PPA

Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmPPARelProgramaMetasAvaliados
    ''' <summary>
    ''' Report code under which the configuration window and the report parameters are registered;
    ''' the same number appears as a literal when the templates and signers are loaded in the print
    ''' handler.
    ''' </summary>
    Private Const loccdRelatorio As Short = 643
    ''' <summary>
    ''' Shared lookup object for the group of management units. Its dtVigencia and
    ''' cdGrupoUnidadeGestora must be set before funLeRegistro_GrupoUnidadeGestora is called, and
    ''' the print handler then reads Consolidado and inGrupoUnidadeGestora from it.
    ''' </summary>
    Private clsPPAGrupoUnidadeGestora As New objPPAGrupoUnidadeGestora
    Private snpLDO As DAORecordset
    Private glfTodosExercicios As Boolean
    Private locnmView As String
    ''' <summary>
    ''' The four plan years. ocxcdChavePrimaria_Leave sets them from the PPA start and end years and
    ''' sbbButtonBar_Limpa sets them back to zero; glfdtAno1 is the exercise used to look up the
    ''' institutional classification.
    ''' </summary>
    Private glfdtAno1 As Short
    Private glfdtAno2 As Short
    Private glfdtAno3 As Short
    Private glfdtAno4 As Short
    ''' <summary>
    ''' PPA version. Zero means it is not loaded yet, so the Enter handlers query it on first focus;
    ''' sbbButtonBar_Limpa resets it and the print handler always reloads it.
    ''' </summary>
    Private glfVersao As Integer
    Private locVersao As Integer
    Private locdtReferencia As String
    ''' <summary>
    ''' First four digits of the program code, saved by KeyPress so that Change can restore them
    ''' when a fifth digit other than the all-programs 9 is typed.
    ''' </summary>
    Private glfPrograma As Short
    ''' <summary>
    ''' Maximum length of the classification field, computed once in CarregaInformacaoPadrao and
    ''' restored each time the field gets focus.
    ''' </summary>
    Private locTamanhoMax As Short
    ''' <summary>
    ''' Makes CarregaInformacaoPadrao compute locTamanhoMax only on its first run during the form's
    ''' life.
    ''' </summary>
    Private glfExecutou As Boolean
    ''' <summary>
    ''' First PPA year. Values below 2010 switch the version filter, the classification query and
    ''' the report title wording to their older variants.
    ''' </summary>
    Private glfDtInicio As Short
    Private glfDtFinal As Short
    Private loccdPPA As Short
    ''' <summary>
    ''' Whether classification codes have a third (department) level, plus the zero masks of the
    ''' unit and department parts; subTrataTerceiroNivel fills all three.
    ''' </summary>
    Private glfUsaTerceiroNivel As Boolean
    Private glfMascaraTerceiroNivel As String
    Private glfMascaraUnidade As String

    ''' <summary>
    ''' Starts from the global defaults for the third level and the masks, then overrides them with
    ''' the parameters of the PPA in force for the chosen key, when such a row exists.
    ''' </summary>
    Private Sub subTrataTerceiroNivel()
        Dim locSnpParam As DAORecordset
        glfUsaTerceiroNivel = glbUsaDepartamento
        glfMascaraUnidade = glbMascaraUnidade
        glfMascaraTerceiroNivel = glbMascaraDepartamento


        ' String6 repeats the character, so a stored unit length of 2 gives the mask "00"; the
        ' department mask is only replaced when the third level is in use.
        If funBuscaParametrosPPAVigente(ocxcdChavePrimaria.Text, locSnpParam) Then
            If Not locSnpParam.EOF Then
                glfUsaTerceiroNivel = locSnpParam("IdUsaDepartamento").Value = "S"
                glfMascaraUnidade = String6(locSnpParam("nrMascaraUnidade").Value, "0")
                If glfUsaTerceiroNivel Then
                    glfMascaraTerceiroNivel = String6(locSnpParam("nrMascaraDepartamento").Value, "0")
                End If
            End If
            locSnpParam.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the report configuration window in multiple-period mode under this report's code,
    ''' after clearing the global report variables that a previous report may have left.
    ''' </summary>
    Private Sub cmdConfigura_Click()
        Dim locclrConfiguracaoRelatorio As clrConfiguracaoRelatorio

        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio

        locclrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        locclrConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.Multiplo

        supAbreFormModal(locclrConfiguracaoRelatorio)

        ' Returns focus to the PPA key while it can still be edited; once a PPA has been loaded
        ' that field is disabled, so focus goes to the group field.
        If ocxcdChavePrimaria.Enabled Then
            supVoltaCampo(ocxcdChavePrimaria)
        Else
            supVoltaCampo(mskcdGrupoUG)
        End If
    End Sub

    ''' <summary>
    ''' Returns the trimmed PPA description followed by " - " for prefixing a title, or a single
    ''' space when the query fails or finds no row.
    ''' </summary>
    Private Function funDescricaoPPA() As String
        Dim locSnpPPA As DAORecordset

        funDescricaoPPA = " "

        If supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 8), 0, glbDataBasePAODBC, locSnpPPA) Then
            If Not locSnpPPA.EOF Then
                funDescricaoPPA = Trim(locSnpPPA("dsPPA").Value) & " - "
            End If

            locSnpPPA.Close()
        End If

    End Function

    ''' <summary>
    ''' Same pattern as funDescricaoPPA, for the LDO whose reference year equals the value in the
    ''' PPA key field.
    ''' </summary>
    Private Function funDescricaoLDO() As String
        Dim locSnpLDO As DAORecordset

        funDescricaoLDO = " "

        If supConsultaSQL(funRetornaSQLLDO(ocxcdChavePrimaria.Text), 0, glbDataBasePAODBC, locSnpLDO) Then
            If Not locSnpLDO.EOF Then
                funDescricaoLDO = Trim(locSnpLDO("dsLDO").Value) & " - "
            End If

            locSnpLDO.Close()
        End If

    End Function

    ''' <summary>
    ''' Year at position pos (1 to 4) of the plan: start year plus pos minus 1, as text. A plan
    ''' starting in 2022 gives "2025" for pos 4. Each call queries the PPA table again, so callers
    ''' inside loops pay one query per call.
    ''' </summary>
    Function getAnoPPA(ByVal pos As Integer) As String

        Dim var As String
        var = String.Format("SELECT * FROM PPA WHERE cdChavePrimaria = {0}", ocxcdChavePrimaria.Text)
        Dim rs1 As New clsContainer
        rs1.LoadFromSQL(var, glbDataBasePAODBC)
        getAnoPPA = String.Format("{0}", rs1.FieldByName("dtInicioPPA").AsInteger + (pos - 1))

    End Function


    ''' <summary>
    ''' Puts the filters back to "all": consolidated group 9999, an all-nines classification,
    ''' program 99999, and a period locked from January of the first plan year to December of the
    ''' fourth. It needs the PPA key already set, because getAnoPPA reads it.
    ''' </summary>
    Private Sub CarregaInformacaoPadrao()
        mskcdGrupoUG.Text = "9999"
        txtdsGrupoUG.Caption = "CONSOLIDADO"
        ' Refreshes the masks first, so the all-nines classification below follows the current
        ' PPA's unit and department lengths.
        subTrataTerceiroNivel()
        mskClassificacaoInstitucional.Description = "Todos"
        If glfUsaTerceiroNivel Then
            mskClassificacaoInstitucional.MaxLength = 0
            ' MaxLength is cleared before the text is assigned so the full dotted value fits. A
            ' unit mask "00" and a department mask "000" give "99.99.999".
            mskClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9") & "." & Replace(glfMascaraTerceiroNivel, "0", "9")
        Else
            mskClassificacaoInstitucional.MaxLength = 0
            mskClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9")
        End If
        If Not glfExecutou Then
            ' One-time length limit: the field length minus 1 when there is no third level; with
            ' the third level, the amount subtracted comes from the department mask value.
            locTamanhoMax = Len6(mskClassificacaoInstitucional.Text) - If(glfUsaTerceiroNivel, glfMascaraTerceiroNivel, 1)
            mskClassificacaoInstitucional.MaxLength = locTamanhoMax
            glfExecutou = True
        End If
        mskcdPrograma.Mask = "#####0"
        mskcdPrograma.Text = "99999"
        ' Synthetic mode covers the whole plan, so both period ends come from getAnoPPA and are
        ' disabled; chkListarAnalitico_Click unlocks them.
        mskdtPeriodoInicial.Text = "01/" & getAnoPPA(1).ToString
        mskdtPeriodoFinal.Text = "12/" & getAnoPPA(4).ToString
        mskdtPeriodoInicial.Enabled = False
        mskdtPeriodoFinal.Enabled = False
        mskcdPrograma.Description = "Todos"
    End Sub
    ''' <summary>
    ''' Registers this report's parameters and title lines under loccdRelatorio, then applies help
    ''' ids, button permissions, centering and transparent labels, and shows the ODS option only
    ''' where the setting calls for it.
    ''' </summary>
    Private Sub Form_Load()

        funParametrosRelatorio("ORcetil",
                               loccdRelatorio,
                               126,
                               "I",
                               "Proposta de Programa Social - Ações",
                               "<@                                           @> Proposta de Programa Social - Identificação das Ações Folha: " & ChrW(14) & "#### ",
                               "<@                                                   @>")
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        subTrataObjetosVisiveis()
    End Sub

    ''' <summary>
    ''' Opens the consolidated group lookup, filtered by the groups in force on 1 January of the
    ''' plan's first year.
    ''' </summary>
    Private Sub mskCdGrupoUG_ButtonClick() Handles mskcdGrupoUG.ButtonClick

        clsPPAGrupoUnidadeGestora.dtVigencia = "01/01/" & CStr(glfDtInicio)
        clsPPAGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdGrupoUG, enuTipoPPAGrupoUnidadeGestora.Consolidado)
    End Sub

    ''' <summary>
    ''' When the field fails validation, funProcuraGrupoUG runs the same lookup and reports the
    ''' result; otherwise the lookup runs inline here. An empty code is looked up as 0.
    ''' </summary>
    Private Sub mskCdGrupoUG_Leave() Handles mskcdGrupoUG.Leave
        If Not supValidaCampo(mskcdGrupoUG) Then
            funProcuraGrupoUG()
            Exit Sub
        End If
        loccdPPA = ocxcdChavePrimaria.Text
        clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(loccdPPA, If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text))
        clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text)
        ' A failed read returns focus without touching the field. A read with no matching record
        ' clears the code and description and warns.
        If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora() Then
            supVoltaCampo(mskcdGrupoUG)
            Exit Sub
        Else
            If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                txtdsGrupoUG.Caption = clsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                mskcdGrupoUG.Text = clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora
            Else
                mskcdGrupoUG.Clear()
                txtdsGrupoUG.Caption = ""
                supSMsgBox("Unidade Gestora não cadastrada!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdGrupoUG)
                Exit Sub
            End If
            ' Pads the code to four digits, so 7 is shown as 0007.
            mskcdGrupoUG.Text = Format6(Val(mskcdGrupoUG.Text), "0000")
        End If

    End Sub

    ''' <summary>
    ''' Codes of up to four digits are kept as typed. A fifth character is only accepted when the
    ''' result is 99999 (all programs); 12345, for example, is put back to the 1234 saved by
    ''' KeyPress.
    ''' </summary>
    Private Sub mskcdPrograma_Change() Handles mskcdPrograma.Change
        Dim locPrograma As Short
        If Len6(mskcdPrograma.Text) > 4 Then
            locPrograma = Mid(mskcdPrograma.Text, 5, Len6(mskcdPrograma.Text))
            If Val(Mid(mskcdPrograma.Text, 1, 4)) = 9999 AndAlso locPrograma = 9 Then
                mskcdPrograma.Description = "Todos"
            Else
                mskcdPrograma.Text = glfPrograma
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens the program lookup over a temporary PPA view. The view is created just before
    ''' subConsultaCadastro and dropped right after it, so it lives only for this lookup.
    ''' </summary>
    Private Sub mskcdPrograma_ButtonClick() Handles mskcdPrograma.ButtonClick

        ' Passes the PPA key to the lookup through the shared global; on return the same global
        ' holds the chosen program, or vbNullString when nothing was chosen.
        glbItemSelect = ocxcdChavePrimaria.Text

        glbWhere = ""
        ' For plans before 2010 in the PPA module, the lookup is limited to the current version
        ' and to rows whose operation is not 'E'.
        If glbModuloPPA AndAlso glfDtInicio < 2010 Then
            glbWhere = " nrVersao = " & glfVersao
            glbWhere = glbWhere & " And idOperacao <> 'E'"
        End If

        locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.TerceiroTrimestre, #12/30/1899#)
        subConsultaCadastro("PPAPrograma", locnmView, glfDtInicio)
        subExcluiViewsPPA(locnmView)

        ' After a choice, the global is cleared and a TAB is sent so focus leaves the field and
        ' its Leave validation runs on the chosen code.
        If glbItemSelect <> vbNullString Then
            mskcdPrograma.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Loads the current version on first focus, so that glfVersao is known before a program is
    ''' looked up.
    ''' </summary>
    Private Sub mskCdPrograma_Enter() Handles mskcdPrograma.Enter
        Dim locsnpPPA As DAORecordset
        If glfVersao = 0 Then
            ' Query type 1 lists versions with status 1 by latest change date, newest first, so
            ' the first row is the most recently changed one.
            If supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 1), 0, glbDataBasePAODBC, locsnpPPA) Then
                If Not locsnpPPA.EOF Then
                    glfVersao = CInt(locsnpPPA("nrVersao").Value)
                End If
                locsnpPPA.Close()
            End If
        End If
    End Sub
    Private Sub mskcdPrograma_KeyPress(ByRef KeyAscii As Short) Handles mskcdPrograma.KeyPress
        Dim locConvertNumbers As String = ""
        If Len6(mskcdPrograma.Text) >= 4 Then
            locConvertNumbers = Chr6(KeyAscii)
            mskcdPrograma.Mask = "####0"
            If Mid(mskcdPrograma.Text, 1, 4) = "9999" AndAlso locConvertNumbers = "9" Then
                mskcdPrograma.Description = "Todos"
                Exit Sub
            Else
                glfPrograma = Mid(mskcdPrograma.Text, 1, 4)
            End If
        Else
            mskcdPrograma.Mask = "###0"
        End If
    End Sub

    ''' <summary>
    ''' The ODS option is shown only when the prefeitura's state is SP.
    ''' </summary>
    Private Sub subTrataObjetosVisiveis()
        chkObjetivoODS.Visible = glbUFPrefeitura = "SP"
    End Sub
    ''' <summary>
    ''' For a specific program a PPA view is created for funConsistePrograma and dropped once the
    ''' check passes; for 99999 no view is created or dropped here.
    ''' </summary>
    Private Sub mskcdPrograma_Leave() Handles mskcdPrograma.Leave
        If mskcdPrograma.Text <> "99999" Then
            locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 0, enuPosicaoDados.TerceiroTrimestre, #12/30/1899#)
        End If
        mskNrVersao.Text = funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 1)
        If funConsistePrograma(ocxcdChavePrimaria.Text, mskNrVersao, locnmView, mskcdPrograma, Nothing, glfDtInicio) Then
            If mskcdPrograma.Text <> "99999" Then
                subExcluiViewsPPA(locnmView)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lookup window for the classification, using the current version and the first plan year as
    ''' the exercise.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_ButtonClick() Handles mskClassificacaoInstitucional.ButtonClick
        funConsultaClassificacaoInstitucional(True, mskClassificacaoInstitucional, Val(ocxcdChavePrimaria.Text), glfVersao, glfdtAno1, True)
    End Sub

    ''' <summary>
    ''' Shows the code without dots while it is edited and restores the length limit. It also loads
    ''' the version on first focus, as the program field does.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_Enter() Handles mskClassificacaoInstitucional.Enter
        Dim locsnpPPA As DAORecordset
        mskClassificacaoInstitucional.Text = Replace(mskClassificacaoInstitucional.Text, ".", "")
        mskClassificacaoInstitucional.MaxLength = locTamanhoMax
        If glfVersao = 0 Then
            If supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 1), 0, glbDataBasePAODBC, locsnpPPA) Then
                If Not locsnpPPA.EOF Then
                    glfVersao = CInt(locsnpPPA("nrVersao").Value)
                End If
                locsnpPPA.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validates the typed classification without opening the window and fills in its description.
    ''' </summary>
    Private Sub mskClassificacaoInstitucional_Leave() Handles mskClassificacaoInstitucional.Leave

        funConsultaClassificacaoInstitucional(False, mskClassificacaoInstitucional, Val(ocxcdChavePrimaria.Text), glfVersao, glfdtAno1, False)
    End Sub

    Private Sub ocxcdChavePrimaria_ButtonClick() Handles ocxcdChavePrimaria.ButtonClick
        funTrataClickButtonCdPPA(ocxcdChavePrimaria)
    End Sub

    ''' <summary>
    ''' Loads the chosen PPA: description, start and end years, and the four plan years. Then it
    ''' locks the key field and rebuilds the masks and default filters from that PPA.
    ''' </summary>
    Private Sub ocxcdChavePrimaria_Leave() Handles ocxcdChavePrimaria.Leave
        Dim locsnpPPA As DAORecordset

        If supValidaCampo(ocxcdChavePrimaria) Then

            If funTrataPreLostFocusCdPPA(ocxcdChavePrimaria, lblPPA) Then

                If supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 8), 0, glbDataBasePAODBC, locsnpPPA) Then
                    If Not locsnpPPA.EOF Then
                        lblPPA.Caption = locsnpPPA("dsPPA").Value
                        glfDtInicio = locsnpPPA("dtInicioPPA").Value
                        glfDtFinal = locsnpPPA("dtFinalPPA").Value
                        glfdtAno1 = locsnpPPA("dtInicioPPA").Value
                        ' Years 2 and 3 are taken as start plus 1 and end minus 1, so a 2022 to
                        ' 2025 plan gives 2022, 2023, 2024 and 2025.
                        glfdtAno2 = locsnpPPA("dtInicioPPA").Value + 1
                        glfdtAno3 = locsnpPPA("dtFinalPPA").Value - 1
                        glfdtAno4 = locsnpPPA("dtFinalPPA").Value
                        ocxcdChavePrimaria.Enabled = False
                    End If
                    locsnpPPA.Close()
                    ' Runs after the years are stored, because CarregaInformacaoPadrao calls
                    ' getAnoPPA and uses the masks set here.
                    subTrataTerceiroNivel()
                    CarregaInformacaoPadrao()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds and shows the report. It checks the filters, refreshes the group and version, reads
    ''' the legal basis, splits the classification into its parts, loads the data containers through
    ''' the service object and fills in derived values. Then it picks one of four templates and
    ''' passes the variables and containers to it.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim locsnpPPA As DAORecordset

        Dim locNomeOrgaoUnidade As String = ""
        Dim locNomeFuncao As String = ""
        Dim locNomeSubFuncao As String = ""
        Dim locOrdem As Short
        Dim locOrgao As Short
        Dim locUnidade As Short
        Dim locStatusPPA As Short
        Dim locQuery As DAORecordset
        Dim locSituacaoDados As String = ""
        Dim locDescricaoPPA As String = ""
        Dim locSubFuncao As String = ""
        Dim locProgramaDe As String = ""
        Dim locProgramaAte As String = ""
        Dim locTipoOrdenacao As Short
        Dim locNumeroFundamentoLegal As String = ""
        Dim locNumeroFundamentoLegalLDO As String = ""
        Dim locNumeroFundamentoLegalLeiPPA As String = ""
        Dim locNumeroFundamentoLegalLeiLDO As String = ""
        Dim locTipoFundamentoLegal As String = ""
        Dim locDataAlteracao As String = ""
        Dim locStatus As String = ""

        Dim locExercicioTitulo As String = ""
        Dim locClassificacaoInstitucional As String = ""
        Dim locClassificacaoInstitucionalSt As String = ""

        ' The PPA key and classification must be filled in, and the program must hold a number;
        ' the last argument of supNumericoPreenchido is passed as True.
        If Not (supCampoPreenchido(ocxcdChavePrimaria) AndAlso supCampoPreenchido(mskClassificacaoInstitucional) AndAlso
                supNumericoPreenchido(mskcdPrograma, True)) Then
            Exit Sub
        End If

        ' Runs the group field's leave logic first, so an edited code is checked and shown as four
        ' digits before the record is read again below.
        mskCdGrupoUG_Leave()

        loccdPPA = ocxcdChavePrimaria.Text
        clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(loccdPPA, If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text))
        clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdGrupoUG.Text
        If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora() Then
            supVoltaCampo(mskcdGrupoUG)
            Exit Sub
        End If

        If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
            ' Reloads the current version every time, because the report title and the legal basis
            ' query both depend on it.
            If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 1), 0, glbDataBasePAODBC, locsnpPPA) Then
                Exit Sub
            End If
            If Not locsnpPPA.EOF Then
                glfVersao = CInt(locsnpPPA("nrVersao").Value)
            End If

            locsnpPPA.Close()

            ' Only plans from 2010 on have a status and a legal basis here. For older plans those
            ' report variables stay empty.
            If glfDtInicio >= 2010 Then
                locStatus = funBuscaStatusPPA(ocxcdChavePrimaria.Text, glfVersao)
                If Not supConsultaSQL(funRetornaSQLPPAVersao(ocxcdChavePrimaria.Text, 9, glfVersao), 0, glbDataBasePAODBC, locQuery) Then
                    Exit Sub
                End If
                If Not locQuery.EOF Then
                    locDataAlteracao = Format6(locQuery("dtAlteracao").Value, "dd/mm/yyyy")
                    ' Statuses 1, 3 and 1300 take the PPA law's number and type; any other status
                    ' takes the general legal basis fields.
                    If locQuery("idStatusPPA").Value = 1 _
                    OrElse locQuery("idStatusPPA").Value = 3 _
                     OrElse locQuery("idStatusPPA").Value = 1300 Then
                        locNumeroFundamentoLegal = locQuery("nrFundamentoLegalLeiPPA").Value
                        locTipoFundamentoLegal = funRetornaTipoFundamentoLegal(locQuery("idFundamentoLegalLeiPPA").Value)
                    Else
                        locNumeroFundamentoLegal = locQuery("nrFundamentoLegal").Value
                        locTipoFundamentoLegal = funRetornaTipoFundamentoLegal(locQuery("idFundamentoLegal").Value)
                    End If
                End If
                locQuery.Close()
            End If

            ' The title reads "Versão n" for plans before 2010 and "Alteração Legal n" from 2010
            ' on, after the description prefix and the start and end years.
            If glfDtInicio < 2010 Then
                locDescricaoPPA = funDescricaoPPA() & glfDtInicio & "/" & CStr(glfdtAno4) & " - Versão " & CStr(glfVersao)
            Else
                locDescricaoPPA = funDescricaoPPA() & glfDtInicio & "/" & CStr(glfdtAno4) & " - Alteração Legal " & CStr(glfVersao)
            End If

            locOrdem = enuPosicaoDados.TerceiroTrimestre

            If glfUsaTerceiroNivel Then
                locClassificacaoInstitucional = "99." & Replace(glfMascaraUnidade, "0", "9") & "." & Replace(glfMascaraTerceiroNivel, "0", "9")
            Else
                locClassificacaoInstitucional = "99." & Replace(glfMascaraUnidade, "0", "9")
            End If
            ' When the classification still holds the all-nines default, no parts are sent and the
            ' report covers every organ. Otherwise the dotted text is split at each dot:
            ' "02.01.003" gives organ "02", unit "01" (in locNomeFuncao) and department "003" (in
            ' locNomeSubFuncao).
            If locClassificacaoInstitucional <> mskClassificacaoInstitucional.Text Then
                locClassificacaoInstitucional = mskClassificacaoInstitucional.Text

                If InStr(locClassificacaoInstitucional, ".") > 0 Then
                    locNomeOrgaoUnidade = Mid(locClassificacaoInstitucional, 1, InStr(locClassificacaoInstitucional, ".") - 1)
                    locOrgao = InStr(locClassificacaoInstitucional, ".")
                    locClassificacaoInstitucional = Mid(locClassificacaoInstitucional, locOrgao + 1, Len6(locClassificacaoInstitucional))
                Else
                    locNomeOrgaoUnidade = locClassificacaoInstitucional
                End If

                ' locOrgao holds the first dot's position, or 0 when there was no dot. With no dot
                ' the unit and department parts are cleared, so "02" filters by organ only.
                If locOrgao > 0 Then
                    locOrgao = InStr(locClassificacaoInstitucional, ".")

                    ' With only one dot, as in "02.01", the remainder "01" is the unit and the
                    ' department part stays empty.
                    If locOrgao > 0 Then
                        locNomeFuncao = Mid(locClassificacaoInstitucional, 1, InStr(locClassificacaoInstitucional, ".") - 1)
                        locClassificacaoInstitucional = Mid(locClassificacaoInstitucional, locOrgao + 1, Len6(locClassificacaoInstitucional))
                    Else
                        locNomeFuncao = locClassificacaoInstitucional
                    End If
                Else
                    locClassificacaoInstitucional = ""
                    locNomeFuncao = ""
                End If

                If locOrgao > 0 Then
                    locNomeSubFuncao = locClassificacaoInstitucional
                End If
            End If

            ' Fixed values passed to the service as the ordering type and the PPA status, together
            ' with a fixed data-situation label for the header.
            locTipoOrdenacao = 9999
            locStatusPPA = 5

            locSituacaoDados = "Dados Aprovados pelo Legislativo"

            ' The chosen order option is stored as the numeric value of the matching
            ' enuTipoOrdenacao member, as text. When neither option is set it stays empty.
            If optClassificacaoPrograma_1.Value = True Then
                locClassificacaoInstitucionalSt = enuTipoOrdenacao.PorOrgaoUnidadeProgramaAcaoMeta
            ElseIf optProgramaClassificacao.Value = True Then
                locClassificacaoInstitucionalSt = enuTipoOrdenacao.PorProgramaOrgaoUnidadeAcaoMeta
            End If

            Dim locProgresso As New clsProgresso
            Dim locRD As New clsRelatorioDesenvolvimento
            Dim locQueryDadosRelatorio As clsContainer
            Dim locQueryDadosRelatorioAno As clsContainer
            Dim locQueryDadosRelatorioAnoMetaFisica As clsContainer
            Dim locQueryDadosRelatorioAnoMetaFisicaEstagios As clsContainer
            Dim locQueryDadosRelatorioAnoIndicadores As clsContainer
            Dim locQueryDadosRelatorioAnoEvolucaoIndicadores As clsContainer
            Dim locQueryDadosRelatorioLocalizadorGasto As clsContainer
            Dim locQueryDadosRelatorioValoresAcoesAnoPPA As clsContainer
            Dim locquerydadosrelatorioDetalhamentoAvaliacoes As clsContainer
            Dim locquerydadosrelatorioJustificativaAcoes As clsContainer
            Dim locQueryDadosRelatorioDetalhamentoValoresAcoesAnoPPA As clsContainer
            Dim locQueryDadosRelatorioLocalizadorGastoBairro As clsContainer
            Dim locQueryDadosRelatorioODS As clsContainer
            ' The view is created with the current date and is dropped after every container has
            ' been read, before the report is shown.
            locnmView = funCriaViewsPPA(ocxcdChavePrimaria.Text, 1, enuPosicaoDados.TerceiroTrimestre, Today)
            Dim locClassPPARelProgramaMetasAvaliados As clsPPARelProgramaMetasAvaliadosSRV = New clsPPARelProgramaMetasAvaliadosSRV(clsPPAGrupoUnidadeGestora.Consolidado,
                                                                                                                      clsPPAGrupoUnidadeGestora.inGrupoUnidadeGestora,
                                                                                                                      locOrdem,
                                                                                                                      ocxcdChavePrimaria.Text,
                                                                                                                      locNomeOrgaoUnidade,
                                                                                                                      locNomeFuncao,
                                                                                                                      locNomeSubFuncao,
                                                                                                                      locTipoOrdenacao,
                                                                                                                      locStatusPPA,
                                                                                                                      mskcdPrograma.Text,
                                                                                                                      glbModuloPPA,
                                                                                                                      glbPortaria42,
                                                                                                                      locClassificacaoInstitucionalSt,
                                                                                                                      locnmView,
                                                                                                                      If(chkListarAnalitico.Value = vbChecked, "S", "N"),
                                                                                                                      mskdtPeriodoInicial.Text,
                                                                                                                      mskdtPeriodoFinal.Text)


            locProgresso.BotaoCancela = False
            locProgresso.TipoImagem = enuImagemProgresso.Imagem2
            locProgresso.Titulo = "Aguarde"
            locProgresso.Mensagem(1) = "Carregando Dados..."
            locProgresso.MostraJanela()

            ' Each container's Name matches the key it is registered under in AdicionaContainer
            ' below, so templates refer to the data by these names.
            locQueryDadosRelatorio = locClassPPARelProgramaMetasAvaliados.obterContainer()
            locQueryDadosRelatorio = locClassPPARelProgramaMetasAvaliados.ajustaQuebraOrgaoUnidade(locQueryDadosRelatorio)
            locQueryDadosRelatorio.Name = "Detalhe"
            locQueryDadosRelatorioAno = locClassPPARelProgramaMetasAvaliados.obterContainerAno
            locQueryDadosRelatorioAno.Name = "DetalheAno"
            locQueryDadosRelatorioAnoMetaFisica = locClassPPARelProgramaMetasAvaliados.obterContainerAnoMetaFisica
            locQueryDadosRelatorioAnoMetaFisica.Name = "DetalheAnoMetaFisica"
            locQueryDadosRelatorioAnoMetaFisicaEstagios = locClassPPARelProgramaMetasAvaliados.obterContainerAnoMetaFisicaEstagios
            locQueryDadosRelatorioAnoMetaFisicaEstagios.Name = "DetalheAnoMetaFisicaEstagios"
            locQueryDadosRelatorioAnoIndicadores = locClassPPARelProgramaMetasAvaliados.obterContainerIndicadores
            locQueryDadosRelatorioAnoIndicadores.Name = "DetalheIndicadores"
            locQueryDadosRelatorioAnoEvolucaoIndicadores = locClassPPARelProgramaMetasAvaliados.obterContainerEvolucaoIndicadores
            locQueryDadosRelatorioAnoEvolucaoIndicadores.Name = "DetalheEvolucaoIndicadores"
            locQueryDadosRelatorioLocalizadorGasto = locClassPPARelProgramaMetasAvaliados.obterContainerLocalizadorGasto
            locQueryDadosRelatorioLocalizadorGasto.Name = "DetalheLocalizadorGasto"
            ' Passes the year part of the initial period, taken from the third character of its
            ' six-digit form, as the exercise for the yearly action values.
            locQueryDadosRelatorioValoresAcoesAnoPPA = locClassPPARelProgramaMetasAvaliados.obterValoresAcoresAnoPPA(Mid(Format6(mskdtPeriodoInicial.Text, "000000"), 3, 6))
            locQueryDadosRelatorioValoresAcoesAnoPPA.Name = "DetalheValoresAcoesAnoPPA"
            locquerydadosrelatorioDetalhamentoAvaliacoes = locClassPPARelProgramaMetasAvaliados.obterContainerDetalhamentoAvaliacoes
            locquerydadosrelatorioDetalhamentoAvaliacoes.Name = "DetalheDetalhamentoAvaliacoes"
            locquerydadosrelatorioJustificativaAcoes = locClassPPARelProgramaMetasAvaliados.obterJustificativasAcoes
            locquerydadosrelatorioJustificativaAcoes.Name = "DetalheJustificativasAcoes"
            locQueryDadosRelatorioDetalhamentoValoresAcoesAnoPPA = locClassPPARelProgramaMetasAvaliados.obterDetalhamentoValoresAcoesAnoPPA
            locQueryDadosRelatorioDetalhamentoValoresAcoesAnoPPA.Name = "DetalhamentoDetalhamentoAcoesAnoPPA"
            locQueryDadosRelatorioLocalizadorGastoBairro = locClassPPARelProgramaMetasAvaliados.obterContainerLocalizadorGastoBairro
            locQueryDadosRelatorioLocalizadorGastoBairro.Name = "DetalheLocalizadorGastoBairro"

            ' Adds a nmBairro column to each spending-locator row and joins the names of every
            ' neighbourhood row with the same ID, program, destination and project/activity,
            ' separated by " / ". Two matches, "Centro" and "Vila Nova", give "Centro / Vila
            ' Nova". The neighbourhood container is only used for this merge.
            If locQueryDadosRelatorioLocalizadorGasto.Count > 0 Then
                locQueryDadosRelatorioLocalizadorGasto.AddField("nmBairro")
                locQueryDadosRelatorioLocalizadorGasto.MoveFirst()
                While Not locQueryDadosRelatorioLocalizadorGasto.EOF
                    ' The inner container is rewound for every outer row, so every neighbourhood
                    ' row is compared with every locator row.
                    If locQueryDadosRelatorioLocalizadorGastoBairro.Count > 0 Then
                        locQueryDadosRelatorioLocalizadorGastoBairro.MoveFirst()
                        While Not locQueryDadosRelatorioLocalizadorGastoBairro.EOF
                            If locQueryDadosRelatorioLocalizadorGastoBairro.FieldByName("ID").AsInteger = locQueryDadosRelatorioLocalizadorGasto.FieldByName("ID").AsInteger And
                                locQueryDadosRelatorioLocalizadorGastoBairro.FieldByName("cdPrograma").AsInteger = locQueryDadosRelatorioLocalizadorGasto.FieldByName("cdPrograma").AsInteger And
                                locQueryDadosRelatorioLocalizadorGastoBairro.FieldByName("cdDestino").AsInteger = locQueryDadosRelatorioLocalizadorGasto.FieldByName("cdDestino").AsInteger And
                                locQueryDadosRelatorioLocalizadorGastoBairro.FieldByName("cdprojetoatividade").AsInteger = locQueryDadosRelatorioLocalizadorGasto.FieldByName("cdprojetoatividade").AsInteger Then
                                locQueryDadosRelatorioLocalizadorGasto.FieldByName("nmBairro").AsString += If(locQueryDadosRelatorioLocalizadorGasto.FieldByName("nmBairro").AsString = "", "", " / ") + locQueryDadosRelatorioLocalizadorGastoBairro.FieldByName("nmBairro").AsString
                            End If
                            locQueryDadosRelatorioLocalizadorGastoBairro.MoveNext()
                        End While
                    End If

                    locQueryDadosRelatorioLocalizadorGasto.MoveNext()
                End While
            End If

            ' Both helpers change the containers in place, so they run before the containers are
            ' handed to the report.
            subMetaFisicaValorRealizado(locQueryDadosRelatorioAnoMetaFisica, locClassPPARelProgramaMetasAvaliados)
            subMarcoEstagioValorRealizado(locQueryDadosRelatorioAnoMetaFisicaEstagios, locClassPPARelProgramaMetasAvaliados)

            locQueryDadosRelatorioODS = locClassPPARelProgramaMetasAvaliados.obterContainerODS
            locQueryDadosRelatorioODS.Name = "DetalheODS"

            ' The realized-value columns need the exercise database. The synthetic view checks the
            ' first plan year and the analytic view checks the year of the initial period. A
            ' missing database only triggers a notice; printing goes on without those values.
            If chkListarAnalitico.Value <> vbChecked Then
                If Not fugExisteBancoDadosExercicioInformado(CShort(locClassPPARelProgramaMetasAvaliados.getAnoPPA(1))) Then
                    supMsgBox("Não foi encontrato o banco de dados de Todos exercícios , não serão carregados valores para a coluna 'Valor Realizado'.", MsgBoxStyle.Information)
                End If
            Else
                If Not fugExisteBancoDadosExercicioInformado(CShort(Mid(Format6(mskdtPeriodoInicial.Text, "000000"), 3, 6))) Then
                    supMsgBox("Não foi encontrato o banco de dados do exercício selecionado, não serão carregados valores para a coluna 'Valor Realizado'.", MsgBoxStyle.Information)
                End If
            End If

            subExcluiViewsPPA(locnmView)

            ' The progress window is hidden on both paths; an empty main container stops the print
            ' before any template is loaded.
            If locQueryDadosRelatorio.Count <= 0 Then
                supSMsgBox("Não existem dados a serem impressos com os filtros solicitados.", MsgBoxStyle.Information)
                locProgresso.EscondeJanela()
                Exit Sub
            Else
                locProgresso.EscondeJanela()

                ' Analytic or synthetic selects the template family, and the order option selects
                ' between the base layout and its _2 variant. All four use the report code and the
                ' whole exercise year as the date range.
                If chkListarAnalitico.Value = vbChecked Then
                    If optClassificacaoPrograma_1.Value = True Then
                        locRD = fugCreateDevReport(643, "PPARelProgramaMetasAvaliadosAnalitico.mrt", mskcdGrupoUG.Text,
                                                  "01/01/" & glbExercicio, "31/12/" & glbExercicio)
                    Else
                        locRD = fugCreateDevReport(643, "PPARelProgramaMetasAvaliadosAnalitico_2.mrt", mskcdGrupoUG.Text,
                                                   "01/01/" & glbExercicio, "31/12/" & glbExercicio)
                    End If
                Else
                    If optClassificacaoPrograma_1.Value = True Then
                        locRD = fugCreateDevReport(643, "PPARelProgramaMetasAvaliados.mrt", mskcdGrupoUG.Text,
                                                   "01/01/" & glbExercicio, "31/12/" & glbExercicio)
                    Else
                        locRD = fugCreateDevReport(643, "PPARelProgramaMetasAvaliados_2.mrt", mskcdGrupoUG.Text,
                                                   "01/01/" & glbExercicio, "31/12/" & glbExercicio)
                    End If
                End If

                ' Printing stops when the signers cannot be published for the group.
                If Not FugPublicarAssinantesRelatorio(locRD, 643, mskcdGrupoUG) Then
                    Exit Sub

                End If
                locRD.ConfiguraVariavel("nrPaginaInicial", "1")
                locRD.ConfiguraVariavel("dsPPA", locDescricaoPPA)
                locRD.ConfiguraVariavel("dsUnidadeGestora", txtdsGrupoUG.Text)
                locRD.ConfiguraVariavel("dsMunicipio", Trim(glbGenericas.NomeCliente) & "-" & glbUFPrefeitura)
                locRD.ConfiguraVariavel("dsSituacaoDados", locSituacaoDados)
                locRD.ConfiguraVariavel("dsSituacaoPPA", locStatus)
                locRD.ConfiguraVariavel("nrFundamentoLegal", locNumeroFundamentoLegal)
                locRD.ConfiguraVariavel("dtFundamentoLegal", locDataAlteracao)
                locRD.ConfiguraVariavel("dsTipo", locTipoFundamentoLegal)
                locRD.ConfiguraVariavel("dsExercicio", locExercicioTitulo)
                locRD.ConfiguraVariavel("ListaIndicadores", If(chkIndicadoresPrograma.Value = vbChecked, "S", "N"))
                locRD.ConfiguraVariavel("ListaODS", If(chkObjetivoODS.Value = vbChecked, "S", "N"))
                locRD.ConfiguraVariavel("ListaDetalhamentoAcoes", If(chkDetalhamentoAcoes.Value = vbChecked, "S", "N"))
                locRD.ConfiguraVariavel("ListaLocalizadorGasto", If(chkLocalizadorGasto.Value = vbChecked, "S", "N"))
                locRD.ConfiguraVariavel("ListaInformacoesAdicPrograma", If(chkInformacoesAdicPrograma.Value = vbChecked, "S", "N"))
                ' ListaSintetico is set from the analytic checkbox, so "S" here means the analytic
                ' option is checked.
                locRD.ConfiguraVariavel("ListaSintetico", If(chkListarAnalitico.Value = vbChecked, "S", "N"))
                locRD.ConfiguraVariavel("ListaDetalhamentoAvaliacoes", If(chkListarDetalhamentoAvaliacao.Value = vbChecked, "S", "N"))
                locRD.ConfiguraVariavel("dsFonte", ObterInformacoesRodape)

                ' Column headings come from the service's getAnoPPA, not from the form's own
                ' method of the same name.
                locRD.ConfiguraVariavel("dsAno1", locClassPPARelProgramaMetasAvaliados.getAnoPPA(1))
                locRD.ConfiguraVariavel("dsAno2", locClassPPARelProgramaMetasAvaliados.getAnoPPA(2))
                locRD.ConfiguraVariavel("dsAno3", locClassPPARelProgramaMetasAvaliados.getAnoPPA(3))
                locRD.ConfiguraVariavel("dsAno4", locClassPPARelProgramaMetasAvaliados.getAnoPPA(4))


                locRD.AdicionaContainer("Detalhe", locQueryDadosRelatorio)
                locRD.AdicionaContainer("DetalheAno", locQueryDadosRelatorioAno)
                locRD.AdicionaContainer("DetalheAnoMetaFisica", locQueryDadosRelatorioAnoMetaFisica)
                locRD.AdicionaContainer("DetalheAnoMetaFisicaEstagios", locQueryDadosRelatorioAnoMetaFisicaEstagios)
                locRD.AdicionaContainer("DetalheIndicadores", locQueryDadosRelatorioAnoIndicadores)
                locRD.AdicionaContainer("DetalheEvolucaoIndicadores", locQueryDadosRelatorioAnoEvolucaoIndicadores)
                locRD.AdicionaContainer("DetalheLocalizadorGasto", locQueryDadosRelatorioLocalizadorGasto)
                locRD.AdicionaContainer("DetalheValoresAcoesAnoPPA", locQueryDadosRelatorioValoresAcoesAnoPPA)
                locRD.AdicionaContainer("DetalheDetalhamentoAvaliacoes", locquerydadosrelatorioDetalhamentoAvaliacoes)
                locRD.AdicionaContainer("DetalheODS", locQueryDadosRelatorioODS)
                locRD.AdicionaContainer("DetalhamentoDetalhamentoAcoesAnoPPA", locQueryDadosRelatorioDetalhamentoValoresAcoesAnoPPA)

                locRD.MostraRelatorio()
                ' After the report window is shown, the form goes back to its default filters.
                sbbButtonBar_Limpa()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds realized physical-goal quantities into the year columns quantidadeRealizada1 to 4 of
    ''' each report row. It fetches that row's execution records by its full budget key and
    ''' periodicity, and walks both containers from their current positions. Records whose
    ''' evaluation year is outside the plan, or whose periodicity is not 1 or 3, add nothing.
    ''' </summary>
    Private Sub subMetaFisicaValorRealizado(locDadosRelatorioAnoMetaFisica As clsContainer, locPPARelProgramaMetasAvaliadosSRV As clsPPARelProgramaMetasAvaliadosSRV)
        If locDadosRelatorioAnoMetaFisica.Count <= 0 Then
            Exit Sub
        End If

        While Not locDadosRelatorioAnoMetaFisica.EOF
            Dim locDadosExecucaoMetaFisica As clsContainer = locPPARelProgramaMetasAvaliadosSRV.ObterValorRealizadoMetaFisica(locDadosRelatorioAnoMetaFisica.FieldByName("cdprograma").AsInteger, locDadosRelatorioAnoMetaFisica.FieldByName("cddestino").AsInteger, locDadosRelatorioAnoMetaFisica.FieldByName("cdprojetoatividade").AsInteger, locDadosRelatorioAnoMetaFisica.FieldByName("cdSubprojetoSubatividade").AsInteger, locDadosRelatorioAnoMetaFisica.FieldByName("cdorgao").AsInteger, locDadosRelatorioAnoMetaFisica.FieldByName("cdUnidade").AsInteger, locDadosRelatorioAnoMetaFisica.FieldByName("cddepartamento").AsInteger, locDadosRelatorioAnoMetaFisica.FieldByName("cdfuncao").AsInteger, locDadosRelatorioAnoMetaFisica.FieldByName("cdsubfuncao").AsInteger, locDadosRelatorioAnoMetaFisica.FieldByName("cd_tipo_periodicidade").AsInteger, glbDataBasePAODBC)

            While Not locDadosExecucaoMetaFisica.EOF

                ' Periodicity 1 is yearly: the whole quantity goes to the column whose plan year
                ' matches the evaluation date's year.
                If locDadosExecucaoMetaFisica.FieldByName("CD_TIPO_PERIODICIDADE").Value = 1 Then
                    Dim locAnoAvaliacao As Integer
                    locAnoAvaliacao = Year(locDadosExecucaoMetaFisica.FieldByName("DATA_AVALIACAO").AsDate)

                    If locAnoAvaliacao = getAnoPPA(1) Then
                        locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada1").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                    ElseIf locAnoAvaliacao = getAnoPPA(2) Then
                        locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada2").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                    ElseIf locAnoAvaliacao = getAnoPPA(3) Then
                        locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada3").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                    ElseIf locAnoAvaliacao = getAnoPPA(4) Then
                        locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada4").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                    End If
                ElseIf locDadosExecucaoMetaFisica.FieldByName("CD_TIPO_PERIODICIDADE").Value = 3 Then
                    Dim locMesAvaliacao As Integer
                    locMesAvaliacao = Month(locDadosExecucaoMetaFisica.FieldByName("DATA_AVALIACAO").AsDate)
                    Select Case locMesAvaliacao
                        Case 1, 2, 3
                            Dim locAnoAvaliacao As Integer
                            locAnoAvaliacao = Year(locDadosExecucaoMetaFisica.FieldByName("DATA_AVALIACAO").AsDate)
                            If locAnoAvaliacao = getAnoPPA(1) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 1 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada1").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            ElseIf locAnoAvaliacao = getAnoPPA(2) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 1 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada2").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            ElseIf locAnoAvaliacao = getAnoPPA(3) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 1 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada3").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            ElseIf locAnoAvaliacao = getAnoPPA(4) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 1 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada4").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            End If


                        Case 4, 5, 6
                            Dim locAnoAvaliacao As Integer


                            locAnoAvaliacao = Year(locDadosExecucaoMetaFisica.FieldByName("DATA_AVALIACAO").AsDate)
                            If locAnoAvaliacao = getAnoPPA(1) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 2 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada1").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            ElseIf locAnoAvaliacao = getAnoPPA(2) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 2 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada2").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            ElseIf locAnoAvaliacao = getAnoPPA(3) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 2 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada3").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            ElseIf locAnoAvaliacao = getAnoPPA(4) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 2 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada4").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            End If

                        Case 7, 8, 9
                            Dim locAnoAvaliacao As Integer


                            locAnoAvaliacao = Year(locDadosExecucaoMetaFisica.FieldByName("DATA_AVALIACAO").AsDate)
                            If locAnoAvaliacao = getAnoPPA(1) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 3 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada1").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            ElseIf locAnoAvaliacao = getAnoPPA(2) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 3 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada2").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            ElseIf locAnoAvaliacao = getAnoPPA(3) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 3 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada3").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            ElseIf locAnoAvaliacao = getAnoPPA(4) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 3 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada4").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            End If

                        Case 10, 11, 12
                            Dim locAnoAvaliacao As Integer


                            locAnoAvaliacao = Year(locDadosExecucaoMetaFisica.FieldByName("DATA_AVALIACAO").AsDate)
                            If locAnoAvaliacao = getAnoPPA(1) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 4 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada1").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If

                            ElseIf locAnoAvaliacao = getAnoPPA(2) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 4 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada2").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If

                            ElseIf locAnoAvaliacao = getAnoPPA(3) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 4 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada3").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If

                            ElseIf locAnoAvaliacao = getAnoPPA(4) Then
                                Dim locMesMetaFisica As Integer
                                locMesMetaFisica = locDadosRelatorioAnoMetaFisica.FieldByName("MES_META_FISICA").AsInteger
                                If locMesMetaFisica = 4 Then
                                    locDadosRelatorioAnoMetaFisica.FieldByName("quantidadeRealizada4").AsDouble += locDadosExecucaoMetaFisica.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                                End If
                            End If

                    End Select
                End If
                locDadosExecucaoMetaFisica.MoveNext()
            End While

            locDadosRelatorioAnoMetaFisica.MoveNext()
        End While

    End Sub
    ''' <summary>
    ''' Writes into a new quantidadeRealizada column the first positive realized quantity of each
    ''' milestone/stage row, fetched for that row's exercise and budget key.
    ''' </summary>
    Private Sub subMarcoEstagioValorRealizado(parDadosRelatorioAnoMarcoEstagio As clsContainer, parPPARelProgramaMetasAvaliadosSRV As clsPPARelProgramaMetasAvaliadosSRV)
        If parDadosRelatorioAnoMarcoEstagio.Count <= 0 Then
            Exit Sub
        End If
        parDadosRelatorioAnoMarcoEstagio.AddField("quantidadeRealizada")

        While Not parDadosRelatorioAnoMarcoEstagio.EOF
            Dim locDadosExecucaoMarcoEstagio As clsContainer = parPPARelProgramaMetasAvaliadosSRV.ObterValorRealizadoMarcoEstagio(parDadosRelatorioAnoMarcoEstagio.FieldByName("dtExercicio").AsInteger, parDadosRelatorioAnoMarcoEstagio.FieldByName("cdprograma").AsInteger, parDadosRelatorioAnoMarcoEstagio.FieldByName("cddestino").AsInteger, parDadosRelatorioAnoMarcoEstagio.FieldByName("cdprojetoatividade").AsInteger, parDadosRelatorioAnoMarcoEstagio.FieldByName("cdSubprojetoSubatividade").AsInteger, parDadosRelatorioAnoMarcoEstagio.FieldByName("cdorgao").AsInteger, parDadosRelatorioAnoMarcoEstagio.FieldByName("cdUnidade").AsInteger, parDadosRelatorioAnoMarcoEstagio.FieldByName("cddepartamento").AsInteger, parDadosRelatorioAnoMarcoEstagio.FieldByName("cdfuncao").AsInteger, parDadosRelatorioAnoMarcoEstagio.FieldByName("cdsubfuncao").AsInteger, glbDataBasePAODBC)
            ' These locals are declared without initializers inside the loop, so in VB.NET they
            ' keep their values from one outer row to the next. After a row receives a value, a
            ' later row with the same program, destination, project, subproject and organ receives
            ' none.
            Dim locProgramaTMP As Integer
            Dim locDestinoTMP As Integer
            Dim locProjetoAtividadeTMP As Integer
            Dim locSubProjetoSubAtividadeTMP As Integer
            Dim locOrgaoTMP As Integer
            While Not locDadosExecucaoMarcoEstagio.EOF
                ' Once a positive value is stored, the keys match the current row, so later
                ' execution records for the same row are skipped.
                If parDadosRelatorioAnoMarcoEstagio.FieldByName("cdprograma").AsInteger <> locProgramaTMP OrElse
                    parDadosRelatorioAnoMarcoEstagio.FieldByName("cddestino").AsInteger <> locDestinoTMP OrElse
                    parDadosRelatorioAnoMarcoEstagio.FieldByName("cdprojetoatividade").AsInteger <> locProjetoAtividadeTMP OrElse
                    parDadosRelatorioAnoMarcoEstagio.FieldByName("cdSubprojetoSubatividade").AsInteger <> locSubProjetoSubAtividadeTMP OrElse
                    parDadosRelatorioAnoMarcoEstagio.FieldByName("cdorgao").AsInteger <> locOrgaoTMP Then

                    If locDadosExecucaoMarcoEstagio.FieldByName("QUANTIDADE_REALIZADA").AsDouble > 0 Then
                        parDadosRelatorioAnoMarcoEstagio.FieldByName("quantidadeRealizada").AsDouble = locDadosExecucaoMarcoEstagio.FieldByName("QUANTIDADE_REALIZADA").AsDouble
                        locProgramaTMP = parDadosRelatorioAnoMarcoEstagio.FieldByName("cdprograma").AsInteger
                        locDestinoTMP = parDadosRelatorioAnoMarcoEstagio.FieldByName("cddestino").AsInteger
                        locProjetoAtividadeTMP = parDadosRelatorioAnoMarcoEstagio.FieldByName("cdprojetoatividade").AsInteger
                        locSubProjetoSubAtividadeTMP = parDadosRelatorioAnoMarcoEstagio.FieldByName("cdSubprojetoSubatividade").AsInteger
                        locOrgaoTMP = parDadosRelatorioAnoMarcoEstagio.FieldByName("cdorgao").AsInteger
                    End If
                End If

                locDadosExecucaoMarcoEstagio.MoveNext()
            End While
            parDadosRelatorioAnoMarcoEstagio.MoveNext()
        End While

    End Sub
    ''' <summary>
    ''' Resets the form: clears the years, version, group and program, re-enables and refills the
    ''' PPA key with the default plan, and selects program-then-classification order. It then
    ''' reloads the default filters, unchecks every list option and re-enables printing.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Screen6.MousePointer = vbDefault
        glfdtAno1 = 0
        glfdtAno2 = 0
        glfdtAno3 = 0
        glfdtAno4 = 0
        glfDtFinal = 0
        ocxcdChavePrimaria.Enabled = True
        lblPPA.Caption = ""
        mskcdGrupoUG.Text = ""
        txtdsGrupoUG.Caption = ""
        mskcdPrograma.Clear()
        mskcdPrograma.Description = ""
        glfVersao = 0
        locdtReferencia = ""
        ' The key is set before CarregaInformacaoPadrao, because that method reads the PPA's years
        ' through getAnoPPA.
        ocxcdChavePrimaria.Text = glbDadosPPA.cdPPA
        optClassificacaoPrograma_1.Value = False
        optProgramaClassificacao.Value = True
        CarregaInformacaoPadrao()
        supVoltaCampo(ocxcdChavePrimaria)
        subTrataOpcoesListar()
        sbbButtonBar.ButtonEnabled("Imprime") = True
    End Sub

    ''' <summary>
    ''' Routes the "Configura" toolbar event to the configuration window and shows any error in
    ''' translated form.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Sub

    Public Function funConsultaClassificacaoInstitucional(parAbreJanelaConsulta As Boolean,
                                                          parCdClassificacaoInstitucional As SUControls.SUMask,
                                                          parcdChavePrimaria As Short,
                                                          parnrVersao As Integer,
                                                          parExercicio As Short,
                                                          parClickButton As Boolean,
                                                          Optional parLabelClassificacaoInstitucional As VB6Label = Nothing) As Boolean
        Dim locSQL As String = ""
        Dim locDsClassificacaoInstitucional As String = ""
        Dim locCdClassificacaoInstitucional As String = ""
        Dim locCdClassificacaoInstitucionalPPA As String = ""
        Dim locSnpClassificacaoInstitucional As DAORecordset

        Try
            ' Reloads the masks, since the query and the all-nines comparison depend on the
            ' current PPA's unit and department lengths.
            Call subTrataTerceiroNivel()

            If parAbreJanelaConsulta Then
                If parCdClassificacaoInstitucional.Text <> "" Then
                    parCdClassificacaoInstitucional.Text = ""
                End If
            Else
                If Not supValidaCampo(parCdClassificacaoInstitucional) Then
                    funConsultaClassificacaoInstitucional = False
                    Exit Function
                End If

                If Not supCampoPreenchido(parCdClassificacaoInstitucional) Then
                    funConsultaClassificacaoInstitucional = False
                    Exit Function
                End If

                ' The all-nines code without dots. A match means "all", and the dotted all-nines
                ' text is put back with a length limit equal to its own length.
                If glfUsaTerceiroNivel Then
                    locCdClassificacaoInstitucionalPPA = "99" & Replace(glfMascaraUnidade, "0", "9") & Replace(glfMascaraTerceiroNivel, "0", "9")
                Else
                    locCdClassificacaoInstitucionalPPA = "99" & Replace(glfMascaraUnidade, "0", "9")
                End If

                parCdClassificacaoInstitucional.Text = Replace(parCdClassificacaoInstitucional.Text, ".", "")

                If parCdClassificacaoInstitucional.Text = locCdClassificacaoInstitucionalPPA Then
                    If parLabelClassificacaoInstitucional Is Nothing Then
                        parCdClassificacaoInstitucional.Description = "Todos"
                    Else
                        parLabelClassificacaoInstitucional.Caption = "Todos"
                    End If
                    If glfUsaTerceiroNivel Then
                        parCdClassificacaoInstitucional.MaxLength = 0
                        parCdClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9") & "." & Replace(glfMascaraTerceiroNivel, "0", "9")
                    Else
                        parCdClassificacaoInstitucional.MaxLength = 0
                        parCdClassificacaoInstitucional.Text = "99." & Replace(glfMascaraUnidade, "0", "9")
                    End If
                    parCdClassificacaoInstitucional.MaxLength = Len6(parCdClassificacaoInstitucional.Text)
                    funConsultaClassificacaoInstitucional = True
                    Exit Function
                End If
            End If
            ' Builds each code as a two-digit organ, a dot plus the unit padded to the mask
            ' length, and a dot plus the department padded the same way, cut to 15 characters. A
            ' unit or department that renders as a dot and all zeros is replaced by spaces.
            ' nrClassificacaoInstitucional is the same code without dots.
            locSQL = "SELECT nrClassificacaoInstitucional , ClassificacaoInstitucional,dsOrgaoUnidade FROM ("
            locSQL = locSQL & " SELECT left(replace(ClassificacaoInstitucional,'.', '') , 30) as nrClassificacaoInstitucional , ClassificacaoInstitucional ,dsOrgaoUnidade "
            locSQL = locSQL & "   FROM ("
            locSQL = locSQL & "     SELECT left("
            locSQL = locSQL & "                      right('000' +cast(cdOrgao   as varchar) ,2)+ "
            locSQL = locSQL & "        replace('.' + right('000' +cast(cdUnidade  as varchar) ," & Len6(glfMascaraUnidade) & " ) ,'." & glfMascaraUnidade & "' " & ", '    ') +"
            locSQL = locSQL & "        replace('.' + right('000' +cast(cdDepartamento   as varchar) ," & Len6(glfMascaraTerceiroNivel) & " ) ,'." & glfMascaraTerceiroNivel & "'" & ", '   ') "
            locSQL = locSQL & "        ,15) as ClassificacaoInstitucional"
            locSQL = locSQL & "        ,dsOrgaoUnidade "
            locSQL = locSQL & "       FROM PPAORGAOUNIDADE A"
            ' Plans before 2010 read their own key, version and exercise. Later plans read the
            ' key-0, version-0 rows, keeping for each organ, unit and department the latest change
            ' dated before 31 December of the plan's final year.
            If glfDtInicio < 2010 Then
                locSQL = locSQL & "  WHERE A.cdChavePrimaria = " & parcdChavePrimaria
                locSQL = locSQL & "    AND A.nrVersao = " & parnrVersao
                locSQL = locSQL & "    AND A.dtExercicio = " & parExercicio
            Else
                locSQL = locSQL & "  WHERE A.cdChavePrimaria = 0"
                locSQL = locSQL & "    AND A.nrVersao = 0"
                locSQL = locSQL & "    AND  A.dtAlteracao = (SELECT Max (dtAlteracao)"
                locSQL = locSQL & "                            FROM " & glbPrefixoPPA & "PPA.DBO.PPAOrgaoUnidade"
                locSQL = locSQL & "                           WHERE cdChavePrimaria = 0"
                locSQL = locSQL & "                             AND cdOrgao = A.cdOrgao"
                locSQL = locSQL & "                             AND cdUnidade = A.cdUnidade"
                locSQL = locSQL & "                             AND cdDepartamento = a.cdDepartamento"
                locSQL = locSQL & "                             AND dtAlteracao < " & supRetornaDataSQL(DateSerial(glfDtFinal, 12, 31)) & ")"
            End If
            locSQL = locSQL & " )preInstitucional"
            locSQL = locSQL & " )Institucional"
            ' Prefix filter: dots removed, trailing zeros dropped, inner zeros kept and quotes
            ' doubled. "020100" becomes LIKE '0201%', and a blank field matches every row.
            locSQL = locSQL & " WHERE nrClassificacaoInstitucional LIKE '" & Replace(Replace(RTrim(Replace(Replace(parCdClassificacaoInstitucional.Text, ".", ""), "0", " ")), " ", "0"), "'", "''") & "%'"

            If parAbreJanelaConsulta Then
                ' The view name ends in the user code padded to three digits, so each user has
                ' their own view. An old one is dropped first, and it is dropped again after the
                ' lookup.
                Call supExecutaSQL("DROP VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000"), 128, glbDataBasePAODBC)

                If Not supExecutaSQL("CREATE VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000") & " AS " & locSQL, 00, glbDataBasePAODBC) Then
                    funConsultaClassificacaoInstitucional = False
                    Exit Function
                End If

                If parLabelClassificacaoInstitucional Is Nothing Then
                    parCdClassificacaoInstitucional.Description = ""
                Else
                    parLabelClassificacaoInstitucional.Caption = ""
                End If

                ' Sets up the generic table lookup through shared globals: the connection, title,
                ' columns, headings and returned fields. glbRetorno lists code then description,
                ' which is the order the two supRetiraRetorno calls read them back.
                glbConnect = glbDataBasePAODBC.Connect
                glbTituloConsulta = "Classificação Institucional"
                glbNomeTabela = "Institucional"
                glbNomeTabela = "Agencia"
                glbCampo = "[ClassificacaoInstitucional] [dsOrgaoUnidade]"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = ""
                glbRetorno = "ClassificacaoInstitucional dsOrgaoUnidade"
                glbMensagemConsulta = "Classificação Institucional não cadastrada!"

                Call sugConsultaTabela(
                        "SELECT nrClassificacaoInstitucional, ClassificacaoInstitucional, dsOrgaoUnidade" &
                            " FROM funConsultaClassificacaoInstitucional" &
                             Format6(glbCdUsuario, "000"))

                If glbItemSelect <> vbNullString Then
                    locCdClassificacaoInstitucional = supRetiraRetorno()
                    parCdClassificacaoInstitucional.MaxLength = Len6(locCdClassificacaoInstitucional)
                    parCdClassificacaoInstitucional.Text = locCdClassificacaoInstitucional
                    locDsClassificacaoInstitucional = supRetiraRetorno()

                    If parLabelClassificacaoInstitucional Is Nothing Then
                        parCdClassificacaoInstitucional.Description = locDsClassificacaoInstitucional
                    Else
                        parLabelClassificacaoInstitucional.Caption = locDsClassificacaoInstitucional
                    End If
                End If
                glbItemSelect = VB6VariantMethods.Null6

                Call supExecutaSQL("DROP VIEW funConsultaClassificacaoInstitucional" & Format6(glbCdUsuario, "000"), 128, glbDataBasePAODBC)
                funConsultaClassificacaoInstitucional = True
                Exit Function
            End If
            ' Check mode: the first matching row supplies the formatted code and its description.
            ' No row clears the field, warns and returns focus.
            If Not supConsultaSQL(locSQL, 0, glbDataBasePAODBC, locSnpClassificacaoInstitucional) Then
                funConsultaClassificacaoInstitucional = False
                Exit Function
            End If

            If Not locSnpClassificacaoInstitucional.EOF Then
                parCdClassificacaoInstitucional.MaxLength = Len6(Trim(locSnpClassificacaoInstitucional("ClassificacaoInstitucional").Value))
                parCdClassificacaoInstitucional.Text = Trim(locSnpClassificacaoInstitucional("ClassificacaoInstitucional").Value)
                parCdClassificacaoInstitucional.Text = Trim(locSnpClassificacaoInstitucional("ClassificacaoInstitucional").Value)

                If parLabelClassificacaoInstitucional Is Nothing Then
                    parCdClassificacaoInstitucional.Description = locSnpClassificacaoInstitucional("dsOrgaoUnidade").Value
                Else
                    parLabelClassificacaoInstitucional.Caption = locSnpClassificacaoInstitucional("dsOrgaoUnidade").Value
                End If
                locSnpClassificacaoInstitucional.Close()
                funConsultaClassificacaoInstitucional = True
                Exit Function
            Else
                locSnpClassificacaoInstitucional.Close()
                parCdClassificacaoInstitucional.Clear()

                If parLabelClassificacaoInstitucional Is Nothing Then
                    parCdClassificacaoInstitucional.Description = ""
                Else
                    parLabelClassificacaoInstitucional.Caption = ""
                End If

                supSMsgBox("Classificação Institucional não cadastrada!", MsgBoxStyle.Exclamation)
                supVoltaCampo(parCdClassificacaoInstitucional)

                funConsultaClassificacaoInstitucional = False
                Exit Function
            End If
        Catch ex As System.Exception
            ' Errors are shown in translated form, and the function then returns its default
            ' False.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Reads the typed group for the current PPA, with an empty code treated as 0. On a hit it
    ''' shows the description and the code padded to four digits and returns True. A failed read or
    ''' a missing record returns False with focus back on the field, and a missing record also
    ''' clears the field and warns.
    ''' </summary>
    Public Function funProcuraGrupoUG() As Boolean

        loccdPPA = ocxcdChavePrimaria.Text
        clsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(loccdPPA, If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text))
        clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(mskcdGrupoUG.Text = "", 0, mskcdGrupoUG.Text)

        If Not clsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora() Then
            supVoltaCampo(mskcdGrupoUG)
            funProcuraGrupoUG = False
        Else
            If clsPPAGrupoUnidadeGestora.ExisteRegistro Then
                txtdsGrupoUG.Caption = clsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                mskcdGrupoUG.Text = clsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora
            Else
                mskcdGrupoUG.Clear()
                txtdsGrupoUG.Caption = ""
                supSMsgBox("Unidade Gestora não cadastrada!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdGrupoUG)
                funProcuraGrupoUG = False
                Exit Function
            End If
            mskcdGrupoUG.Text = Format6(Val(mskcdGrupoUG.Text), "0000")
            funProcuraGrupoUG = True
        End If

    End Function


    ''' <summary>
    ''' Clears every control and turns on KeyPreview so the form sees keystrokes before its
    ''' controls.
    ''' </summary>
    Private Sub frmPPARelPropostaProgramaSetAcoes_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        Call supLimpaForm(Me)
        KeyPreview = True
    End Sub

    ''' <summary>
    ''' parcdChavePrimaria is the PPA key for types 1, 4, 5, 8 and 9, and a year for types 2, 3, 6,
    ''' 7 and 10, compared against the plan's range or the reference year. Type 7 returns the top
    ''' key and version of the plan covering that year, highest version first. Type 8 returns the
    ''' description and years, and types 9 and 10 return a version's legal-basis fields. In type 3 a
    ''' version of -1 drops the version filter, and the default 0 filters on version 0.
    ''' </summary>
    Private Function funRetornaSQLPPAVersao(ByVal parcdChavePrimaria As Short,
                                            ByVal parTipo As Short,
                                            Optional ByVal parVersao As Short = 0) As String

        'Obtém dados da Versão do PPA
        'Tipo 1: Versão Atual
        'Tipo 2: Último ciclo
        'Tipo 3: Existe Versão informada?
        'Tipo 4: Pega data da vigência
        'Tipo 5: Versão PPA por Codigo
        'Tipo 6: Versão PPA por Ano de referencia

        Dim locSQL As AutoStringBuilder

        If parTipo = 1 Then
            locSQL = " SELECT nrVersao, MAX(dtAlteracao) as dtAlteracao"
            locSQL += "  FROM PPAVersao"
            locSQL += " WHERE idStatusPPA = 1"
            locSQL += "   AND cdChaveprimaria = " & parcdChavePrimaria
            locSQL += " GROUP BY nrVersao"
            locSQL += " ORDER BY dtAlteracao DESC"
        ElseIf parTipo = 2 Then
            locSQL = " SELECT PPA.cdChavePrimaria, MAX(PPAVersao.nrVersao) AS Versao"
            locSQL += "  FROM PPA INNER JOIN PPAVersao"
            locSQL += "    ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria"
            locSQL += " WHERE " & parcdChavePrimaria & " BETWEEN PPA.dtInicioPPA AND PPA.dtFinalPPA AND idStatusPPA = 1"
            locSQL += " GROUP BY PPA.cdChavePrimaria"
        ElseIf parTipo = 3 Then
            locSQL = " SELECT PPA.cdChavePrimaria"
            locSQL += "  FROM PPA INNER JOIN PPAVersao"
            locSQL += "    ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria"
            locSQL += " WHERE " & parcdChavePrimaria & " BETWEEN PPA.dtInicioPPA AND PPA.dtFinalPPA"

            If parVersao <> -1 Then
                locSQL += " AND PPAVersao.nrVersao = " & parVersao
            End If
        ElseIf parTipo = 4 Then
            locSQL = " SELECT MAX(dtAlteracao) as DataAlteracao"
            locSQL += "  FROM PPAVersao"
            locSQL += " WHERE idStatusPPA = 1"
            locSQL += "   AND cdChaveprimaria = " & parcdChavePrimaria
        ElseIf parTipo = 5 OrElse parTipo = 6 Then
            locSQL = " SELECT MAX(nrVersao) AS nrVersaoAtualPPA"
            locSQL += "  FROM PPAVersao"

            If parTipo = 5 Then
                locSQL += " WHERE cdChavePrimaria = " & parcdChavePrimaria
            Else
                locSQL += " WHERE dtAnoReferencia = " & parcdChavePrimaria
            End If
        ElseIf parTipo = 7 Then
            locSQL = " SELECT TOP 1 PPAVersao.cdChavePrimaria, nrVersao"
            locSQL += "  FROM PPA INNER JOIN PPAVersao"
            locSQL += "    ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria"
            locSQL += " WHERE " & parcdChavePrimaria & " BETWEEN PPA.dtInicioPPA AND PPA.dtFinalPPA"
            locSQL += " ORDER BY PPAVersao.cdChavePrimaria, nrVersao DESC"
        ElseIf parTipo = 8 Then
            locSQL = " SELECT dsPPA, dtInicioPPA, dtFinalPPA"
            locSQL += "  FROM PPA"
            locSQL += " WHERE cdChaveprimaria = " & parcdChavePrimaria
        ElseIf parTipo = 9 OrElse parTipo = 10 Then
            locSQL = "SELECT dtAlteracao, nrFundamentoLegal, nrFundamentoLegalLDO, idFundamentoLegal, idFundamentoLegalLeiPPA"
            locSQL += "    , idFundamentoLegalLeiLDO, idFundamentoLegalLDO, idStatusPPA, nrFundamentoLegalLeiPPA, nrFundamentoLegalLeiLDO"
            locSQL += " FROM PPAVERSAO"

            If parTipo = 10 Then
                locSQL += " WHERE dtAnoReferencia = " & parcdChavePrimaria
            Else
                locSQL += " WHERE cdChaveprimaria = " & parcdChavePrimaria
            End If

            locSQL += "   AND NRVERSAO = " & parVersao

        End If

        Return locSQL
    End Function

    ''' <summary>
    ''' The argument is compared with the LDO reference year.
    ''' </summary>
    Private Function funRetornaSQLLDO(ByVal parcdChavePrimaria As Short) As String
        Return "SELECT dsLDO FROM LDO WHERE dtAnoReferencia = " & parcdChavePrimaria
    End Function

    ''' <summary>
    ''' Unchecks every list option and disables evaluation detailing, which only
    ''' chkListarAnalitico_Click enables.
    ''' </summary>
    Private Sub subTrataOpcoesListar()
        chkIndicadoresPrograma.Value = vbUnchecked
        chkDetalhamentoAcoes.Value = vbUnchecked
        chkLocalizadorGasto.Value = vbUnchecked
        chkObjetivoODS.Value = vbUnchecked
        chkInformacoesAdicPrograma.Value = vbUnchecked
        chkListarAnalitico.Value = vbUnchecked
        chkListarDetalhamentoAvaliacao.Value = vbUnchecked
        chkListarDetalhamentoAvaliacao.Enabled = False
    End Sub
    ''' <summary>
    ''' Opens the calendar for the initial period; if it returns False, focus goes back to the
    ''' field.
    ''' </summary>
    Private Sub mskdtPeriodoInicial_ButtonClick() Handles mskdtPeriodoInicial.ButtonClick

        If Not fugMostraTelaCalendario(Me, mskdtPeriodoInicial) Then
            supVoltaCampo(mskdtPeriodoInicial)
        End If
    End Sub
    Private Sub mskdtPeriodoFinal_ButtonClick() Handles mskdtPeriodoFinal.ButtonClick

        If Not fugMostraTelaCalendario(Me, mskdtPeriodoFinal) Then
            supVoltaCampo(mskdtPeriodoFinal)
        End If
    End Sub

    ''' <summary>
    ''' The enabled state of evaluation detailing marks analytic mode, so each click switches modes.
    ''' Leaving analytic mode locks the period to the whole plan and unchecks detailing. Entering it
    ''' opens an editable January to December period of the current exercise.
    ''' </summary>
    Private Sub chkListarAnalitico_Click() Handles chkListarAnalitico.Click

        If chkListarDetalhamentoAvaliacao.Enabled Then
            chkListarDetalhamentoAvaliacao.Enabled = False
            mskdtPeriodoInicial.Text = "01/" & getAnoPPA(1).ToString
            mskdtPeriodoFinal.Text = "12/" & getAnoPPA(4).ToString
            mskdtPeriodoInicial.Enabled = False
            mskdtPeriodoFinal.Enabled = False
            chkListarDetalhamentoAvaliacao.Value = vbUnchecked
        Else
            chkListarDetalhamentoAvaliacao.Enabled = True
            mskdtPeriodoInicial.Text = "01/" & glbExercicio
            mskdtPeriodoFinal.Text = "12/" & glbExercicio
            mskdtPeriodoInicial.Enabled = True
            mskdtPeriodoFinal.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Both ends must be in the same year, and that year must lie within the plan. Years are
    ''' compared as four-digit strings, which orders them as numbers, so in a 2022 to 2025 plan
    ''' "01/2026" is rejected.
    ''' </summary>
    Private Sub mskdtPeriodoFinal_Leave() Handles mskdtPeriodoFinal.Leave
        If supValidaCampo(mskdtPeriodoFinal) Then
            If Mid(Format6(mskdtPeriodoInicial.Text, "000000"), 3, 6) <> Mid(Format6(mskdtPeriodoFinal.Text, "000000"), 3, 6) Then
                supSMsgBox("Os Anos não podem ser Diferentes !", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskdtPeriodoFinal)
            Else
                If Mid(Format6(mskdtPeriodoInicial.Text, "000000"), 3, 6) < getAnoPPA(1) Then
                    supSMsgBox("O Ano não pode ser inferior ao primeiro ano do PPA !", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskdtPeriodoFinal)
                ElseIf Mid(Format6(mskdtPeriodoInicial.Text, "000000"), 3, 6) > getAnoPPA(4) Then
                    supSMsgBox("O Ano não pode ser superior ao último ano do PPA !", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskdtPeriodoFinal)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the initial period's year against the plan's first and fourth years; its match with
    ''' the final period's year is checked when that field is left.
    ''' </summary>
    Private Sub mskdtPeriodoInicial_Leave() Handles mskdtPeriodoInicial.Leave
        If supValidaCampo(mskdtPeriodoInicial) Then
            If Mid(Format6(mskdtPeriodoInicial.Text, "000000"), 3, 6) < getAnoPPA(1) Then
                supSMsgBox("O Ano não pode ser inferior ao primeiro ano do PPA !", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskdtPeriodoInicial)
            ElseIf Mid(Format6(mskdtPeriodoInicial.Text, "000000"), 3, 6) > getAnoPPA(4) Then
                supSMsgBox("O Ano não pode ser superior ao último ano do PPA !", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskdtPeriodoInicial)
            End If
        End If
    End Sub

End Class
