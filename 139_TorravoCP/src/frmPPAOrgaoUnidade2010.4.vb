' Form logic for entering a PPA organ or unit record. Each lookup button fills shared globals
' (glbSQL, glbTituloConsulta, glbRetorno, glbCampo and others), opens a shared consultation
' screen, then reads the chosen code back from glbItemSelect and clears it. Leave handlers check
' what was typed and fill in descriptions. The date field comes first: its Leave handler loads the
' parameters for that date, which set the unit mask and department field, then locks the date and
' moves focus to the organ code. The organ and unit lookups filter by that locked date.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports Torravo.CP.modFuncoes
Imports Torravo.CP.modConstantesGerais

Partial Public Class frmPPAOrgaoUnidade2010
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Organ rows are the ones with cdOrgao above zero while cdUnidade and cdDepartamento are zero
    ''' and cdChavePrimaria is zero. The date filter uses &lt;=, so organs dated on or before the
    ''' chosen date are listed.
    ''' </summary>
    Private Overloads Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick

        glbTituloConsulta = "Orgão"
        glbRetorno = "cdOrgao"
        glbCampo = "cdOrgao @dsOrgaoUnidade"
        glbSQL = "SELECT cdOrgao, dsOrgaoUnidade FROM PPAOrgaoUnidade"
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0 and cdOrgao > 0 and cdUnidade = 0 and cdDepartamento = 0 "
        glbSQL = glbSQL & " and dtAlteracao <= " & supRetornaDataSQL(Me.mskdtAlteracao.Text)
        glbSQL = glbSQL & "  Order by cdOrgao "
        funConsultaTabela("PPAClassificacaoInstitucionalCad", True)
        ' An empty glbItemSelect means the consultation closed without a choice, and the field is
        ' left unchanged.
        If glbItemSelect <> "" Then
            Me.mskcdOrgao.Text = glbItemSelect
            Me.mskDsOrgao.Caption = "Descrição do Órgão:"
            ' glbItemSelect is reset so the next lookup on any field does not pick up this value.
            glbItemSelect = VB6VariantMethods.Null6
            ' Sending TAB moves focus to the next control, so the Leave handlers for this field
            ' run.
            SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdTipoUnidadeAdm_ButtonClick() Handles mskcdTipoUnidadeAdm.ButtonClick
        ' When glbPlataforma is not 1, the lookup uses the ODBC connect string and no database
        ' name. On platform 1 it uses the TC database name with no connect string.
        If glbPlataforma <> 1 Then
            glbConnect = glbDataBaseTCODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseTC
        End If

        glbTituloConsulta = "Tipo Unidade Administrativa"
        glbNomeTabela = "CE_TipoUnidadeAdministrativa"
        glbCampo = "@cdTipoUnidadeAdministrativa dsTipoUnidadeAdministrativa"
        ' Column headers and widths are parallel space-separated lists: Código gets width 7 and
        ' Descrição gets 50.
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 50"
        glbRetorno = "cdTipoUnidadeAdministrativa"

        glbSQL = "SELECT cdTipoUnidadeAdministrativa, dsTipoUnidadeAdministrativa "
        glbSQL = glbSQL & "FROM CE_TipoUnidadeAdministrativa "

        sugConsultaTabela(glbSQL)
        If glbItemSelect <> "" Then
            Me.mskcdTipoUnidadeAdm.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Returns the description for the typed type code. It returns "" when the query cannot be
    ''' built or no row matches, and callers treat "" as not registered. Val turns empty or
    ''' non-numeric text into 0.
    ''' </summary>
    Private Function funBuscaCE_TipoUnidadeAdministrativa() As String
        Dim objCE_TipoUnidadeAdministrativa As DAORecordset

        funBuscaCE_TipoUnidadeAdministrativa = ""

        glbSQL = "Select dsTipoUnidadeAdministrativa, cdTipoUnidadeAdministrativa "
        glbSQL = glbSQL & " from CE_TipoUnidadeAdministrativa "
        glbSQL = glbSQL & " where cdTipoUnidadeAdministrativa = " & Val(Me.mskcdTipoUnidadeAdm.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.adOpenDynamic, glbPlataforma, objCE_TipoUnidadeAdministrativa) Then
            ' The jump skips Close because no recordset was opened.
            GoTo SAIDA
        End If
        If objCE_TipoUnidadeAdministrativa.EOF = False Then
            funBuscaCE_TipoUnidadeAdministrativa = objCE_TipoUnidadeAdministrativa("dsTipoUnidadeAdministrativa").Value
        End If
        objCE_TipoUnidadeAdministrativa.Close()
