' Handles Leave and lookup-button events for a form that edits organ, unit and department records
' of one version of a PPA, identified by glbDadosPPA.cdPPA. Each Leave handler checks its field
' with supValidaCampo, reads related rows through supCreateRecordset, fills descriptions and sets
' toolbar buttons. The button choices depend on glfStatusPPA, which mskNrVersao_Leave sets from
' the version's description, so the version must be left before the department handler's button
' logic means anything. The handlers share the globals glbSQL and glbItemSelect and reuse the
' recordset snfOrgaoUnidade, closing it before each new query.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPPAOrgaoUnidade
    Inherits SUControls.SUForm

#Region "Leave"

    ''' <summary>
    ''' Builds a key from the PPA code, version, organ, unit and department, and loads the matching
    ''' row into the form. When the department is 0 it also checks whether the unit has active
    ''' departments.
    ''' </summary>
    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
        Dim lsTipoUnidade As String = ""

        If supValidaCampo(mskcdDepartamento) Then
            ' With a department above 0, the text in mskDsOrgao is moved to the unit's Description
            ' before being cleared. This frees the description box for the department while
            ' keeping the unit name visible.
            If Val(mskcdDepartamento.Text) > 0 Then
                If mskDsOrgao.Text <> "" Then
                    mskcdUnidade.Description = mskDsOrgao.Text
                End If
                mskDsOrgao.Text = ""
            Else
                mskcdUnidade.Description = ""
            End If
            mskDsCampoAtuacao.Visible = True
            mskDsLegislacao.Visible = True
            mskDsOrgao.Caption = "Descrição:"
            'Leio dados do Órgão
            glbSQL = "SELECT * FROM PPAOrgaoUnidade "
            ' Every value goes through Val, which turns blank or non-numeric text into 0. A blank
            ' department therefore queries cdDepartamento = 0.
            glbSQL += " WHERE cdChavePrimaria = " & glbDadosPPA.cdPPA
            glbSQL += " AND nrVersao = " & Val(mskNrVersao.Text)
            glbSQL += " AND cdOrgao = " & Val(mskcdOrgao.Text)
            glbSQL += " AND cdUnidade = " & Val(mskcdUnidade.Text)
            glbSQL += " AND cdDepartamento = " & Val(mskcdDepartamento.Text)

            ' The recordset is read only when supCreateRecordset returns False. On True the rest
            ' of the handler is skipped.
            If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, snfOrgaoUnidade) = False Then
                ' No row means a new entry. An approved PPA disables save and delete, "Elaborando
                ' PPA" allows only save, and any other status hands control to funControleBotoes
                ' with an empty operation.
                If snfOrgaoUnidade.EOF Then
                    mskDsOrgao.Text = ""
                    lblOperacao.Caption = ""

                    If glfStatusPPA = "PPA Aprovado" Then
                        sbbButtonBar.ButtonEnabled("Exclui") = False
                        sbbButtonBar.ButtonEnabled("Grava") = False
                    Else
                        If glfStatusPPA = "Elaborando PPA" Then
                            sbbButtonBar.ButtonEnabled("Exclui") = False
                            sbbButtonBar.ButtonEnabled("Grava") = True
                        Else
                            funControleBotoes("")
                        End If
                    End If
                Else
                    mskDsOrgao.Text = snfOrgaoUnidade("dsOrgaoUnidade").Value
                    ' Prefixing "" turns a Null field into an empty string before it reaches the
                    ' text box. dsOrgaoUnidade is assigned without this step.
                    lsTipoUnidade = "" & snfOrgaoUnidade("dsCampoAtuacao").Value
                    mskDsCampoAtuacao.Text = lsTipoUnidade
                    lsTipoUnidade = "" & snfOrgaoUnidade("dsLegislacao").Value
                    mskDsLegislacao.Text = lsTipoUnidade
                    ' Pads the stored code to four digits, so 7 becomes "0007". The Leave handler
                    ' is then called directly so the description is looked up as if the user had
                    ' typed the code.
                    mskcdUnidadeGestora.Text = VB6Methods.Format6(Val(snfOrgaoUnidade("cdUnidadeGestora").Value), "0000", 0, 0)
                    mskcdUnidadeGestora_Leave()

                    ' A Null idUnidOrcam is passed as 0.
                    subCarregaTipoUnidadeOrcamentaria(If(IsNull(snfOrgaoUnidade("idUnidOrcam").Value), 0, snfOrgaoUnidade("idUnidOrcam").Value))

                    '164523 - Exibe pesquisa do TCE de acordo com o controle parametrizado no o combo "Tipo de Unidade Administrativa".
                    If mskcdTipoUnidadeAdm.Visible Then
                        ' Only one of the two TCE fields is filled from the row. When both are
                        ' visible, the administrative type takes precedence.
                        mskcdTipoUnidadeAdm.Text = snfOrgaoUnidade("cdTipoUnidadeAdm_TC").Value
                        mskcdTipoUnidadeAdm.Description = funBuscaCE_TipoUnidadeAdministrativa()

                    ElseIf mskEntidadeExecutoraTCE.Visible Then
                        mskEntidadeExecutoraTCE.Text = snfOrgaoUnidade("cdTCE").Value

                    End If

                    mskCNPJ.Text = snfOrgaoUnidade("nrCNPJ").Value

                    ' funBuscaOperacao both returns the label and changes the Desfaz, Extingue and
                    ' Altera buttons. The status block below runs afterwards and can override
                    ' those choices, for example by hiding Desfaz.
                    lblOperacao.Caption = funBuscaOperacao(snfOrgaoUnidade("idOperacao").Value)

                    ' In "Alterando PPA", or in "Revisando PPA" above version 1, the buttons
                    ' follow the row's operation code. An approved PPA resets the buttons and
                    ' shows Bloqueado, and any other status enables save and delete.
                    If (glfStatusPPA = "Alterando PPA") Or (glfStatusPPA = "Revisando PPA" And Val(mskNrVersao.Text) > 1) Then
                        funControleBotoes(snfOrgaoUnidade("idOperacao").Value)
                    Else
                        If glfStatusPPA = "PPA Aprovado" Then
                            subControleBotoes()
                            sbbButtonBar.ButtonVisible("Bloqueado") = True
                        Else
                            sbbButtonBar.ButtonVisible("Desfaz") = False
                            sbbButtonBar.ButtonEnabled("Grava") = True
                            sbbButtonBar.ButtonEnabled("Exclui") = True
                        End If
                    End If


                End If
                ' Closed here because the same variable receives the next query's recordset.
                snfOrgaoUnidade.Close()

                If Val(mskcdDepartamento.Text) > 0 Then         '-- 196147.
                    funHabilitaUGOrcaAprovado()
                End If

                ' With department 0 and a unit above 0, the second query looks for departments of
                ' that unit that are not marked 'E'. Whether or not it finds any, department entry
                ' is disabled; only the two text fields differ between the branches.
                If Val(mskcdDepartamento.Text) = 0 Then
                    If Val(mskcdUnidade.Text) > 0 Then
                        'Valida se a unidade é composta por departamento - Alterando PPA
                        glbSQL = "SELECT * FROM PPAOrgaoUnidade"
                        glbSQL += " WHERE cdChavePrimaria = " & (glbDadosPPA.cdPPA)
                        glbSQL += " AND nrVersao = " & Val(mskNrVersao.Text)
                        glbSQL += " AND cdOrgao = " & Val(mskcdOrgao.Text)
                        glbSQL += " AND cdUnidade = " & Val(mskcdUnidade.Text)
                        glbSQL += " AND cdDepartamento <> 0"
                        glbSQL += " AND idOperacao <> 'E'"
                        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Snapshot, glbPlataforma, snfOrgaoUnidade) = False Then
                            If snfOrgaoUnidade.EOF Then
                                mskDsCampoAtuacao.Enabled = True
                                mskDsLegislacao.Enabled = True
                                mskcdDepartamento.Enabled = False
                            Else
                                mskDsCampoAtuacao.Enabled = False
                                mskDsLegislacao.Enabled = False
                                mskcdDepartamento.Enabled = False
                            End If
                            snfOrgaoUnidade.Close()
                        Else
                            ' A True return from the second query leaves the handler, so the SP
                            ' lookup and the re-enabling below are skipped.
                            Exit Sub
                        End If
                    End If
                Else
                    mskcdDepartamento.Enabled = False
                End If

                If glbUFPrefeitura = "SP" Then
                    ' Overwrites the executor entity field for SP with a value looked up from the
                    ' full key, even when the row just read has already filled it.
                    mskEntidadeExecutoraTCE.Text = funBuscaEntidadeExecutoraTCEPPA(glbDadosPPA.cdPPA, mskNrVersao.Text, Val(mskcdOrgao.Text), Val(mskcdUnidade.Text), Val(mskcdDepartamento.Text), False, -1, #12/30/1899#)
                End If
                ' A blank unit whose field is disabled also locks the department field.
                If mskcdUnidade.Text = "" And mskcdUnidade.Enabled = False Then
                    mskcdDepartamento.Enabled = False
                End If
                mskDsCampoAtuacao.Enabled = True
                mskDsLegislacao.Enabled = True
            End If
        End If

    End Sub

    Function funBuscaOperacao(ByVal parOperacao As String) As String
        If parOperacao <> "O" Then
            sbbButtonBar.ButtonVisible("Desfaz") = True
        End If
        Select Case parOperacao
            Case "A"
                funBuscaOperacao = "Registro Alterado"
            Case "I"
                funBuscaOperacao = "Registro Incluído"
            Case "O"
                funBuscaOperacao = "Registro Inicial"
            Case "E"
                funBuscaOperacao = "Registro Extinto"
                sbbButtonBar.ButtonEnabled("Extingue") = False
                sbbButtonBar.ButtonEnabled("Altera") = False
                sbbButtonBar.ButtonEnabled("Desfaz") = True
        End Select
    End Function

    Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
        ' Builds the filter for the organ lookup from the PPA code, the start date and the
        ' version.
        glbWhere = glbDadosPPA.cdPPA & " AND dtExercicio = " & glbDadosPPA.DataInicial & " AND nrVersao = " & Val(mskNrVersao.Text)
        funConsultaTabela("PPAOrgao", True) 'Se consultar diferente, usar supconsultatabela
        If glbItemSelect <> "" Then
            mskcdOrgao.Text = glbItemSelect
            mskDsOrgao.Caption = "Descrição do Órgão:"
            ' glbItemSelect is reset so a later lookup does not see a stale selection. The TAB
            ' moves focus on, which fires the field's Leave handler.
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    'RN-135968
    Private Sub mskcdTipoUnidadeAdm_ButtonClick() Handles mskcdTipoUnidadeAdm.ButtonClick

        ' The connection globals depend on the platform. Non-Access platforms use the TC
        ' database's ODBC connect string and no file name. Access uses the file name and an empty
        ' connect string.
        If glbPlataforma <> TipoPlataforma.Access Then
            glbConnect = glbDataBaseTCODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseTC
        End If

        glbTituloConsulta = "Tipo Unidade Administrativa"
        glbNomeTabela = "CE_TipoUnidadeAdministrativa"
        ' These globals configure the generic lookup grid: the fields, their headers, column
        ' widths of 7 and 50, and glbRetorno, the column whose value comes back in glbItemSelect.
        glbCampo = "@cdTipoUnidadeAdministrativa dsTipoUnidadeAdministrativa"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 50"
        glbRetorno = "cdTipoUnidadeAdministrativa"

        glbSQL = "SELECT cdTipoUnidadeAdministrativa, dsTipoUnidadeAdministrativa "
        glbSQL += "FROM CE_TipoUnidadeAdministrativa "

        sugConsultaTabela(glbSQL)

        If glbItemSelect <> "" Then
            mskcdTipoUnidadeAdm.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Returns the description for the code typed in mskcdTipoUnidadeAdm. It returns "" when no row
    ''' matches or when the query call returns True. A blank code is searched as 0.
    ''' </summary>
    Private Function funBuscaCE_TipoUnidadeAdministrativa() As String

        funBuscaCE_TipoUnidadeAdministrativa = ""

        glbSQL = "Select dsTipoUnidadeAdministrativa, cdTipoUnidadeAdministrativa "
        glbSQL += " from CE_TipoUnidadeAdministrativa "
        glbSQL += " where cdTipoUnidadeAdministrativa = " & Val(mskcdTipoUnidadeAdm.Text)

        Dim lsTipoUnidadeAdm As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Snapshot, glbPlataforma, lsTipoUnidadeAdm) = False Then

            If lsTipoUnidadeAdm.EOF = False Then
                funBuscaCE_TipoUnidadeAdministrativa = lsTipoUnidadeAdm("dsTipoUnidadeAdministrativa").Value
            End If

            lsTipoUnidadeAdm.Close()

        End If

    End Function

    ''' <summary>
    ''' An empty description shows message M1303 and returns focus to the field. A found code is
    ''' stored in glfTipoUnidadeAdm.
    ''' </summary>
    Private Sub mskcdTipoUnidadeAdm_Leave() Handles mskcdTipoUnidadeAdm.Leave
        If supValidaCampo(mskcdTipoUnidadeAdm) Then
            mskcdTipoUnidadeAdm.Text = mskcdTipoUnidadeAdm.Text

            mskcdTipoUnidadeAdm.Description = funBuscaCE_TipoUnidadeAdministrativa()

            If Trim(mskcdTipoUnidadeAdm.Description) = "" Then
                supSMsgBox("M1303 - Tipo Unidade Administrativa não cadastrada!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdTipoUnidadeAdm)
            Else
                glfTipoUnidadeAdm = mskcdTipoUnidadeAdm.Text
            End If
        End If

    End Sub

    ''' <summary>
    ''' The organ must be filled and nonzero. The PPA code, organ, start date and version are passed
    ''' to the lookup joined by "@" in glbItemSelect, which on return holds the chosen unit.
    ''' </summary>
    Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick
        If mskcdOrgao.Text = "" Or mskcdOrgao.Text = "0" Then
            supSMsgBox("M1301 - Informe o código do Órgão!", MsgBoxStyle.Exclamation)
            supVoltaCampo(mskcdOrgao)
            Exit Sub
        End If
        glbItemSelect = glbDadosPPA.cdPPA & "@" & mskcdOrgao.Text & "@" & glbDadosPPA.DataInicial & "@" & mskNrVersao.Text
        funConsultaTabela("PPAUnidade", True)  'Se consultar diferente, usar supconsultatabela
        If glbItemSelect <> "" Then
            mskcdUnidade.Text = glbItemSelect
            mskDsOrgao.Caption = "Descrição da Unidade:"
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
            ' Called directly as well as through the TAB, so the unit's data loads right after
            ' selection.
            mskCdUnidade_Leave()
        End If
    End Sub

    ''' <summary>
    ''' In the LOA module the UnidadeGestora table is searched. Permission 9999 allows every code
    ''' below 9998; any other permission allows only the user's own code. Outside LOA a group lookup
    ''' runs, valid from 1 January of the PPA start year.
    ''' </summary>
    Private Sub mskcdUnidadeGestora_ButtonClick() Handles mskcdUnidadeGestora.ButtonClick
        If glbModuloLOA = True Then
            If glbPermissaoUG = 9999 Then
                glbWhere = "cdUnidadeGestora < 9998"
            Else
                glbWhere = " cdUnidadeGestora = " & CStr(glbPermissaoUG)
            End If
            funConsultaTabela("UnidadeGestora", True)
            mskcdUnidadeGestora.Enabled = True
            ' The field is cleared before the selection is read, so cancelling the lookup leaves
            ' it empty.
            mskcdUnidadeGestora.Text = ""
            If glbItemSelect <> "" Then
                mskcdUnidadeGestora.Text = glbItemSelect
                ' Left-pads with zeros to four characters, so "12" becomes "0012".
                mskcdUnidadeGestora.Text = VB6Methods.String6(4 - VB6Methods.Len6(Trim(mskcdUnidadeGestora.Text)), "0") & Trim(mskcdUnidadeGestora.Text)
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Else
            glfclsPPAGrupoUnidadeGestora.dtVigencia = "01/01/" & glbDadosPPA.DataInicial
            glfclsPPAGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUnidadeGestora, enuTipoPPAGrupoUnidadeGestora.GrupoUnidadeGestora, "")
        End If
    End Sub

    ''' <summary>
    ''' Rejects codes above 8999, pads the code to four digits and enforces the user's permission.
    ''' For example, permission 15 accepts only 0015. The name then comes either from the
    ''' UnidadeGestora table in the movement database or from the unit-group class, depending on
    ''' glbModuloLOA.
    ''' </summary>
    Private Sub mskcdUnidadeGestora_Leave() Handles mskcdUnidadeGestora.Leave
        Dim lsDSUG As DAORecordset

        If supValidaCampo(mskcdUnidadeGestora) Then
            If Val(mskcdUnidadeGestora.Text) > 8999 Then
                supSMsgBox("M1202 - Código de Unidade Gestora inválido!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdUnidadeGestora)
                Exit Sub
            End If
            mskcdUnidadeGestora.Text = VB6Methods.Format6(Val(mskcdUnidadeGestora.Text), "0000", 0, 0)

            'Valida Unidade Gestora para este Usuário
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUnidadeGestora.Text) <> glbPermissaoUG Then
                    supSMsgBox("M1205 - Unidade Gestora não Autorizada para este Usuário!", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdUnidadeGestora)
                    Exit Sub
                End If
            End If

            If glbModuloLOA = True Then

                mskcdUnidadeGestora.Text = VB6Methods.Format6(Val(mskcdUnidadeGestora.Text), "0000", 0, 0)

                'Nomeio Unidade Gestora
                glbSQL = "SELECT * FROM UnidadeGestora "
                glbSQL += "WHERE cdUnidadeGestora = " & Val(mskcdUnidadeGestora.Text)

                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, lsDSUG) = False Then
                    If lsDSUG.EOF Then
                        ' The recordset is closed before the message box, so it does not stay open
                        ' while the user reads it.
                        lsDSUG.Close()
                        mskcdUnidadeGestora.Text = ""
                        mskcdUnidadeGestora.Description = ""
                        supSMsgBox("Unidade Gestora não cadastrada!", MsgBoxStyle.Exclamation)
                        supVoltaCampo(mskcdUnidadeGestora)

                    Else
                        mskcdUnidadeGestora.Description = lsDSUG("dsUnidadeGestora").Value
                        lsDSUG.Close()
                    End If

                End If

            Else

                ' An empty code is passed as 0 both for the validity-date lookup and for the key
                ' of the group record.
                glfclsPPAGrupoUnidadeGestora.dtVigencia = funGrupoUnidadeGestoraVigencia(glbDadosPPA.cdPPA, If(mskcdUnidadeGestora.Text = "", 0, mskcdUnidadeGestora.Text))
                glfclsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora = If(mskcdUnidadeGestora.Text = "", 0, mskcdUnidadeGestora.Text)

                ' A False read returns focus without a message. A found record fills the
                ' description and re-pads its code. Otherwise the field is cleared and reported as
                ' not registered.
                If glfclsPPAGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False) = False Then
                    supVoltaCampo(mskcdUnidadeGestora)
                    Exit Sub

                ElseIf glfclsPPAGrupoUnidadeGestora.ExisteRegistro = True Then
                    mskcdUnidadeGestora.Description = glfclsPPAGrupoUnidadeGestora.dsGrupoUnidadeGestora
                    mskcdUnidadeGestora.Text = VB6Methods.Format6(glfclsPPAGrupoUnidadeGestora.cdGrupoUnidadeGestora, "0000", 0, 0)

                Else
                    mskcdUnidadeGestora.Text = ""
                    mskcdUnidadeGestora.Description = ""
                    supSMsgBox("Unidade Gestora não cadastrada!", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdUnidadeGestora)

                End If

            End If

        End If

    End Sub

    Private Sub mskCNPJ_Leave() Handles mskCNPJ.Leave
        If supValidaCampo(mskCNPJ) Then
            If mskCNPJ.Text <> "" Then
                ' Applies the 14-digit CNPJ mask before supValidaCGC checks the number. An empty
                ' field skips the check.
                mskCNPJ.Mask = "00000000/0000-00"
                If supValidaCGC(mskCNPJ) = False Then
                    supSMsgBox("M2679 - CNPJ Inválido!", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskCNPJ)
                End If
            End If
        End If
    End Sub

    Private Sub mskDsCampoAtuacao_Leave() Handles mskDsCampoAtuacao.Leave
        supValidaCampo(mskDsCampoAtuacao)
    End Sub

    Private Sub mskDsLegislacao_Leave() Handles mskDsLegislacao.Leave
        supValidaCampo(mskDsLegislacao)
    End Sub

    Private Sub mskEntidadeExecutoraTCE_Leave() Handles mskEntidadeExecutoraTCE.Leave
        supValidaCampo(mskEntidadeExecutoraTCE)
    End Sub

    Private Sub mskNrVersao_ButtonClick() Handles mskNrVersao.ButtonClick
        funTrataClickButtonNrVersao(mskNrVersao, glbDadosPPA.cdPPA)
    End Sub

    Private Sub mskNrVersao_Leave() Handles mskNrVersao.Leave
        ' funConsisteVersao validates the version and leaves its status text in Description. That
        ' text becomes glfStatusPPA, which the other handlers read.
        If funConsisteVersao(glbDadosPPA.cdPPA, mskNrVersao, Nothing) Then
            glfStatusPPA = mskNrVersao.Description
            If glfStatusPPA = "PPA Aprovado" Then
                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Exclui") = False
                sbbButtonBar.ButtonVisible("Bloqueado") = True
            Else
                ' Altering, or revising above version 1, shows Insere, Altera and Extingue but
                ' disabled, and hides Grava and Exclui, so changes go through the operation
                ' buttons.
                If (glfStatusPPA = "Alterando PPA") Or (glfStatusPPA = "Revisando PPA" And Val(mskNrVersao.Text) > 1) Then
                    sbbButtonBar.ButtonVisible("Insere") = True
                    sbbButtonBar.ButtonEnabled("Insere") = False
                    sbbButtonBar.ButtonVisible("Altera") = True
                    sbbButtonBar.ButtonEnabled("Altera") = False
                    sbbButtonBar.ButtonVisible("Extingue") = True
                    sbbButtonBar.ButtonEnabled("Extingue") = False
                    sbbButtonBar.ButtonVisible("Grava") = False
                    sbbButtonBar.ButtonVisible("Exclui") = False
                Else
                    ' "Versão Inexistente" clears the field and exits before the version field is
                    ' locked, so the user can type another.
                    If glfStatusPPA = "Versão Inexistente" Then
                        supFMsgBox("Informe uma Versão válida!", MsgBoxStyle.Information, 0)
                        mskNrVersao.Clear()
                        supVoltaCampo(mskNrVersao)
                        Exit Sub
                    End If
                End If
            End If
            ' Any valid status locks the version, enables printing and runs
            ' subUtilizaDepartamento.
            mskNrVersao.Enabled = False
            sbbButtonBar.ButtonEnabled("Imprime") = True
            subUtilizaDepartamento()
        End If
    End Sub

#End Region

#Region "Sub e Function"

    ''' <summary>
    ''' Hides Insere, Extingue, Altera, Bloqueado and Desfaz, and shows Grava and Exclui disabled.
    ''' For an approved PPA the caller shows Bloqueado again right after this.
    ''' </summary>
    Private Sub subControleBotoes()
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        sbbButtonBar.ButtonVisible("Insere") = False
        sbbButtonBar.ButtonVisible("Extingue") = False
        sbbButtonBar.ButtonVisible("Altera") = False
        sbbButtonBar.ButtonVisible("Bloqueado") = False
        sbbButtonBar.ButtonVisible("Desfaz") = False
        sbbButtonBar.ButtonVisible("Grava") = True
        sbbButtonBar.ButtonVisible("Exclui") = True
    End Sub

#End Region
End Class
