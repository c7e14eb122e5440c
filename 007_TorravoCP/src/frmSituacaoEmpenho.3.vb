' Filters committed expenses (the Empenho table) by period, management-unit group, organ, unit,
' department, expense account and commitment type, then prints them as a report. Lookup buttons
' fill the code fields through the shared glbItemSelect value, and the department Leave handler
' checks the code typed there. The Imprime handler turns the form's state into an SQL string in
' glbSQL, opens snpRelatorio and hands off to ImprimeRelatorio. Form_Load reads parameters and
' marks the form with Tag, so the first Paint clears it once. Limpa restores defaults and picks
' report 56 or 54 from txtTipoOpcao.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN.CheckBoxConstants
Imports VBLibrary.VBRUN.MousePointerConstants
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmSituacaoEmpenho
    Inherits SUControls.SUForm

    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

        mskcdDepartamento.Text = mskcdDepartamento.Text

        ' Codes of 99, 999 or 9999 mean "all": the mask size picks which one applies, so with
        ' glbTamMascaraDepartamento = 3 the "all departments" code is 999.
        If supValidaCampo(mskcdDepartamento) Then
            If supCampoPreenchido(Me.mskcdOrgao) AndAlso supCampoPreenchido(Me.mskcdDepartamento) Then
                ' When the organ is 99 (all organs), only the "all" department code is accepted.
                ' For example, with a 3-digit mask and organ 99, department 5 is rejected and 999
                ' passes.
                If Val(Me.mskcdOrgao.Text) = 99 And Not (Val(Me.mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) Then
                    ' The message uses the label caption minus its last character, so it follows
                    ' whatever heading Form_Load put on the label.
                    supSMsgBox("M1213 - " & Strings.Left(Me.lblmskDepartamento.Caption, VB6Methods.Len6(Me.lblmskDepartamento.Caption) - 1) & " deve ser " & CStr(If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) & "!", vbExclamation)
                    supVoltaCampo(Me.mskcdDepartamento)
                ElseIf Val(Me.mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    Me.lbldsDepartamento.Caption = "Todas"
                Else
                    ' An empty description from funBuscaDepartamento means no match for this
                    ' organ, unit, department and UG, and the user is sent back to the field.
                    Me.lbldsDepartamento.Caption = funBuscaDepartamento(Val(Me.mskcdOrgao.Text), Val(Me.mskcdUnidade.Text), Val(Me.mskcdDepartamento.Text), Val(Me.mskcdUG.Text), False)
                    If Me.lbldsDepartamento.Caption = "" Then
                        supSMsgBox("M1302 - " & Strings.Left(Me.lblmskDepartamento.Caption, VB6Methods.Len6(Me.lblmskDepartamento.Caption) - 1) & " não cadastrada!", vbExclamation)
                        supVoltaCampo(Me.mskcdDepartamento)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
        ' funConsultaTabela leaves the chosen code in glbItemSelect; an empty value means nothing
        ' was picked.
        Call funConsultaTabela("Orgao", True)
        If glbItemSelect <> "" Then
            Me.mskcdOrgao.Text = glbItemSelect
            ' The shared selection is reset so a later lookup does not pick up this value.
            glbItemSelect = VB6VariantMethods.Null6
            ' Moves focus past the field, as a Tab key press would.
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' The group class fills mskcdUG itself, with every group type allowed.
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(Me.mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")

    End Sub

    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick
        ' Units are looked up only after an organ is filled, and the organ code is passed through
        ' the global glbWhere.
        If supCampoPreenchido(Me.mskcdOrgao) Then
            glbWhere = Me.mskcdOrgao.Text
            Call funConsultaTabela("Unidade", True)
            If glbItemSelect <> "" Then
                Me.mskcdUnidade.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If
            ' glbNomeDatabase is set to an MDB file chosen by SISTEMA_ENTRADA; any other value
            ' leaves it unchanged.
            If SISTEMA_ENTRADA = "CPcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
            ElseIf SISTEMA_ENTRADA = "STcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
            ElseIf SISTEMA_ENTRADA = "ORcetil" Then
                glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
            End If
        End If
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' supValidaData stores the parsed dates in locdtInicial and locdtFinal, which the query
        ' below uses.
        If Not supValidaData(Me.mskdtInicial, locdtInicial) Then
            Call supVoltaCampo(Me.mskdtInicial)
            Exit Sub
        End If

        If Not supValidaData(Me.mskdtFinal, locdtFinal) Then
            Call supVoltaCampo(Me.mskdtFinal)
            Exit Sub
        End If

        ' Organ and unit are required; department is required only when glbUsaDepartamento is on.
        If supCampoPreenchido(Me.mskcdOrgao) AndAlso supCampoPreenchido(Me.mskcdUnidade) Then
            If Not (glbUsaDepartamento) OrElse supCampoPreenchido(Me.mskcdDepartamento) Then

                glbFuncao = Caption
                glbServico = "Relatório: data " & VB6Methods.Format6(locdtInicial, "dd/mm/yyyy", 0, 0) & "-" & VB6Methods.Format6(locdtFinal, "dd/mm/yyyy", 0, 0)

                ' The report runs only if the query log entry is written.
                If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

                    ' loccdRelatorio, set to 56 or 54 in Limpa, selects the report settings to
                    ' load.
                    Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

                    ' Printing stays disabled until Limpa turns the button back on.
                    sbbButtonBar.ButtonEnabled("Imprime") = False

                    VisualBasic6_Support.Screen6.MousePointer = vbHourglass

                    glbSQL = "SELECT " & "Empenho.dtAnoEmissao AS AnoEmissao, " & "Empenho.nrEmpenho AS Empenho, " & "Empenho.dtEmissaoEmpenho AS dtEmissao, " & "Empenho.dtVencimento AS dtVencimento, " & "Empenho.cdTipoEmpenho AS TipoEmpenho, " & "Empenho.cdFornecedor AS cdCredor, " & "Empenho.cdFonteRecurso, " & "Empenho.cdDespesa AS Despesa, " & "QueryFornecedor.nmFornecedor AS nmCredor, " & "nrProcessoCompra, " & "Empenho.cdUnidadeGestora, " & "Empenho.cdDespesaSecundaria as cdSecundaria"
                    ' Organ, unit and department columns are selected only when one organ is
                    ' chosen, and those columns require the Despesa join added below.
                    If Me.mskcdOrgao.Text <> "99" Then glbSQL = glbSQL & ", cdOrgao, cdUnidade, cdDepartamento"
                    If Me.chkCategoriaEconomica.Value = 1 Then
                        ' The PPA database functions are named by glbPrefixoPPA, and the nature
                        ' description is read as of 31 December of glbExercicio.
                        glbSQL = glbSQL & ", " & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa"
                        glbSQL = glbSQL & ", " & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa"
                    End If
                    glbSQL = glbSQL & " FROM Empenho, QueryFornecedor"

                    ' Despesa joins the FROM list under the same three cases that add the
                    ' Empenho.cdDespesa = Despesa.cdDespesa condition below. Both places must
                    ' change together, or Despesa ends up in the query without a join condition.
                    If (Me.mskcdOrgao.Text <> "99") Or (Me.chkCategoriaEconomica.Value = 1) Or (Me.optTotal.Item(1).Value = True) Then
                        glbSQL = glbSQL & ", Despesa"
                    End If
                    ' UG codes of 9000 or more add UnidadeGestora here, and the matching join is
                    ' added further down.
                    If Val(Me.mskcdUG.Text) >= 9000 Then
                        glbSQL = glbSQL & ", UnidadeGestora"
                    End If
                    ' Rows are limited to the movement year and to the chosen period.
                    glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao = " & Year(glbDtMovimento)
                    ' Dates are written as #mm/dd/yyyy# literals, whatever format is used on
                    ' screen.
                    glbSQL = glbSQL & " AND Empenho.dtEmissaoEmpenho Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"

                    ' A consolidated group skips the UG filter; otherwise inGrupoUnidadeGestora
                    ' supplies the IN list.
                    If Not clsGrupoUnidadeGestora.Consolidado Then
                        glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                    End If

                    If Val(Me.mskcdUG.Text) >= 9000 Then
                        glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                        glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
                        ' For each commitment, the supplier is matched by that commitment's own UG
                        ' when idFormaContabilizacao is 2, and by locCdUG otherwise.
                        glbSQL = glbSQL & " IIF(UnidadeGestora.idFormaContabilizacao = 2, Empenho.cdUnidadeGestora, " & locCdUG & ")"
                    Else
                        glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
                    End If

                    If Not (Val(Me.mskcdOrgao.Text) = 99) Or Me.chkCategoriaEconomica.Value = 1 Or Me.optTotal.Item(1).Value = True Then
                        glbSQL = glbSQL & " AND Empenho.cdDespesa = Despesa.cdDespesa"
                    End If

                    If Val(Me.mskcdOrgao.Text) <> 99 Then
                        glbSQL = glbSQL & " AND cdOrgao = " & Val(Me.mskcdOrgao.Text)
                    End If

                    ' The "all units" code is 99 or 999, depending on the unit mask size.
                    If Val(Me.mskcdUnidade.Text) <> If(glbTamMascaraUnidade = 2, 99, 999) Then
                        glbSQL = glbSQL & " AND cdUnidade = " & Val(Me.mskcdUnidade.Text)
                    End If

                    If glbUsaDepartamento Then
                        If Val(Me.mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                            glbSQL = glbSQL & " AND cdDepartamento = " & Val(Me.mskcdDepartamento.Text)
                        End If
                    End If

                    ' Ordinario, Global and Estimativa map to cdTipoEmpenho 1, 2 and 3. For
                    ' example, Global and Estimativa checked gives (3 Or 2). All three unchecked
                    ' adds no filter, so every type is listed.
                    If Me.chkOrdinario.Value = vbChecked And Me.chkGlobal.Value = vbChecked And Me.chkEstimativa.Value = vbChecked Then
                        glbSQL = glbSQL & " AND cdTipoEmpenho < 4"
                    ElseIf Me.chkOrdinario.Value = vbChecked And Me.chkGlobal.Value = vbChecked And Me.chkEstimativa.Value = vbUnchecked Then
                        glbSQL = glbSQL & " AND cdTipoEmpenho < 3"
                    ElseIf Me.chkOrdinario.Value = vbChecked And Me.chkGlobal.Value = vbUnchecked And Me.chkEstimativa.Value = vbUnchecked Then
                        glbSQL = glbSQL & " AND cdTipoEmpenho = 1"
                    ElseIf Me.chkOrdinario.Value = vbUnchecked And Me.chkGlobal.Value = vbUnchecked And Me.chkEstimativa.Value = vbChecked Then
                        glbSQL = glbSQL & " AND cdTipoEmpenho = 3"
                    ElseIf Me.chkOrdinario.Value = vbUnchecked And Me.chkGlobal.Value = vbChecked And Me.chkEstimativa.Value = vbChecked Then
                        glbSQL = glbSQL & " AND (cdTipoEmpenho = 3 Or cdTipoEmpenho = 2)"
                    ElseIf Me.chkOrdinario.Value = vbUnchecked And Me.chkGlobal.Value = vbChecked And Me.chkEstimativa.Value = vbUnchecked Then
                        glbSQL = glbSQL & " AND cdTipoEmpenho = 2"
                    ElseIf Me.chkOrdinario.Value = vbChecked And Me.chkGlobal.Value = vbUnchecked And Me.chkEstimativa.Value = vbChecked Then
                        glbSQL = glbSQL & " AND (cdTipoEmpenho = 1 Or cdTipoEmpenho = 3)"
                    End If

                    ' Code 999999 in mskCdDespesa means all accounts. locTipoDespesa = 1 filters
                    ' on the secondary expense code, and any other value filters on the main one.
                    If txtTipoOpcao.Text = "Situação Empenho" Then
                        ' With optTotal(1) chosen, rows are ordered by expense account first, so
                        ' they group by account.
                        If Me.optTotal.Item(1).Value = True Then
                            If Val(Me.mskCdDespesa.Text) <> 999999 Then
                                If locTipoDespesa = 1 Then
                                    glbSQL = glbSQL & " AND Empenho.cdDespesaSecundaria = " & Val(Me.mskCdDespesa.Text)
                                    glbSQL = glbSQL & " ORDER BY empenho.cddespesasecundaria, dtEmissaoEmpenho, nrEmpenho"
                                Else
                                    glbSQL = glbSQL & " AND Empenho.cdDespesa = " & Val(Me.mskCdDespesa.Text)
                                    glbSQL = glbSQL & " ORDER BY empenho.cddespesa, dtEmissaoEmpenho, nrEmpenho"
                                End If
                            Else
                                glbSQL = glbSQL & " ORDER BY empenho.cddespesa, dtEmissaoEmpenho, nrEmpenho"
                            End If
                        Else
                            ' Without that option, the expense field is not used as a filter in
                            ' this report mode.
                            glbSQL = glbSQL & " ORDER BY dtEmissaoEmpenho, nmFornecedor, nrEmpenho"
                        End If
                    Else
                        If Val(Me.mskCdDespesa.Text) <> 999999 Then
                            If locTipoDespesa = 1 Then
                                glbSQL = glbSQL & " AND Empenho.cdDespesaSecundaria = " & Val(Me.mskCdDespesa.Text)
                            Else
                                glbSQL = glbSQL & " AND Empenho.cdDespesa = " & Val(Me.mskCdDespesa.Text)
                            End If
                        End If
                        glbSQL = glbSQL & " ORDER BY dtEmissaoEmpenho, nrEmpenho"
                    End If

                    ' If the recordset cannot be opened, the cursor is restored and the form is
                    ' left as it is.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenStatic, glbPlataforma, snpRelatorio) Then
                        VisualBasic6_Support.Screen6.MousePointer = vbDefault : Exit Sub
                    End If

                    ' An empty result gives a message instead of a report.
                    If snpRelatorio.EOF Then
                        supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation)
                    Else
                        Call ImprimeRelatorio()
                    End If

                    VisualBasic6_Support.Screen6.MousePointer = vbDefault

                    snpRelatorio.Close()

                    ' The form is cleared after every print attempt that gets past the query.
                    Call supLimpaForm(Me)
                End If
            End If
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        ' Both dates default to the movement date.
        Me.mskdtInicial.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
        Me.mskdtFinal.Text = VB6Methods.Format6(glbDtMovimento, "dd/mm/yyyy", 0, 0)
        Me.mskCdDespesa.Text = "999999"
        Me.mskcdOrgao.Text = "99"
        Me.mskcdUnidade.Text = CStr(If(glbTamMascaraUnidade = 2, 99, 999))
        Me.mskcdDepartamento.Text = CStr(If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)))
        Me.lbldsOrgao.Caption = "99 - Todos"
        Me.lbldsUnidade.Caption = If(glbTamMascaraUnidade = 2, "99 - Todas", "999 - Todas")
        Me.lbldsDepartamento.Caption = If(glbTamMascaraDepartamento = 2, "99 - Todas", If(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))

        ' When glbPermissaoUG is 9999 the creation UG is used, otherwise the permitted UG. Either
        ' one is padded to four digits, so 12 becomes 0012.
        If glbPermissaoUG = 9999 Then
            Me.mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            Me.mskcdUG.Description = glbdsUGCriacao
        Else
            Me.mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            Me.mskcdUG.Description = glbdsPermissaoUG
        End If

        ' The group code is loaded into the class here, so Consolidado and inGrupoUnidadeGestora
        ' match the UG before printing.
        Me.clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = Me.mskcdUG.Text

        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        Me.chkOrdinario.Value = vbChecked
        Me.chkGlobal.Value = vbChecked
        Me.chkEstimativa.Value = vbChecked

        Me.chkCategoriaEconomica.Value = vbUnchecked
        Me.chkItensEmpenho.Value = vbUnchecked
        Me.chkLiquido.Value = vbUnchecked

        ' The "Empenhos Despesa" mode uses report 56 and sets the month and expense fields. Any
        ' other mode uses report 54 and resets the total option.
        If txtTipoOpcao.Text = "Empenhos Despesa" Then
            loccdRelatorio = 56
            Me.mskDtMes.Text = Month(glbDtMovimento)
            Me.lblDsMesExtenso.Caption = funMesExtenso(Val(Me.mskDtMes.Text))
            Me.mskcdOrgao.Enabled = True
            Me.mskcdUnidade.Enabled = True
            Me.mskcdDepartamento.Enabled = True
            locTipoDespesa = 0
            Me.lbldsContaDespesa.Caption = ""
            Me.mskCdDespesa.Text = "999999"
            Me.lblProgramaTrabalho.Caption = "999999 - Todas"
            Me.lbldsContaDespesa.Caption = ""
        Else
            loccdRelatorio = 54
            Me.optTotal.Item(0).Value = True
            subReposicionaCampos()
        End If

        ' The report title comes from the chosen mode.
        locdsTitulo1 = txtTipoOpcao.Text
        locdsTitulo2 = ""

        Me.sbbButtonBar.ButtonEnabled("Imprime") = True

        Call supVoltaCampo(Me.mskcdUG)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)

        supAtribuiPermissaoBotoes((Me))

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        glbSQL = "SELECT NrColunasEspecificEmpenho FROM ParametrosImpressao"
        ' The condition holds only when supCreateRecordset returns True, since Not True is False,
        ' which equals 0. Results arrive in glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenStatic, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ' locnrEspecificacao stays at its prior value if ParametrosImpressao has no rows.
                locnrEspecificacao = glbSnapShot("nrColunasEspecificEmpenho").Value
            End If
            glbSnapShot.Close()
            glbSQL = "SELECT cdFonteRecurso FROM FonteRecurso"
            glbSQL = glbSQL & " WHERE cdFonteRecurso = 0"
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenStatic, glbPlataforma)) = 0 Then
                If Not glbSnapShot.EOF Then
                    ' Records whether a funding source with code 0 exists.
                    locFonteRecursoZero = True
                Else
                    locFonteRecursoZero = False
                End If
                glbSnapShot.Close()

                ' The unit mask gets 2 or 3 digit places, matching the 99 or 999 "all" code.
                Me.mskcdUnidade.Mask = If(glbTamMascaraUnidade = 2, "#0", "##0")

                If glbUsaDepartamento Then
                    Me.mskcdDepartamento.Visible = True
                    Me.lbldsDepartamento.Visible = True
                    Me.lblmskDepartamento.Visible = True
                    Me.mskcdDepartamento.Mask = If(glbTamMascaraDepartamento = 2, "#0", If(glbTamMascaraDepartamento = 3, "##0", "###0"))
                    Dim snpParam As VBLibrary.DAORecordset
                    glbSQL = "SELECT * FROM ParametrosOrcamento"
                    ' If ParametrosOrcamento cannot be read, loading stops before Tag is set, so
                    ' the form is not cleared on first paint.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenStatic, glbPlataforma, snpParam) Then
                        VisualBasic6_Support.Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                    If Not snpParam.EOF Then
                        ' The department label is rebuilt from dsDepartamento to fit the label's
                        ' width.
                        Me.lblmskDepartamento.Caption = funBuscaCabecalhoDepartamento(Me.lblmskDepartamento.Width, snpParam("dsDepartamento").Value, Me)
                    End If
                    snpParam.Close()
                Else
                    Me.mskcdDepartamento.Visible = False
                    Me.lbldsDepartamento.Visible = False
                    Me.lblmskDepartamento.Visible = False
                End If

                ' The Tag marker delays the clearing until the form is first painted.
                Tag = "#LIMPAR#"
            End If
        End If
    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        ' Clearing the Tag makes this run only once.
        If Tag = "#LIMPAR#" Then
            Tag = ""
            supLimpaForm(Me)
            KeyPreview = True
        End If

    End Sub
End Class