SAIDA:
    End Function

    Private Sub mskcdTipoUnidadeAdm_Leave() Handles mskcdTipoUnidadeAdm.Leave
        ' The description is only looked up when supValidaCampo accepts the field. Otherwise the
        ' handler does nothing.
        If supValidaCampo(Me.mskcdTipoUnidadeAdm) Then
            Me.mskcdTipoUnidadeAdm.Text = Me.mskcdTipoUnidadeAdm.Text
            Me.mskcdTipoUnidadeAdm.Description = funBuscaCE_TipoUnidadeAdministrativa()
            ' A blank description means the code was not found, so the user is sent back to the
            ' field and glfTipoUnidadeAdm keeps its previous value.
            If Trim(Me.mskcdTipoUnidadeAdm.Description) = "" Then
                supSMsgBox("M1303 - Tipo Unidade Administrativa não cadastrada!", 48)
                supVoltaCampo(Me.mskcdTipoUnidadeAdm)
                Exit Sub
            End If
            ' The code is stored as a Short in glfTipoUnidadeAdm only after the lookup succeeds.
            Me.glfTipoUnidadeAdm = CShort(mskcdTipoUnidadeAdm.Text)
        End If
    End Sub

    Private Overloads Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick

        ' A unit can only be listed inside an organ, so an empty organ code or the literal "0"
        ' stops the lookup.
        If (Me.mskcdOrgao.Text = "" Or Me.mskcdOrgao.Text = "0") Then
            supSMsgBox("M1301 - Informe o código do Órgão!", 48)
            supVoltaCampo(Me.mskcdOrgao)
            Exit Sub
        End If

        glbTituloConsulta = "Unidade"
        glbCampo = "cdUnidade @dsOrgaoUnidade"
        glbRetorno = "cdUnidade"
        glbSQL = "SELECT cdUnidade, dsOrgaoUnidade FROM PPAOrgaoUnidade"
        ' Unit rows belong to the typed organ, have cdUnidade above zero and have cdDepartamento
        ' zero.
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0 and cdOrgao = " & Val(Me.mskcdOrgao.Text) & " and cdUnidade > 0 and cdDepartamento = 0 "
        ' Unlike the organ lookup, this filter matches only rows whose dtAlteracao equals the
        ' chosen date.
        glbSQL = glbSQL & " and dtAlteracao = " & supRetornaDataSQL(Me.mskdtAlteracao.Text)
        glbSQL = glbSQL & "  Order by cdUnidade "
        funConsultaTabela("PPAClassificacaoInstitucionalCad", True)
        If glbItemSelect <> "" Then
            Me.mskcdUnidade.Text = glbItemSelect
            Me.mskDsOrgao.Caption = "Descrição da Unidade:"
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
            ' SendKeys with Wait set to False returns before the TAB is processed, so the unit
            ' Leave logic is also called directly here.
            Call mskCdUnidade_Leave()
        End If
    End Sub

    Private Overloads Sub mskcdUnidadeGestora_ButtonClick() Handles mskcdUnidadeGestora.ButtonClick

        ' In the LOA module, permission 9999 lists every code below 9998 except 8888. Any other
        ' permission lists only the user's own code. The table consulted depends on the database
        ' type.
        If glbModuloLOA Then
            If glbPermissaoUG = 9999 Then
                glbWhere = "cdUnidadeGestora < " & 9999 - 1 & " AND cdUnidadeGestora <> 8888"
            Else
                glbWhere = " cdUnidadeGestora = " & glbPermissaoUG
            End If

            If fugRetornaTipoBaseDados() = enuTipoBaseDados.ConjuntoDados Then
                funConsultaTabela("PPAUnidadeGestora", True)
            Else
                funConsultaTabela("UnidadeGestora", True)
            End If

            Me.mskcdUnidadeGestora.Enabled = True
            ' The field is cleared before the selection is read, so a cancelled consultation
            ' leaves it empty.
            Me.mskcdUnidadeGestora.Text = ""
            If glbItemSelect <> "" Then
                Me.mskcdUnidadeGestora.Text = glbItemSelect
                ' Left-pads the chosen code with zeros to four characters, e.g. "12" becomes
                ' "0012".
                Me.mskcdUnidadeGestora.Text = VB6Methods.String6(4 - VB6Methods.Len6(Trim(mskcdUnidadeGestora.Text)), "0") & Trim(Me.mskcdUnidadeGestora.Text)
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Else
            ' Outside LOA, the validity date is looked up from the year of the date field and the
            ' typed code. The group consultation then writes the selection into the field itself.
            glfclsPPAGrupoUnidadeGestora.dtVigencia = funBuscaVigenciaUG(Year(VB6Methods.CDate6(mskdtAlteracao.Text)), Val(mskcdUnidadeGestora.Text))
            glfclsPPAGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUnidadeGestora, enuTipoPPAGrupoUnidadeGestora.Target, "")
        End If

    End Sub

    ''' <summary>
    ''' With parExibeMensagem True (the default, as used by the Leave handler), the code is checked
    ''' for range, user permission and existence, with a message on each failure. With False, only
    ''' the description is filled, no messages are shown and no range or permission check is made.
    ''' </summary>
    Private Sub subUnidadeGestoraLostFocus(Optional ByVal parExibeMensagem As Boolean = True)

        Dim strDesUnidade As String = ""
        Dim ObjContainer As New SULibrary.clsContainer

        If parExibeMensagem Then
            If supValidaCampo(mskcdUnidadeGestora) = False Then
                Exit Sub
            End If

            ' Codes above 8999 and the code 8888 are refused, e.g. 9000 fails and 8999 passes.
            If Val(Me.mskcdUnidadeGestora.Text) > 8999 Or Val(Me.mskcdUnidadeGestora.Text) = 8888 Then
                supSMsgBox("M1202 - Código de Unidade Gestora inválido!", 48)
                supVoltaCampo(Me.mskcdUnidadeGestora)
                Exit Sub
            End If

            ' Normalises the code to four digits, e.g. "7" becomes "0007".
            Me.mskcdUnidadeGestora.Text = VB6Methods.Format6(Val(Me.mskcdUnidadeGestora.Text), "0000", 0, 0)

            ' Permission 9999 means no restriction. Otherwise the typed code must equal the user's
            ' own code.
            If glbPermissaoUG <> 9999 Then
                If Val(Me.mskcdUnidadeGestora.Text) <> glbPermissaoUG Then
                    supSMsgBox("M1205 - Unidade Gestora não Autorizada para este Usuário!", 48)
                    supVoltaCampo(Me.mskcdUnidadeGestora)
                    Exit Sub
                End If
            End If

            If glbModuloLOA Then
                '------------- Trecho novo --------------
                Me.mskcdUnidadeGestora.Text = VB6Methods.Format6(Val(Me.mskcdUnidadeGestora.Text), "0000", 0, 0)
                ' On failure, strDesUnidade holds the text shown to the user, and the field and
                ' description are cleared.
                If fugRetornaUgSemFiltro(Val(Me.mskcdUnidadeGestora.Text), ObjContainer, strDesUnidade) = False Then
                    Me.mskcdUnidadeGestora.Text = ""
                    Me.mskcdUnidadeGestora.Description = ""
                    supSMsgBox(strDesUnidade, 48)
                    supVoltaCampo(Me.mskcdUnidadeGestora)
                    Exit Sub
                End If
                Me.mskcdUnidadeGestora.Description = ObjContainer.FieldByName("dsUnidadeGestora").AsString
                ObjContainer = Nothing
                '------------- Trecho novo --------------
            Else
                ' An empty field is passed as 0 for both the validity lookup and the group code.
                glfclsPPAGrupoUnidadeGestora.dtVigencia = funBuscaVigenciaUG(Year(VB6Methods.CDate6(mskdtAlteracao.Text)), If(Me.mskcdUnidadeGestora.Text = "", 0, Me.mskcdUnidadeGestora.Text))
                glfclsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(Me.mskcdUnidadeGestora.Text = "", 0, Me.mskcdUnidadeGestora.Text)

                ' A failed read returns focus without a message from this code. A successful read
                ' that finds no row is handled below.
                If Not (glfclsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False)) Then
                    supVoltaCampo(Me.mskcdUnidadeGestora)
                    Exit Sub
                End If

                If glfclsPPAGrupoUnidadeGestora.ExisteRegistro Then
                    Me.mskcdUnidadeGestora.Description = glfclsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                    ' The code is rewritten from the record in four-digit form.
                    Me.mskcdUnidadeGestora.Text = VB6Methods.Format6(glfclsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora, "0000", 0, 0)
                Else
                    Me.mskcdUnidadeGestora.Text = ""
                    Me.mskcdUnidadeGestora.Description = ""
                    supSMsgBox("Unidade Gestora não cadastrada!", 48)
                    supVoltaCampo(Me.mskcdUnidadeGestora)
                    Exit Sub
                End If
            End If
        Else
            If glbModuloLOA Then

                '------------- Trecho novo --------------
                Me.mskcdUnidadeGestora.Text = VB6Methods.Format6(Val(Me.mskcdUnidadeGestora.Text), "0000", 0, 0)
                VB6SpecialMethods.AutoNew6(Of SULibrary.clsContainer)(ObjContainer)
                If fugRetornaUgSemFiltro(Val(Me.mskcdUnidadeGestora.Text), ObjContainer, strDesUnidade) Then
                    Me.mskcdUnidadeGestora.Description = ObjContainer.FieldByName("dsUnidadeGestora").AsString
                End If
                ObjContainer = Nothing
                '------------- Trecho novo --------------
            Else
                ' On this silent path a code that is not found keeps its typed text and
                ' description, with no message.
                glfclsPPAGrupoUnidadeGestora.dtVigencia = funBuscaVigenciaUG(Year(VB6Methods.CDate6(mskdtAlteracao.Text)), If(Me.mskcdUnidadeGestora.Text = "", 0, Me.mskcdUnidadeGestora.Text))
                glfclsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(Me.mskcdUnidadeGestora.Text = "", 0, Me.mskcdUnidadeGestora.Text)

                If Not (glfclsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False)) Then
                    supVoltaCampo(Me.mskcdUnidadeGestora)
                    Exit Sub
                End If

                If glfclsPPAGrupoUnidadeGestora.ExisteRegistro Then
                    Me.mskcdUnidadeGestora.Description = glfclsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                    Me.mskcdUnidadeGestora.Text = VB6Methods.Format6(glfclsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora, "0000", 0, 0)
                End If
            End If
        End If

    End Sub

    Private Sub mskcdUnidadeGestora_Leave() Handles mskcdUnidadeGestora.Leave
        subUnidadeGestoraLostFocus()
    End Sub

    Private Sub mskCNPJ_Leave() Handles mskCNPJ.Leave
        If supValidaCampo(Me.mskCNPJ) Then
            If Me.mskCNPJ.Text <> "" Then
                ' The mask is applied before validation so the digits are laid out as a CNPJ when
                ' supValidaCGC checks them.
                Me.mskCNPJ.Mask = "00000000/0000-00"

                If supValidaCGC(Me.mskCNPJ) = False Then
                    supSMsgBox("M2679 - CNPJ Inválido!", 48)
                    supVoltaCampo(Me.mskCNPJ)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only supValidaCampo runs here, and its result leads to no further action.
    ''' </summary>
    Private Sub mskDsCampoAtuacao_Leave() Handles mskDsCampoAtuacao.Leave
        If supValidaCampo(Me.mskDsCampoAtuacao) Then

        End If
    End Sub

    ''' <summary>
    ''' Only supValidaCampo runs here, and its result leads to no further action.
    ''' </summary>
    Private Sub mskDsLegislacao_Leave() Handles mskDsLegislacao.Leave
        If supValidaCampo(Me.mskDsLegislacao) Then

        End If
    End Sub

    Private Overloads Sub mskdtAlteracao_ButtonClick() Handles mskdtAlteracao.ButtonClick

        '*** Montando variáveis para formulário calendário
        glbDtCalendario = VariaveisGlobais.glbDtMovimento
        ' The calendar is placed 1350 twips below the field's top and 100 twips to the right of
        ' its right edge, both measured relative to the form.
        glbTopCalendario = Me.mskdtAlteracao.Top + Me.Top + 1350
        glbLeftCalendario = Me.mskdtAlteracao.Left + Me.mskdtAlteracao.Width + Me.Left + 100
        '*** Bug na tela de calendário no 800 x 600
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655 ' diminuir glbLeftCalendario em 2655 twips para ficar visível o calendário
        End If
        ' The calendar opens modally (style 1), so the next line runs only after it closes.
        ' glbDtCalendario then holds the picked date, which is copied only if it is a valid date.
        CPGeral.frmCalendario.Show(1, Nothing)
        If VB6Methods.IsDate6(glbDtCalendario) Then
            Me.mskdtAlteracao.Text = glbDtCalendario
        End If

    End Sub

    Private Overloads Sub mskdtAlteracao_Leave() Handles mskdtAlteracao.Leave

        Dim rdc As DAORecordset
        If supValidaCampo(Me.mskdtAlteracao) Then
            If Me.mskdtAlteracao.Text <> "" Then

                'valida a Data Final não pode ser menor que ZZZZ01/01
                If VB6Methods.CDate6(Me.mskdtAlteracao.Text) < #1/1/2010# Then
                    supSMsgBox("A Data de alteração deve ser maior ou igual 01/01/2010.", 48)
                    supVoltaCampo(Me.mskdtAlteracao)
                    Exit Sub
                End If
                ' Only 1 January is accepted, e.g. 01/02/2015 is refused because its month is 2.
                If Day(VB6Methods.CDate6(Me.mskdtAlteracao.Text)) > 1 Or Month(VB6Methods.CDate6(Me.mskdtAlteracao.Text)) > 1 Then
                    supSMsgBox("É permitido informar apenas o primeiro dia do ano!", 48)
                    supVoltaCampo(Me.mskdtAlteracao)
                    Exit Sub
                End If

                ' When the parameter query fails, the jump to SAIDA skips the Close and the focus
                ' change below.
                If funBuscaParametrosPPAporData(Me.mskdtAlteracao.Text, rdc) = False Then
                    GoTo SAIDA
                End If
                If Not rdc.EOF Then
                    ' The unit mask has one # per digit in nrMascaraUnidade, e.g. 3 gives "###". A
                    ' null value falls back to two digits.
                    If IsNull(rdc("nrMascaraUnidade").Value) Then
                        mskcdUnidade.Mask = VB6Methods.String6(2, "#")
                    Else
                        mskcdUnidade.Mask = VB6Methods.String6(rdc("nrMascaraUnidade").Value, "#")
                    End If
                    ' When the parameters say "S", the department field gets its caption and mask
                    ' from the parameter row. MostraComponente or EscondeComponente runs only when
                    ' visibility actually changes, so the layout is shifted once per change.
                    If rdc("IdUsaDepartamento").Value = "S" Then
                        glfUtilizaDepartamento = True
                        Me.mskcdDepartamento.Caption = Trim(rdc("dsDeptoReduzido").Value) & ":"
                        Me.mskcdDepartamento.Mask = VB6Methods.String6(rdc("nrMascaraDepartamento").Value, "#")
                        If Not Me.mskcdDepartamento.Visible Then
                            Call MostraComponente(CShort(Me.mskcdDepartamento.TabIndex), CShort(Me.mskcdDepartamento.Height))
                        End If
                        Me.mskcdDepartamento.Visible = True
                    Else
                        If Me.mskcdDepartamento.Visible Then
                            Call EscondeComponente(CShort(Me.mskcdDepartamento.TabIndex), CShort(Me.mskcdDepartamento.Height))
                        End If
                        Me.mskcdDepartamento.Visible = False
                        glfUtilizaDepartamento = False
                    End If
                End If
                ' The recordset is closed whether or not a parameter row was found.
                rdc.Close()
            End If

            ' Unless focus is going to cmdBuscaDatas, a filled and still-enabled date is locked
            ' and focus moves to the organ code. The organ and unit lookups then rely on this
            ' fixed date.
            If Me.ActiveControl6 IsNot cmdBuscaDatas Then
                If Me.ActiveControl6 IsNot mskdtAlteracao AndAlso Me.mskdtAlteracao.Enabled = True AndAlso supCampoPreenchido(Me.mskdtAlteracao) Then
                    Me.mskdtAlteracao.Enabled = False
                    Me.mskcdOrgao.Enabled = True
                    Me.mskcdOrgao.Enabled = True
                    Me.mskcdOrgao.SetFocus()
                End If
            End If

        End If
SAIDA:
    End Sub

    ''' <summary>
    ''' Only supValidaCampo runs here, and its result leads to no further action.
    ''' </summary>
    Private Sub mskEntidadeExecutoraTCE_Leave() Handles mskEntidadeExecutoraTCE.Leave
        If supValidaCampo(Me.mskEntidadeExecutoraTCE) Then

        End If
    End Sub

End Class
