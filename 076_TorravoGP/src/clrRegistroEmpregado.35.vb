' Validates, on focus loss, the codes typed into the employee registration form's salary, branch,
' functional group, schedule and location fields. Each handler checks the code against company
' database tables, either through supCreateRecordset queries or through lookup helpers. It then
' fills the field's Description or related labels, or shows a message and sends focus back with
' supVoltaCampo. The salary handlers depend on one another: a zero structure makes the band
' handlers do nothing, and a band without a group sends focus to the group field. Results are kept
' in form-level globals such as glfCargoLeitura, glfCdFxaCargo, glfCdFaixaSalAtual, glfCdFilial
' and the branch-transfer type codes, and every handler routes exceptions to supTrataErro.
Imports GP.Dominio
Imports GP.DAO
Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

#Region "Controles"
    Public WithEvents mskcdGrupoFuncional As ISUMask
    Public WithEvents mskcdHorario As ISUMask
    ''' <summary>
    ''' These labels are written only by the band handlers below: the value and abbreviation of the
    ''' selected band, and the abbreviation of the limit band.
    ''' </summary>
    Public WithEvents lblVlrFaixaSalarial As ISULabel
    Public WithEvents lblSiglaFaixaSalarial As ISULabel
    Public WithEvents lblSiglaFaixaSalarialLimite As ISULabel
