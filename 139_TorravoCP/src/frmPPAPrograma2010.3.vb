' Maintains a government program record: loading the form, validating the organ, unit, department
' and indicator codes the user types, and warning whether the program counts as annual or
' multi-year. Leave handlers build a query in glbSQL and read the shared glbSnapShot. A found row
' fills the field's description; a missing row shows a message and sends focus back with
' supVoltaCampo. Lookup buttons run a search that leaves the chosen code in glbItemSelect; the
' handler copies it, resets glbItemSelect and sends Tab so the Leave validation runs. Codes must
' be filled in order: organ, then unit, then department. The Load, Paint and Activate handlers
' coordinate through locPrimeiraVez and locFechaform.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports CP.modSUCP
Imports SUControls
Imports VBLibrary

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core

Partial Public Class frmPPAPrograma2010
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Classifies the program from its nature option and planned dates and tells the user whether
    ''' it is currently annual or multi-year. Both dates must be filled or both empty before the
    ''' classification runs.
    ''' </summary>
    Private Sub subTipoPrograma()
        Dim typProgramaGov As typProgramaGoverno
        Dim locMsg As String = ""

        'Se os campos de data não estiverem preenchidos não verificar se
        'o tipo programa pode mudar.
        If Not (ActiveControl6 IsNot Nothing AndAlso (ActiveControl6.TabIndex >= 11 And ActiveControl6.TabIndex <= 14)) Then

            If mskdtFinal.Text <> "" And mskdtInicial.Text = "" Then
                Call supSMsgBox("Preencha o campo 'Início Previsto'.", vbExclamation)
                Call supVoltaCampo(mskdtFinal)
                Return
            End If

            If mskdtInicial.Text <> "" And mskdtFinal.Text = "" Then
                Call supSMsgBox("Preencha o campo 'Término Previsto'.", vbExclamation)
                Call supVoltaCampo(mskdtFinal)
                Return
            End If

            If funVerificaNatureza() = True Then
                ' An empty date is passed as 12/30/1899, the zero date of VB dates. The nature
                ' argument is 1 when the first nature option is selected and 0 otherwise; the
                ' first argument is fixed at -1.
                typProgramaGov = fugTipoProgramaGoverno(-1, If(optNatureza(0).Value, 1, 0), If(mskdtInicial.Text <> "", VB6Methods.CDate6(mskdtInicial.Text), #12/30/1899#), If(mskdtFinal.Text <> "", VB6Methods.CDate6(mskdtFinal.Text), #12/30/1899#))
                If typProgramaGov.tpPrograma = enuTipoPrograma.prgAnual Then
                    locMsg = "Atenção, a configuração atual do Programa de Governo o caracteriza como Anual."
                ElseIf typProgramaGov.tpPrograma = enuTipoPrograma.prgPlurianual Then
                    locMsg = "Atenção, a configuração atual do Programa de Governo o caracteriza como Plurianual."
                End If
                Call supSMsgBox(locMsg, vbInformation)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Closes the form right after a warning when locFechaform is True while the first-paint flag
    ''' is still set. Form_Load sets locFechaform to False, so this only happens if it is set to
    ''' True elsewhere.
    ''' </summary>
    Private Sub Form_Activate()
        If locPrimeiraVez <> 0 AndAlso locFechaform = True Then
            Call supSMsgBox("Parametros de PPA não foram informados, não é possível cadastrar programa.", vbExclamation)
            Call supFechaForm(Me)
        End If
    End Sub

    Private Sub Form_Load()
        Call subPoeHelpContexIdObjetos(Me)
        Call supCentralizaForm(Me)
        Call supAtribuiPermissaoBotoes(Me)

        ' Registers the layout of the program listing report for this form; the template strings
        ' are passed through unchanged.
        Call funParametrosRelatorio("ORcetil",
                                    GLB_FORMULARIO_RELPPAPROGRAMA, 80, "I",
                                    "Relação Cad. Programa de Gov.",
                                    "<@                                           @><@                                                         @>            Folha: " & "Ä####" & " ",
                                    "<@                                                   @>",
                                    " ")

        'Colocando o ano na grade de indicador
        Dim AnoBase As Short
        ' Grid headers show four consecutive years from the base year. For example, a base year of
        ' 2014 labels columns 3–6 of trgIndices and 6–9 of trgIndicadores as 2014, 2015, 2016 and
        ' 2017.
        AnoBase = funCalculaAnoBase()
        trgIndices.ColumnName(3) = AnoBase
        trgIndices.ColumnName(4) = AnoBase + 1
        trgIndices.ColumnName(5) = AnoBase + 2
        trgIndices.ColumnName(6) = AnoBase + 3
        trgIndicadores.ColumnName(6) = AnoBase
        trgIndicadores.ColumnName(7) = AnoBase + 1
        trgIndicadores.ColumnName(8) = AnoBase + 2
        trgIndicadores.ColumnName(9) = AnoBase + 3

        locFechaform = False
        ' Stays True until the first Paint, which clears the form once and resets it.
        locPrimeiraVez = True

        tabPrograma.Tab = 0

        mskCdDepartamento.Caption = glbNomeDepartamento

        cboPeriodicidade.Clear()
        cboPeriodicidade.AddItem("Diário")
        cboPeriodicidade.AddItem("Mensal")
        cboPeriodicidade.AddItem("Bimestral")
        cboPeriodicidade.AddItem("Trimestral")
        cboPeriodicidade.AddItem("Quadrimestral")
        cboPeriodicidade.AddItem("Semestral")
        cboPeriodicidade.AddItem("Anual")
        cboPeriodicidade.AddItem("Bienal")
        ' ListIndex -1 leaves both combos with no item selected until a record or indicator fills
        ' them.
        cboPeriodicidade.ListIndex = -1

        cboAbrangencia.Clear()
        cboAbrangencia.AddItem("Municipal")
        cboAbrangencia.AddItem("Estadual")
        cboAbrangencia.AddItem("Regional")
        cboAbrangencia.AddItem("Nacional")
        cboAbrangencia.ListIndex = -1

        Call funAbreBancoDadosSQL_LOA()

        ' The basic indicator type labels appear only when glbUFPrefeitura is "PR".
        lbTipoIndicadorBasico.Visible = glbUFPrefeitura = "PR"
        lbdsTipoIndicadorBasico.Visible = glbUFPrefeitura = "PR"

        ' Moves txtFoco well above the visible area, so it can keep focus without being seen.
        txtFoco.Top = -3000

        Call subAjustaPermissoesBarraBotoesTela(sbbButtonBar)
    End Sub

    Private Sub Form_Paint()
        ' Runs supLimpaForm only on the first Paint after Load, so later repaints don't wipe what
        ' the user typed.
        If locPrimeiraVez Then
            locPrimeiraVez = False
            Call supLimpaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Reads the settings valid on the date in mskdtAlteracao. From them it sets whether
    ''' departments are used, the department label and the code masks for unit and department. If
    ''' the settings lookup fails, nothing changes.
    ''' </summary>
    Public Sub VerificaDepartamento()
        Dim rcSettings As DAORecordset

        If funBuscaParametrosPPAporData(mskdtAlteracao.Text, rcSettings) = True Then

            If rcSettings.EOF = False Then
                ' A value of "S" turns department use on and shows the department field; any other
                ' value hides it.
                glfIdUsaDepartamento = rcSettings("IdUsaDepartamento").Value

                If glfIdUsaDepartamento = "S" Then
                    glfUsaDepartamento = True
                    mskCdDepartamento.Visible = True
                Else
                    glfUsaDepartamento = False
                    mskCdDepartamento.Visible = False
                End If
                ' Null columns fall back to an empty label and mask number 0, so funRetornaMascara
                ' always gets a number.
                glfDsDepartamento = If(IsNull(rcSettings("dsDeptoReduzido").Value) = True, "", rcSettings("dsDeptoReduzido").Value)
                glfnrMascaraUnidade = If(IsNull(rcSettings("nrMascaraUnidade").Value) = True, 0, rcSettings("nrMascaraUnidade").Value)
                glfnrMascaraDepartamento = If(IsNull(rcSettings("nrMascaraDepartamento").Value) = True, 0, rcSettings("nrMascaraDepartamento").Value)
                mskCdDepartamento.Caption = glfDsDepartamento

            Else
                mskCdDepartamento.Visible = False
                glfUsaDepartamento = False
                mskCdDepartamento.Caption = ""
            End If

            rcSettings.Close()

            mskCdDepartamento.Caption = If(glbNomeDepartamento = "", "Departamento", glbNomeDepartamento)
            mskCdUnidade.Mask = funRetornaMascara(glfnrMascaraUnidade, False)
            mskCdDepartamento.Mask = funRetornaMascara(glfnrMascaraDepartamento, False)
            ' This assignment runs last, so the caption shown is the trimmed department label, not
            ' glbNomeDepartamento.
            mskCdDepartamento.Caption = Trim(glfDsDepartamento)
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored so that closing the database and dropping the views still happen even
        ' if one step fails.
        On Error Resume Next

        Call funFechaBancoDadosSQL_LOA()

        ' Views carry the session suffix glfSufixoView. The LDO set is dropped when the LDO or LOA
        ' module is active, and the PPA set otherwise.
        If glbModuloLDO = True Or glbModuloLOA Then
            Call subExcluiViewsLDO(glfSufixoView)
        Else
            Call subExcluiViewsPPA(glfSufixoView)
        End If

    End Sub

    Private Sub mskcdIndicador_ButtonClick() Handles mskcdIndicador.ButtonClick
        Call funConsultaTabela("PPAIndicadoresProg", True)
        If glbItemSelect <> "" Then
            ' Val keeps only the numeric value of the selected code before it goes into the field.
            mskcdIndicador.Text = Val(CStr(glbItemSelect))
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdIndicador_Enter() Handles mskcdIndicador.Enter
        ' Switches to the tab that holds the indicator field so the user can see the control being
        ' edited.
        tabPrograma.Tab = 2
    End Sub

    Private Sub mskcdIndicador_Leave() Handles mskcdIndicador.Leave
        If supValidaCampo(mskcdIndicador) = False Then Exit Sub
        If mskcdIndicador.Text = "" Then Exit Sub

        glbSQL = "Select * FROM PPAIndicadoresProg"
        glbSQL = glbSQL & " WHERE cdCodigo = " & Val(mskcdIndicador.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF = False Then
            ' When glbUFPrefeitura is "SP", an indicator with unit code 0 is rejected; for other
            ' states it is accepted.
            If glbSnapShot("cdUnidade").Value = 0 And glbUFPrefeitura = "SP" Then
                supSMsgBox("Indicador não pode ser selecionado pois não possui unidade de medida.", vbInformation)
                supVoltaCampo(mskcdIndicador)
            Else
                mskcdIndicador.Description = glbSnapShot("dsDescricao").Value
                ' A null unit code shows as 0; the unit symbol is looked up only for codes above
                ' 0.
                lbcdUnidadeMedida.Caption = If(IsNull(glbSnapShot("cdUnidade").Value) = True, 0, glbSnapShot("cdUnidade").Value)
                lbdsUnidadeMedida.Caption = If(Val(lbcdUnidadeMedida.Caption) > 0, funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAUnidadesMedida", "cdCodigo", glbSnapShot("cdUnidade").Value, "dsSimbolo"), "")
                mskdsFormula.Text = glbSnapShot("dsFormulaCalculo").Value
                cboAbrangencia.Text = glbSnapShot("dsAbrangencia").Value
                ' Indicator type 500 is looked up as type 12; every other type is passed through
                ' as stored.
                lbdsTipoIndicadorBasico.Caption = funRetornaTpIndicadorBasico(If(glbSnapShot("idTipoIndicador").Value = 500, 12, glbSnapShot("idTipoIndicador").Value))
            End If
        Else
            Call supSMsgBox("Indicador não cadastrado.", vbExclamation)
            Call supVoltaCampo(mskcdIndicador)
        End If

        ' Reached after both the found and the not-found branch; the early exits above return
        ' before any recordset is opened.
        glbSnapShot.Close()
    End Sub

    Private Sub mskcdMacroObjetivo_Enter() Handles mskcdMacroObjetivo.Enter
        tabPrograma.Tab = 0
    End Sub

    Private Sub mskCdOrgao_ButtonClick() Handles mskCdOrgao.ButtonClick
        Call subConsultaCadastro("PPAOrgao", glfSufixoView, 0, False)
        If glbItemSelect <> "" Then
            mskCdOrgao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCdOrgao_Enter() Handles mskCdOrgao.Enter
        tabPrograma.Tab = 0
    End Sub

    ''' <summary>
    ''' In the PPA module the base year comes straight from the PPA data. Otherwise the year is
    ''' rounded down to a four-year cycle counted from 2010. For example, movement year 2023 gives
    ''' Int(13 / 4) = 3, so 2010 + 12 = 2022; LDO reference year 2017 gives 2014.
    ''' </summary>
    Private Function funCalculaAnoBase() As Short
        If glbModuloPPA = True Then
            funCalculaAnoBase = glbDadosPPA.DataInicial
        ElseIf glbModuloLDO = True Then
            funCalculaAnoBase = 2010 + Int((glbDadosLDO.DtAnoReferencia - 2010) / 4) * 4
        Else
            funCalculaAnoBase = 2010 + Int((Year(VariaveisGlobais.glbDtMovimento) - 2010) / 4) * 4
        End If
    End Function

    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave
        If supValidaCampo(mskCdOrgao) = False Then Exit Sub
        If supCampoPreenchido(mskCdOrgao) = False Then Exit Sub

        If mskCdOrgao.Text = "" Then Exit Sub

        locRetorno = ""

        ' In the view, an organ-level row has unit 0 and department 0, so the filter finds only
        ' the organ itself.
        glbSQL = "Select * from QueryPPAOrgaoUnidade" & glfSufixoView
        glbSQL = glbSQL & " Where cdChavePrimaria = 0"
        glbSQL = glbSQL & " And cdOrgao = " & Val(mskCdOrgao.Text)
        glbSQL = glbSQL & " And cdUnidade = 0"
        glbSQL = glbSQL & " And cdDepartamento = 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
            ' Resets the mouse pointer when the query cannot be opened, since validation stops
            ' here.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If glbSnapShot.EOF = False Then
            locRetorno = glbSnapShot("dsOrgaoUnidade").Value
        End If

        ' An empty locRetorno means no row matched, or the matching row has an empty description;
        ' both count as not registered.
        If locRetorno = "" Then
            Call supSMsgBox("Órgão não cadastrado.", vbExclamation)
            Call supVoltaCampo(mskCdOrgao)
        Else
            mskCdOrgao.Description = locRetorno
        End If
    End Sub

    Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick

        If Val(mskCdOrgao.Text) = 0 Then
            Call supSMsgBox("Órgão não informado.", vbExclamation)
            Call supVoltaCampo(mskCdOrgao)
            Exit Sub
        End If

        ' The organ code is passed to the unit search through glbItemSelect, which the search then
        ' replaces with the chosen unit.
        glbItemSelect = mskCdOrgao.Text
        Call subConsultaCadastro("PPAUnidade", glfSufixoView, 0, False)
        If glbItemSelect <> "" Then
            mskCdUnidade.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdUnidade_Enter() Handles mskCdUnidade.Enter
        tabPrograma.Tab = 0
    End Sub

    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave
        If supValidaCampo(mskCdUnidade) = False Then Exit Sub
        If supCampoPreenchido(mskCdUnidade) = False Then Exit Sub
        ' If the organ code was typed but not validated (empty description), the unit is not
        ' checked against an invalid organ.
        If mskCdOrgao.Description = "" And mskCdOrgao.Text <> "" Then Exit Sub

        ' The unit is optional: zero or empty clears its description and skips the lookup.
        If Val(mskCdUnidade.Text) = 0 Then
            mskCdUnidade.Description = ""
            Exit Sub
        End If

        ' A unit without an organ is refused; the unit is cleared and focus returns to the organ.
        If Val(mskCdUnidade.Text) <> 0 And Val(mskCdOrgao.Text) = 0 Then
            Call supSMsgBox("Não é possível informar unidade sem ter informado órgão.", vbExclamation)
            Call supVoltaCampo(mskCdOrgao)
            mskCdUnidade.Text = ""
            mskCdUnidade.Description = ""
            Exit Sub
        End If

        If mskCdUnidade.Text = "" Then Exit Sub

        locRetorno = ""

        glbSQL = "SELECT * FROM QueryPPAOrgaoUnidade" & glfSufixoView
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
        glbSQL = glbSQL & " AND cdOrgao = " & Val(mskCdOrgao.Text)
        glbSQL = glbSQL & " AND cdUnidade = " & Val(mskCdUnidade.Text)
        glbSQL = glbSQL & " AND cdDepartamento = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If glbSnapShot.EOF = False Then
            locRetorno = glbSnapShot("dsOrgaoUnidade").Value
        End If

        If locRetorno = "" Then
            Call supSMsgBox("Unidade não cadastrada", vbExclamation)
            Call supVoltaCampo(mskCdUnidade)
        Else
            mskCdUnidade.Description = locRetorno
        End If

    End Sub

    Private Sub mskcdDepartamento_ButtonClick() Handles mskCdDepartamento.ButtonClick
        If Val(mskCdOrgao.Text) = 0 Then
            Call supSMsgBox("Órgão não informado.", vbExclamation)
            Call supVoltaCampo(mskCdOrgao)
            Exit Sub
        End If

        If Val(mskCdUnidade.Text) = 0 Then
            Call supSMsgBox("Unidade não informada.", vbExclamation)
            Call supVoltaCampo(mskCdUnidade)
            Exit Sub
        End If

        ' The department search receives the department label, organ and unit joined by "@" in
        ' glbItemSelect.
        glbItemSelect = glfDsDepartamento & "@" & mskCdOrgao.Text & "@" & mskCdUnidade.Text
        Call subConsultaCadastro("PPADepartamento", glfSufixoView, 0, False)
        If glbItemSelect <> "" Then
            mskCdDepartamento.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskCdDepartamento_Enter() Handles mskCdDepartamento.Enter
        tabPrograma.Tab = 0
    End Sub

    Private Sub mskcdDepartamento_Leave() Handles mskCdDepartamento.Leave
        ' The department is optional; zero or empty is stored as "0" with no description.
        If Val(mskCdDepartamento.Text) = 0 Then
            mskCdDepartamento.Text = "0"
            mskCdDepartamento.Description = ""
            Exit Sub
        End If

        ' A department without a unit is refused; the department is cleared and focus returns to
        ' the unit.
        If Val(mskCdUnidade.Text) = 0 And Val(mskCdDepartamento.Text) <> 0 Then
            Call supSMsgBox("Não é possível informar " & glfDsDepartamento & " sem ter informado unidade.", vbExclamation)
            Call supVoltaCampo(mskCdUnidade)
            mskCdDepartamento.Text = ""
            mskCdDepartamento.Description = ""
            Exit Sub
        End If

        locRetorno = ""

        glbSQL = "SELECT * FROM QueryPPAOrgaoUnidade" & glfSufixoView
        glbSQL = glbSQL & " Where cdChavePrimaria = 0"
        glbSQL = glbSQL & " And cdOrgao = " & Val(mskCdOrgao.Text)
        glbSQL = glbSQL & " And cdUnidade = " & Val(mskCdUnidade.Text)
        ' The department row is matched on the full organ, unit and department key.
        glbSQL = glbSQL & " And cdDepartamento = " & Val(mskCdDepartamento.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If glbSnapShot.EOF = False Then
            locRetorno = glbSnapShot("dsOrgaoUnidade").Value
        End If

        If locRetorno = "" Then
            Call supSMsgBox("Departamento não cadastrado.", vbExclamation)
            Call supVoltaCampo(mskCdDepartamento)
        Else
            mskCdDepartamento.Description = locRetorno
        End If

    End Sub

    Private Sub mskcdPrograma_ButtonClick() Handles mskcdPrograma.ButtonClick
        Call funConsultaTabela("PPAProgramaCad", True)
        If glbItemSelect <> "" Then
            mskcdPrograma.Text = glbItemSelect
            ' The latest change date is filled in before Tab moves focus on, so the next fields
            ' see the program's most recent version.
            subSugereMaiorData()
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Puts the latest dtAlteracao stored for the current program into mskdtAlteracao. Only rows
    ''' with cdChavePrimaria = 0 are considered. When the program has no such rows, MAX returns null
    ''' and today's date is used.
    ''' </summary>
    Private Sub subSugereMaiorData()
        Dim rcConsulta As DAORecordset

        glbSQL = "Select MAX(dtAlteracao) As UltimaData FROM PPAPrograma "
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0 and cdPrograma = " & Val(mskcdPrograma.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rcConsulta) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If IsNull(rcConsulta("UltimaData").Value) = False Then
            mskdtAlteracao.Text = rcConsulta("UltimaData").Value
        Else
            mskdtAlteracao.Text = Today
        End If

        rcConsulta.Close()

    End Sub

End Class
