Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GARMETIX.Financeira.Dominio
Imports VisualBasic6_Support
Partial Public Class frmPosicaoEmpenho
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Hides the form and then releases clsGrupoUnidadeGestora, so no handler that dereferences
    ''' that object may run after unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Me.Hide()
        clsGrupoUnidadeGestora = Nothing

    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' Opens the UG lookup limited to single units (SomenteUG), with an empty extra argument.
        clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.SomenteUG, "")

    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        ' If the unit-group check rejects the typed code, the handler stops before the
        ' user-permission check.
        If Not clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.SomenteUG, False) Then Exit Sub

        ' A glbPermissaoUG of 9999 skips the check, and any other value restricts the user to
        ' exactly that unit. For example, with permission 12, "0012" passes because Val gives 12,
        ' while "0013" is refused and focus returns to the field.
        If glbPermissaoUG <> 9999 Then
            If Val(mskcdUG.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation + vbOKOnly)
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
        End If

    End Sub

    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave

        If supValidaCampo(mskdtMes) AndAlso supCampoPreenchido(mskdtMes) Then

            ' Values above 12 are rejected unless they equal 99, so 13 fails and 99 is accepted.
            If Val(mskdtMes.Text) > 12 AndAlso Val(mskdtMes.Text) <> 99 Then
                supSMsgBox("M1604 - Mês Inválido!", vbExclamation + vbOKOnly)
                supVoltaCampo(mskdtMes)
                Exit Sub
            End If

            If Val(mskdtMes.Text) <> 99 Then

                ' locExercicio gets "01 de", the text funMesExtenso returns for the month, and the
                ' year of glbDtMovimento. The label shows the month text and that year joined by
                ' "/".
                locExercicio = "01 de " & Trim(funMesExtenso(Val(mskdtMes.Text))) & " de " & Year(VariaveisGlobais.glbDtMovimento)
                lblMesExtenso.Caption = funMesExtenso(Val(mskdtMes.Text)) & "/" & Year(VariaveisGlobais.glbDtMovimento)

            Else
                ' For 99 only the label changes, and locExercicio keeps its previous value.
                lblMesExtenso.Caption = "Todos"
            End If

        End If

    End Sub

    Private Sub mskSubempenho_Leave() Handles mskSubempenho.Leave

        Dim snpSubempenho As DAORecordset

        If supValidaCampo(mskSubempenho) Then
            If mskSubempenho.Text <> "" Then

                ' The empenho number is left-padded with zeros to six characters and its single
                ' quotes are doubled, so "42" becomes '000042'. The subempenho sequence is
                ' inserted as Val of the field.
                glbSQL = "Select dtAnoEmissao From Subempenho Where dtAnoEmissao =" & locAnoMvto & _
                " And nrEmpenho =" & "'" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'" & "And nrSequenciaSubempenho = " & Val(mskSubempenho.Text)
                ' If the recordset cannot be created, the pointer is restored and the handler
                ' leaves without any other message.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpSubempenho) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' No row means this empenho/subempenho pair does not exist in locAnoMvto. The
                ' recordset is closed on both branches, and focus is sent back to the empenho
                ' number field, not the subempenho field.
                If snpSubempenho.EOF Then
                    supSMsgBox("M1702 - Subempenho não Cadastrado!", vbExclamation + vbOKOnly)
                    snpSubempenho.Close()
                    supVoltaCampo(txtnrEmpenho)
                    Exit Sub
                Else
                    snpSubempenho.Close()
                End If

            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' Lets pending UI messages be processed before the fields are read.
        VB6Methods.DoEvents6()

        ' Nothing is printed unless an empenho number is filled. For the subempenho option, a
        ' specific number (anything but 999999) also needs the subempenho field filled.
        If supCampoPreenchido(txtnrEmpenho) Then
            If txtTipoOpcao.Text = "Posição Subempenho" Then
                If txtnrEmpenho.Text = "999999" Then
                Else
                    If Not supCampoPreenchido(mskSubempenho) Then Exit Sub
                End If
            End If

            If supCampoPreenchido(mskdtMes) Then

                ' An empty subempenho becomes "0" so the log text and later Val calls have a
                ' value.
                If mskSubempenho.Text = "" Then mskSubempenho.Text = "0"
                glbFuncao = Me.Caption
                ' The log text comes out as, for example, "Relatório: empenho 123, subempenho 2",
                ' or "Relatório: empenho 123 " for the empenho option. Printing goes on only if
                ' funIncluiLogConsulta returns True.
                glbServico = "Relatório: empenho " & txtnrEmpenho.Text & If(txtTipoOpcao.Text = "Posição Subempenho", ", subempenho " & _
                                                                                       mskSubempenho.Text, " ")

                If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then

                    ' Reads the configuration of the current loccdRelatorio. Only a first
                    ' parameter of "S" sets locidNumeraLancamento to "S", and every other value
                    ' gives "N".
                    ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)
                    Select Case ConfiguracaoRelatorio.CodigoItemInformadoParametro1
                        Case "S"
                            locidNumeraLancamento = "S"
                        Case Else
                            locidNumeraLancamento = "N"
                    End Select


                    ' Imprime stays disabled after this run, and sbbButtonBar_Limpa is the handler
                    ' here that turns it back on.
                    sbbButtonBar.ButtonEnabled("Imprime") = False
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbArrowHourglass

                    glbSQL = "SELECT ValoresEmpenho.cdUnidadeGestora, Empenho.dtAnoEmissao, Empenho.nrEmpenho, Empenho.dtEmissaoEmpenho, dtAnoLicitacao, dtAnoContrato,"
                    glbSQL = glbSQL & "cdTipoEmpenho, idRecurso, cdTipoLicitacao, nrLicitacao, cdObjetoDespesa, "
                    glbSQL = glbSQL & "nrSolicitacao, dtAnoProcessoCompra, nrProcessoCompra, cdFornecedor, cdDespesa, cdDespesaSecundaria, cdCatEmpenho, "
                    glbSQL = glbSQL & "dtConvenio, nrContrato, dtPrestacaoContas, dtHomologacao, cdConvenio, idEducacao, cdFonteRecurso, "
                    glbSQL = glbSQL & "cdContraFonteRecurso, dtMesCompetenciaDespesa, "
                    glbSQL = glbSQL & "dtAnoCompetenciaDespesa, idRestabelecimento, cdBemObrigacao, "
                    ' The aplicação code is read through a function in the database named
                    ' glbPrefixoPPA followed by "PPA", with the three-part dbo name.
                    glbSQL = glbSQL & " " & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(cdAplicacao) as cdAplicacao , nrContratoSuperior, cdTipoDespesaFUNDEB, "
                    glbSQL = glbSQL & " nrConvenioSuperior "

                    ' The option text picks the last columns and the FROM list: cdTCE for empenho,
                    ' or subempenho sequence, issue date and vlSaldoDotacao plus the Subempenho
                    ' table.
                    If txtTipoOpcao.Text = "Posição Empenho" Then
                        glbSQL = glbSQL & ", cdTCE "
                        glbSQL = glbSQL & " From Empenho, ValoresEmpenho "
                    End If

                    If txtTipoOpcao.Text = "Posição Subempenho" Then
                        glbSQL = glbSQL & ", Subempenho.nrSequenciaSubempenho, dtEmissaoSubempenho, vlSaldoDotacao "
                        glbSQL = glbSQL & "From Empenho, Subempenho, ValoresEmpenho "
                    End If

                    ' 999999 lists every empenho of the year in the unit group, and any other
                    ' number filters on that one padded number.
                    If txtnrEmpenho.Text = "999999" Then

                        If txtTipoOpcao.Text = "Posição Empenho" Then
                            ' The all-empenhos query keeps only cdTipoEmpenho below 5 and joins
                            ' ValoresEmpenho rows whose nrSequenciaSubempenho is 0, on year,
                            ' number and unit.
                            glbSQL = glbSQL & " Where Empenho.dtAnoEmissao = " & locAnoMvto & " And cdTipoEmpenho < 5"
                            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
                            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho And ValoresEmpenho.nrSequenciaSubempenho = 0"
                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                            ' Month 99 drops the month filter, while 3, for example, adds
                            ' month(dtEmissaoEmpenho) = 3.
                            If Val(mskdtMes.Text) <> 99 Then
                                glbSQL = glbSQL & " AND month(dtEmissaoEmpenho) = " & Val(mskdtMes.Text)
                            End If

                            glbSQL = glbSQL & " ORDER BY Empenho.nrEmpenho"

                        Else
                            ' The all-subempenhos query excludes cdTipoEmpenho 1 and pairs each
                            ' subempenho with the ValoresEmpenho row of the same sequence. Its
                            ' month filter uses the subempenho issue date, not the empenho date.
                            glbSQL = glbSQL & " Where Empenho.dtAnoEmissao = " & locAnoMvto
                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Subempenho.cdUnidadeGestora"
                            glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = Empenho.dtAnoEmissao And cdTipoEmpenho <> 1"
                            glbSQL = glbSQL & " AND Empenho.nrEmpenho = Subempenho.nrEmpenho"
                            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
                            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
                            glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                            If Val(mskdtMes.Text) <> 99 Then
                                glbSQL = glbSQL & " AND month(Subempenho.dtEmissaoSubempenho) = " & Val(mskdtMes.Text) & " "
                            End If

                            glbSQL = glbSQL & " ORDER BY Empenho.nrEmpenho, Subempenho.nrSequenciaSubempenho"
                        End If

                    Else
                        ' For a single empenho, the month field takes no part in the filter and no
                        ' ORDER BY is added.
                        If txtTipoOpcao.Text = "Posição Empenho" Then
                            glbSQL = glbSQL & " Where Empenho.dtAnoEmissao = " & locAnoMvto
                            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
                            glbSQL = glbSQL & " And Empenho.nrEmpenho ='" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
                            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho And ValoresEmpenho.nrSequenciaSubempenho = 0"
                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                        Else
                            glbSQL = glbSQL & " Where Empenho.dtAnoEmissao = " & locAnoMvto & " AND Empenho.nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Subempenho.cdUnidadeGestora"
                            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = Subempenho.dtAnoEmissao"
                            glbSQL = glbSQL & " AND Empenho.nrEmpenho = Subempenho.nrEmpenho"
                            glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = " & Val(mskSubempenho.Text)
                            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
                            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
                            glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
                            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                        End If
                    End If

                    ' snpRelatorio is declared outside this method. If it cannot be created, the
                    ' handler leaves with the pointer restored and Imprime still disabled.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpRelatorio) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If

                    ' An empty result shows a message. Otherwise ImprimeEmpenho runs while the
                    ' recordset is still open.
                    If snpRelatorio.EOF Then
                        supSMsgBox("M1950 - Não possui registros a serem impressos.", vbInformation + vbOKOnly)
                    Else
                        ImprimeEmpenho()
                    End If

                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    ' The recordset is closed only after printing, and supLimpaForm then resets
                    ' the form.
                    snpRelatorio.Close()

                    Call supLimpaForm(Me)

                End If

            End If

        End If

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        txtnrEmpenho.Text = ""
        mskdtMes.Text = "99"
        lblMesExtenso.Caption = "99 - Todos"
        txtnrEmpenho.Description = "999999 - Todos"

        ' Permission 9999 starts on glbCdUgCriacao, and any other value starts on the permitted
        ' unit. Both are formatted to four digits, so 7 becomes "0007".
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Reloads the unit-group object from the UG field so the inGrupoUnidadeGestora list used
        ' by the queries matches it.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        sbbButtonBar.ButtonEnabled("Imprime") = True

        mskdtMes.Enabled = True

        If txtTipoOpcao.Text = "Posição Subempenho" Then
            mskSubempenho.Enabled = True
            mskSubempenho.Text = ""
        End If

        ' Any option text other than "Posição Empenho" gives report code 53.
        If txtTipoOpcao.Text = "Posição Empenho" Then
            loccdRelatorio = 49
        Else
            loccdRelatorio = 53
        End If

        ' The report titles take the option text, with an empty second line.
        locdsTitulo1 = txtTipoOpcao.Text
        locdsTitulo2 = ""

        supVoltaCampo(mskcdUG)

    End Sub

    ''' <summary>
    ''' Only the "Configura" event is handled. Any exception is shown as a translated error message
    ''' instead of propagating.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select
        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)

        End Try
    End Sub

    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        ' Moving down from 99, or from any value above 12, jumps to 12. Otherwise the value goes
        ' down by one with a floor of 1, giving the chain 99, 12, 11 and so on down to 1, which
        ' stays 1.
        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        Else
            If Val(mskdtMes.Text) > 1 Then mskdtMes.Text = Val(mskdtMes.Text) - 1
        End If

        ' The label is refreshed after each step, as in mskdtMes_Leave, but locExercicio is not.
        If Val(mskdtMes.Text) <> 99 Then
            lblMesExtenso.Caption = funMesExtenso(Val(mskdtMes.Text)) & "/" & Year(VariaveisGlobais.glbDtMovimento)
        Else
            lblMesExtenso.Caption = "Todos"
        End If

    End Sub

    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        ' Moving up mirrors moving down: 12 goes to 99, values below 12 go up by one, and 99 stays
        ' 99.
        If Val(mskdtMes.Text) = 12 Then
            mskdtMes.Text = "99"
        Else
            If Val(mskdtMes.Text) < 12 Then mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If

        If Val(mskdtMes.Text) <> 99 Then
            lblMesExtenso.Caption = funMesExtenso(Val(mskdtMes.Text)) & "/" & Year(VariaveisGlobais.glbDtMovimento)
        Else
            lblMesExtenso.Caption = "Todos"
        End If

    End Sub

    Private Sub txtNrEmpenho_ButtonClick() Handles txtnrEmpenho.ButtonClick

        ' Places the parameter window relative to the empenho field and the form, using fixed
        ' offsets. The chosen UG is passed through glbcdUGArgumento.
        glbTopCalendario = txtnrEmpenho.Top + Me.Top + 1260
        glbLeftCalendario = txtnrEmpenho.Left + txtnrEmpenho.Width + Me.Left + 270
        If glbLeftCalendario > Screen6.Height Then glbLeftCalendario = glbLeftCalendario - 2655
        glbcdUGArgumento = Val(mskcdUG.Text)

        If txtTipoOpcao.Text = "Posição Empenho" Then
            ' The lookup form's service label follows the option text.
            CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Empenho"
        ElseIf txtTipoOpcao.Text = "Posição Subempenho" Then
            CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Subempenho"
        End If

        If txtTipoOpcao.Text = "Posição Subempenho" Then
            If txtnrEmpenho.Text = "" Then
            Else
                supVoltaCampo(mskSubempenho)
            End If
        End If

        ' A non-empty glbItemSelect holds the chosen item. supRetiraRetorno is called once for the
        ' empenho number and, for the subempenho option, a second time for the subempenho.
        If glbItemSelect <> "" Then

            txtnrEmpenho.Text = supRetiraRetorno()

            If txtTipoOpcao.Text = "Posição Subempenho" Then mskSubempenho.Text = supRetiraRetorno()

            ' glbItemSelect is reset to Null so a later click does not reuse the same selection.
            glbItemSelect = VB6VariantMethods.Null6

            ' Sends one TAB, or two for the subempenho option, to move focus past the filled
            ' fields.
            modRotinas.SendKeys("{TAB}", False)
            If txtTipoOpcao.Text = "Posição Subempenho" Then modRotinas.SendKeys("{TAB}", False)

        Else
            Exit Sub
        End If

    End Sub

    Private Sub txtNrEmpenho_Leave() Handles txtnrEmpenho.Leave

        Dim snpEmpenho As DAORecordset

        If supValidaCampo(txtnrEmpenho) AndAlso supCampoPreenchido(txtnrEmpenho) Then

            If txtnrEmpenho.Text = "" Then
                supSMsgBox("M2605 - Informação Obrigatória!", vbExclamation + vbOKOnly)
                supVoltaCampo(txtnrEmpenho)
                Exit Sub

            ElseIf txtnrEmpenho.Text = "999999" Then
                ' 999999 clears and disables the subempenho field and skips the lookup. Any other
                ' number clears the description and must exist in locAnoMvto within the unit
                ' group.
                mskSubempenho.Text = ""
                mskSubempenho.Enabled = False
                txtnrEmpenho.Description = "999999 - Todos"
                Exit Sub
            Else
                txtnrEmpenho.Description = ""

                ' Uses the same six-character zero padding and quote doubling as the other empenho
                ' filters.
                glbSQL = "Select * From Empenho Where dtAnoEmissao = " & locAnoMvto & " And nrEmpenho = " & "'" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpEmpenho) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' A missing empenho shows a message and returns focus to the field, and the
                ' recordset is closed on both branches.
                If snpEmpenho.EOF Then
                    snpEmpenho.Close()
                    supSMsgBox("M1702 - Empenho não Cadastrado!", vbExclamation + vbOKOnly)
                    supVoltaCampo(txtnrEmpenho)
                    Exit Sub
                Else
                    snpEmpenho.Close()
                End If
            End If

        End If

    End Sub

    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change


        ' Makes sure the form is loaded before its controls are changed.
        VB6Methods.Load6(Me)

        If txtTipoOpcao.Text = "Posição Empenho" Then
            Me.Caption = "Posição de Empenho"
            loccdRelatorio = 49
            ' Only the empenho option hides mskSubempenho, and the subempenho branch does not set
            ' it visible again.
            mskSubempenho.Visible = False
        End If

        If txtTipoOpcao.Text = "Posição Subempenho" Then
            Me.Caption = "Posição de Subempenho"
            loccdRelatorio = 53
        End If

    End Sub

End Class