#End Region
#Region "Procedures"
    ''' <summary>
    ''' Checks the salary structure code, accepting zero as "no structure", and shows the
    ''' structure's description when the code exists in SalarioEstrutura.
    ''' </summary>
    Public Sub mskcdEstruturaSalarial_Leave()
        Dim rLeitura As DAORecordset
        Try
            If Not supValidaCampo(mskcdEstruturaSalarial) Then Exit Sub

            ' The description is cleared before the zero check, so a blank or zero code never
            ' keeps the text of a previously chosen structure.
            mskcdEstruturaSalarial.Description = ""
            If Val(mskcdEstruturaSalarial.Text) = 0 Then
                Exit Sub
            End If

            ' The query filters on Val of the text, so leading digits are used and trailing
            ' characters are ignored. If the recordset cannot be opened, the existence check is
            ' skipped and the description lookup below still runs.
            If supCreateRecordset("SELECT * " & vbNewLine &
                                "                            FROM SalarioEstrutura " & vbNewLine &
                               "                           WHERE cdEstruturaSalarial =" &
                               Val(mskcdEstruturaSalarial.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rLeitura) Then

                If rLeitura.EOF Then
                    supSMsgBox("Estrutura Salarial não cadastrada.", 48)
                    supVoltaCampo(mskcdEstruturaSalarial)
                    rLeitura.Close()
                    Exit Sub
                Else
                    rLeitura.Close()
                End If
            End If

            ' Reached only when the row exists or the recordset could not be opened.
            mskcdEstruturaSalarial.Description = BuscaDescricao("SalarioEstrutura", mskcdEstruturaSalarial.Text, "cdEstruturaSalarial", "dsEstruturaSalarial", "")

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the band sequence against SalarioFaixa, using the structure and group fields as
    ''' the rest of the key. On success it fills the band description, salary and abbreviation
    ''' labels and resets the history dates when the band changes.
    ''' </summary>
    Public Sub mskCdFaixaSal_Leave()
        Dim rLeitura As DAORecordset
        Try
            ' Nothing is validated while the active control is still this same field.
            If Form.ActiveControl6 Is mskCdFaixaSal Then Exit Sub
            If Not supValidaCampo(mskCdFaixaSal) Then Exit Sub
            ' Without a structure the band cannot be looked up, so the handler stops before
            ' touching any state.
            If Val(mskcdEstruturaSalarial.Text) = 0 Then Exit Sub

            ' A blank job code is normalized to "0" before it is copied into glfCargoLeitura.
            If mskCdCargo.Text = "" Then mskCdCargo.Text = "0"

            ' Only a nonzero band records the job code. A blank or zero band is cleared together
            ' with its description, so the later checks treat it as empty.
            If Not mskCdFaixaSal.Text = "" And Not (Val(mskCdFaixaSal.Text) = 0) Then
                glfCargoLeitura = mskCdCargo.Text
            Else
                mskCdFaixaSal.Clear()
                mskCdFaixaSal.Description = ""
            End If

            ' Once a group is filled, a band is required and focus stays on the band field.
            If supCampoPreenchido(mskcdGrupoFaixaSalarial) And Not supCampoPreenchido(mskCdFaixaSal) Then
                supVoltaCampo(mskCdFaixaSal)
                Exit Sub
            End If

            ' Holds the numeric band, which is 0 when the field was cleared above.
            glfCdFxaCargo = Val(mskCdFaixaSal.Text)

            If Val(mskcdEstruturaSalarial.Text) = 0 And Val(mskcdGrupoFaixaSalarial.Text) = 0 And Val(mskCdFaixaSal.Text) = 0 Then Exit Sub

            ' A band without a group is rejected: the band is cleared and focus moves to the group
            ' field so the group is entered first.
            If Val(mskcdGrupoFaixaSalarial.Text) = 0 Then
                supSMsgBox("Informe o campo Grupo de Faixa Salarial.", 48)
                mskCdFaixaSal.Clear()
                supVoltaCampo(mskcdGrupoFaixaSalarial)
                Exit Sub
            End If

            ' The band is identified by the triple structure, group and sequence. For example,
            ' structure 3, group 2 and band 5 selects the row with nrSequenciaFaixa = 5 inside
            ' group 2 of structure 3.
            If supCreateRecordset(
                    String.Format(
                        "SELECT * " & vbNewLine &
                        "                             FROM SalarioFaixa " & vbNewLine &
                        "                            WHERE cdEstruturaSalarial  = {0}" & vbNewLine &
                        "                              AND cdGrupoFaixaSalarial = {1}" & vbNewLine &
                        "                              AND nrSequenciaFaixa     = {2}",
                        Val(mskcdEstruturaSalarial.Text),
                        Val(mskcdGrupoFaixaSalarial.Text),
                        Val(mskCdFaixaSal.Text)
                    ),
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.Snapshot,
                    glbPlataforma,
                    rLeitura) Then
                ' A missing triple clears the band so that no unregistered value stays in the
                ' field.
                If rLeitura.EOF Then
                    supSMsgBox("Sequência da Faixa não cadastrada.", 48)
                    mskCdFaixaSal.Clear()
                    supVoltaCampo(mskCdFaixaSal)
                    Exit Sub
                Else
                    rLeitura.Close()
                End If
            End If
            ' The description, salary label and abbreviation label are all derived from the same
            ' structure/group/sequence triple.
            If Val(mskCdFaixaSal.Text) > 0 Then
                mskCdFaixaSal.Description = MontaFaixa(Val(mskcdEstruturaSalarial.Text), Val(mskcdGrupoFaixaSalarial.Text), Val(mskCdFaixaSal.Text), -1, False, "")
                lblVlrFaixaSalarial.Caption = ProcuraSalario(Val(mskcdEstruturaSalarial.Text), Val(mskcdGrupoFaixaSalarial.Text), Val(mskCdFaixaSal.Text))
                lblSiglaFaixaSalarial.Caption = ProcuraSigla(Val(mskcdEstruturaSalarial.Text), Val(mskcdGrupoFaixaSalarial.Text), Val(mskCdFaixaSal.Text))

            End If

            'gera mudança histórica
            If Not IsNullOrEmpty(mskCdFaixaSal.Text) Then
                ' The history dates are set to glbDtRef only when the band differs from the one
                ' remembered in glfCdFaixaSalAtual. Leaving the field again with the same band
                ' keeps any dates the user edited.
                If glfCdFaixaSalAtual <> mskCdFaixaSal.Text Then
                    mskInicioHistoricoFaixa.Text = glbDtRef
                    mskDataHistorico.Text = glbDtRef
                    glfCdFaixaSalAtual = mskCdFaixaSal.Text
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the limit band, which uses the same structure and group as the band in
    ''' mskCdFaixaSal and must not come before it.
    ''' </summary>
    Public Sub mskCdFaixaSalLimite_Leave()
        Dim rLeitura As DAORecordset
        Try
            ' The job field is required unless the matricula field holds 999999.
            If Not Val(mskCdMatricula.Text) = 999999 Then
                If Not supCampoPreenchido(mskCdCargo) Then Exit Sub
            End If
            If Val(mskcdEstruturaSalarial.Text) = 0 Then Exit Sub

            ' A filled band requires a limit, so focus returns to the limit field.
            If supCampoPreenchido(mskCdFaixaSal) And Not supCampoPreenchido(mskCdFaixaSalLimite) Then
                supVoltaCampo(mskCdFaixaSalLimite)
                Exit Sub
            End If


            ' The limit is processed only when the band is non-empty and the limit is nonzero.
            ' Otherwise the limit and its description are cleared and the handler ends.
            If Not mskCdFaixaSal.Text = "" _
               And Not (Val(mskCdFaixaSalLimite.Text) = 0) Then
                glfCargoLeitura = mskCdCargo.Text
            Else
                mskCdFaixaSalLimite.Clear()
                mskCdFaixaSalLimite.Description = ""
                Exit Sub
            End If
            glfCdFxaCargo = Val(mskCdFaixaSal.Text)

            ' Numeric comparison: a band of 5 with a limit of 3 is rejected, while a limit equal
            ' to the band (5 and 5) is accepted.
            If Val(mskCdFaixaSal.Text) > Val(mskCdFaixaSalLimite.Text) Then
                supSMsgBox("A Sequência Da Faixa Salarial Limite não deve ser menor que a Sequência da Faixa Salarial.", 48)
                supVoltaCampo(mskCdFaixaSalLimite)
                Exit Sub
            End If

            If Val(mskcdEstruturaSalarial.Text) = 0 And Val(mskcdGrupoFaixaSalarial.Text) = 0 And Val(mskCdFaixaSalLimite.Text) = 0 Then Exit Sub

            ' Same triple lookup as for the band, with the limit sequence in place of the band
            ' sequence.
            If supCreateRecordset(
                    String.Format(
                        "SELECT * " & vbNewLine &
                        "                             FROM SalarioFaixa " & vbNewLine &
                        "                            WHERE cdEstruturaSalarial  = {0}" & vbNewLine &
                        "                              AND cdGrupoFaixaSalarial = {1}" & vbNewLine &
                        "                              AND nrSequenciaFaixa     = {2}",
                        Val(mskcdEstruturaSalarial.Text),
                        Val(mskcdGrupoFaixaSalarial.Text),
                        Val(mskCdFaixaSalLimite.Text)
                    ),
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.Snapshot,
                    glbPlataforma,
                    rLeitura) Then
                If rLeitura.EOF Then
                    supSMsgBox("Sequência da Faixa Limite não cadastrada.", 48)
                    supVoltaCampo(mskCdFaixaSalLimite)
                    Exit Sub
                Else
                    rLeitura.Close()
                End If
            End If

            ' For the limit only the description and abbreviation are shown; no salary value label
            ' is filled.
            If Val(mskCdFaixaSalLimite.Text) > 0 Then
                mskCdFaixaSalLimite.Description = MontaFaixa(Val(mskcdEstruturaSalarial.Text), Val(mskcdGrupoFaixaSalarial.Text), Val(mskCdFaixaSalLimite.Text), -1, False, "")
                lblSiglaFaixaSalarialLimite.Caption = ProcuraSigla(Val(mskcdEstruturaSalarial.Text), Val(mskcdGrupoFaixaSalarial.Text), Val(mskCdFaixaSalLimite.Text))
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the branch code, stores it and its record-sheet number in globals, and requires
    ''' the branch to be active. It also collects transfer history types when an existing branch is
    ''' changed.
    ''' </summary>
    Public Sub mskCdFilial_Leave()
        Try
            If Not supValidaCampo(mskCdFilial) Then Exit Sub

            ' For matricula 999999 an empty branch is not stopped here, but it reaches the zero
            ' check below with the same effect, since Val of "" is 0.
            If Not Val(mskCdMatricula.Text) = 999999 Then
                If Not supCampoPreenchido(mskCdFilial) Then
                    mskCdFilial.Description = ""
                    Exit Sub
                End If
            End If


            If Val(mskCdFilial.Text) = 0 Then
                mskCdFilial.Description = ""
                Exit Sub
            End If

            If Not (mskCdFilial.Text = "") Then
                ' The branch name is cut to its first 30 characters. An empty result is treated as
                ' "branch not registered".
                mskCdFilial.Description = Mid(LeFilial(), 1, 30)
                glfCdFilial = Val(mskCdFilial.Text)
                If mskCdFilial.Description = "" Then
                    supSMsgBox("Filial não cadastrada.", 48)
                    supVoltaCampo(mskCdFilial)
                    Exit Sub
                Else
                    ' The value returned by TrazNrFichaFilial is converted with Val before it is
                    ' stored.
                    glfNrFichaRegistroFilial = Val(TrazNrFichaFilial(Val(mskCdFilial.Text)))
                    glfCdFilial = Val(mskCdFilial.Text)
                End If
            End If

            ' The active-branch check runs after the existence check and after the globals above
            ' have been set.
            If Not VerificaSeEstaFilialAtiva(Val(mskCdFilial.Text)) Then
                supSMsgBox("Filial Desativada.", 48)
                supVoltaCampo(mskCdFilial)
                Exit Sub
            End If

            '####################################################
            ' - CONFAT-23 GERAR HISTÓRICO DE TRANSFERÊNCIA DE FILIAL
            '####################################################
            If ((glfCdFilialAux <> mskCdFilial.Text) And glfCdFilialAux > 0) And (VB6Methods.Format6(mskDtAdmissao.Text, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Then
                supSMsgBox("Informe os dados para geração de histórico de transferência.", 48)
                ' ConsultaTabela leaves the user's choice in glbItemSelect. A Null result means no
                ' choice was made, so the previous branch from glfCdFilialAux is restored and
                ' focus returns to the field.
                ConsultaTabela("Tipo Desligamento", "")
                If IsNull(glbItemSelect) = True Then
                    mskCdFilial.Text = glfCdFilialAux
                    mskCdFilial.Description = Mid(LeFilial(), 1, 30)
                    supVoltaCampo(mskCdFilial)
                    Exit Sub
                Else
                    ' The termination type is stored before the admission type is asked for. Both
                    ' selections are needed to keep the new branch.
                    glfcdTipoDesligamentoTrFi = glbItemSelect
                    ConsultaTabela("Tipo Admissao", "")
                    If IsNull(glbItemSelect) = True Then
                        mskCdFilial.Text = glfCdFilialAux
                        mskCdFilial.Description = LeFilial()
                        supVoltaCampo(mskCdFilial)
                        Exit Sub
                    Else
                        glfCdTipoAdmissaoTrFi = glbItemSelect
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the group exists for the chosen structure, using BuscaCargoSalarioEstGrupo with
    ''' a first argument of 0.
    ''' </summary>
    Public Sub mskcdGrupoFaixaSalarial_Leave()
        Try
            If Not supValidaCampo(mskcdGrupoFaixaSalarial) Then Exit Sub
            ' With a structure set, an empty group ends the handler without a database check. With
            ' both structure and group zero there is nothing to verify.
            If Not Val(mskcdEstruturaSalarial.Text) = 0 Then
                If Not supCampoPreenchido(mskcdGrupoFaixaSalarial) Then Exit Sub
            End If

            If Val(mskcdEstruturaSalarial.Text) = 0 And Val(mskcdGrupoFaixaSalarial.Text) = 0 Then
                Exit Sub
            End If

            glbParametro = BuscaCargoSalarioEstGrupo(0, Val(mskcdEstruturaSalarial.Text), Val(mskcdGrupoFaixaSalarial.Text))

            ' The lookup result is kept in glbParametro and read as a Boolean with CBool; a false
            ' result means the group is not registered.
            If Not CBool(glbParametro) Then

                supSMsgBox("Grupo de Faixa Salarial não cadastrado.", 48)
                supVoltaCampo(mskcdGrupoFaixaSalarial)
                Exit Sub

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the functional group description, treating blank or zero as "no group".
    ''' </summary>
    Public Sub mskcdGrupoFuncional_Leave()
        Try
            If Not supValidaCampo(mskcdGrupoFuncional) Then Exit Sub
            ' Validation is skipped while the button bar is the active control.
            If Not Form.ActiveControl6 Is sbbButtonBar Then
                If mskcdGrupoFuncional.Text = "" Then
                    mskcdGrupoFuncional.Text = "0"
                End If

                If Val(mskcdGrupoFuncional.Text) = 0 Then
                    mskcdGrupoFuncional.Description = ""
                Else
                    mskcdGrupoFuncional.Description = BuscaDescricao("GrupoFuncional", mskcdGrupoFuncional.Text, "cdGrupoFuncional", "dsGrupoFuncional", "")

                    ' An unknown group is reset to "0". Focus goes back only when panCopia is
                    ' hidden, after SSTab1 is switched to tab 1 so that the field can be reached.
                    If mskcdGrupoFuncional.Description = "" Then
                        supSMsgBox("Grupo Funcional não cadastrado.", 48)
                        mskcdGrupoFuncional.Text = "0"

                        If panCopia.Visible = False Then
                            TrocaTab(SSTab1, 1)
                            supVoltaCampo(mskcdGrupoFuncional)
                        End If

                        Exit Sub
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the schedule code against the Horario table through its description.
    ''' </summary>
    Public Sub mskcdHorario_Leave()
        Try
            If Not supValidaCampo(mskcdHorario) Then Exit Sub
            ' Outside matricula 999999 an empty schedule clears the description and stops. Zero is
            ' accepted with an empty description.
            If Not Val(mskCdMatricula.Text) = 999999 Then
                If Not supCampoPreenchido(mskcdHorario) Then
                    mskcdHorario.Description = ""
                    Exit Sub
                End If
            End If

            mskcdHorario.Description = ""

            If Val(mskcdHorario.Text) = 0 Then Exit Sub

            If Not supValidaCampo(mskcdHorario) Then Exit Sub

            ' An empty description from BuscaDescricao is treated as "schedule not registered".
            mskcdHorario.Description = BuscaDescricao("Horario", mskcdHorario.Text, "cdHorario", "dsHorario", "")

            If mskcdHorario.Description = "" Then
                supSMsgBox("Horário não cadastrado.", 48)
                supVoltaCampo(mskcdHorario)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the work location. The location must be marked as usable, still active, linked to
    ''' the main organogram and allowed for the current user; after these checks the accounting cost
    ''' centre is read.
    ''' </summary>
    Public Sub mskcdLocal_Leave()
        Dim rLeitura As DAORecordset
        Try
            If Not supValidaCampo(mskCdLocal) Then Exit Sub

            If Not Val(mskCdMatricula.Text) = 999999 Then
                If Not supCampoPreenchido(mskCdLocal) Then
                    mskCdLocal.Description = ""
                    Exit Sub
                End If
            End If

            ' Blank or "0" skips every location check and leaves the current description
            ' untouched.
            If mskCdLocal.Text <> "" And mskCdLocal.Text <> "0" Then
                mskCdLocal.Description = LeLocal(mskCdLocal.Text)

                ' A location whose description is exactly "DESATIVADOS-9999" is refused before any
                ' database check.
                If mskCdLocal.Description = "DESATIVADOS-9999" Then
                    supSMsgBox("Local não permite vinculação de funcionários.", 48)
                    supVoltaCampo(mskCdLocal)
                    Exit Sub
                End If

                ' The query requires dtDesativacaoLocal to be null, so a deactivated location is
                ' reported as not registered.
                If supCreateRecordset(
                        "SELECT * " & vbNewLine &
                        "                                FROM Local " & vbNewLine &
                        "                               WHERE cdLocal = " & Val(mskCdLocal.Text) &
                        " And dtDesativacaoLocal is null",
                        0,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.Snapshot,
                        glbPlataforma,
                        rLeitura) Then
                    If rLeitura.EOF Then
                        supSMsgBox("Local não cadastrado.", 48)
                        supVoltaCampo(mskCdLocal)
                        Exit Sub
                    Else
                        rLeitura.Close()
                    End If
                End If

                ' The count of lstLotacao read right after LeituraLotacaoLocal decides the
                ' organogram check; zero entries means the location is refused.
                LeituraLotacaoLocal(mskCdLocal.Text)

                If lstLotacao.ListCount = 0 Then
                    supSMsgBox("Local deve estar vinculado ao Organograma Principal.", 48)
                    supVoltaCampo(mskCdLocal)
                    Exit Sub
                End If

                ' When LIB_UsuarioLocal returns True, the current user (glbCdUsuario) must have a
                ' UsuarioLocal row for this location. A missing row returns focus to the field but
                ' does not exit.
                If LIB_UsuarioLocal() Then
                    If supCreateRecordset("Select * from UsuarioLocal where cdUsuario =" & glbCdUsuario & " and cdLocal = " & Val(mskCdLocal.Text),
                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rLeitura) Then
                        If rLeitura.EOF Then
                            supSMsgBox("Usuário com acesso restrito por lotação.", 48)
                            supVoltaCampo(mskCdLocal)
                        End If
                        rLeitura.Close()
                    End If
                End If

                ' Runs for every location that passed the checks above, including after the
                ' user-access message.
                LeituraCCustoContabil()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the cheque location with the same rules as the work location. The organogram link
    ''' is checked directly against Lotacao, and no cost centre is read.
    ''' </summary>
    Public Sub mskcdLocalCCheque_Leave()
        Dim rLeitura As DAORecordset
        Try
            If Not supValidaCampo(mskcdLocalCCheque) Then Exit Sub

            If Not Val(mskCdMatricula.Text) = 999999 Then
                If Not supCampoPreenchido(mskcdLocalCCheque) Then
                    mskcdLocalCCheque.Description = ""
                    Exit Sub
                End If
            End If

            ' Cleared first, so a blank or "0" code leaves the field with no description.
            mskcdLocalCCheque.Description = ""

            If mskcdLocalCCheque.Text <> "" And mskcdLocalCCheque.Text <> "0" Then
                ' The active-location check comes before the description lookup, so an inactive
                ' code never shows a description.
                If supCreateRecordset(
                        "SELECT * " & vbNewLine &
                        "                            FROM Local " & vbNewLine &
                        "                           WHERE cdLocal = " & Val(mskcdLocalCCheque.Text) &
                        " And dtDesativacaoLocal is null",
                        0,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.Snapshot,
                        glbPlataforma,
                        rLeitura) Then
                    If rLeitura.EOF Then
                        supSMsgBox("Local não cadastrado.", 48)
                        supVoltaCampo(mskcdLocalCCheque)
                        Exit Sub
                    Else
                        rLeitura.Close()
                    End If
                End If

                mskcdLocalCCheque.Description = LeLocal(mskcdLocalCCheque.Text)

                ' Requires a Lotacao row pairing glbcdOrganogramaPrincipal with this location.
                If supCreateRecordset(String.Format(
                                      "SELECT * " & vbNewLine &
                                      "                             FROM Lotacao " & vbNewLine &
                                      "                            WHERE cdOrganograma = {0}" & vbNewLine &
                                      "                              AND cdLocal       = {1}",
                                        glbcdOrganogramaPrincipal,
                                        Val(mskcdLocalCCheque.Text)
                                      ),
                                      0,
                                      glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC,
                                      TipoRecordset.Snapshot,
                                      glbPlataforma,
                                      rLeitura) Then
                    If rLeitura.EOF Then
                        supSMsgBox("Local deve estar vinculado ao Organograma Principal.", 48)
                        supVoltaCampo(mskcdLocalCCheque)
                        rLeitura.Close()
                        Exit Sub
                    Else
                        rLeitura.Close()
                    End If
                End If

                ' Same per-user restriction as the work location; the message returns focus, but
                ' the handler still ends normally.
                If LIB_UsuarioLocal() Then
                    If supCreateRecordset(
                        String.Format(
                            "SELECT *" & vbNewLine &
                            "                                FROM UsuarioLocal " & vbNewLine &
                            "                               WHERE cdUsuario = {0} " & vbNewLine &
                            "                                 AND cdLocal   = {1}",
                            glbCdUsuario,
                            Val(mskcdLocalCCheque.Text)
                            ),
                        0,
                        glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC,
                        TipoRecordset.Snapshot,
                        glbPlataforma,
                        rLeitura) Then
                        If rLeitura.EOF Then
                            supSMsgBox("Usuário com acesso restrito por lotação.", 48)
                            supVoltaCampo(mskcdLocalCCheque)
                        End If
                        rLeitura.Close()
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
