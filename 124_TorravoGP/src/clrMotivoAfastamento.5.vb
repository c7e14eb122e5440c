' Code behind the absence-reason maintenance screen, holding field validations, click handlers and
' record navigation. Most handlers check a field with supValidaCampo and report any exception
' through supTrataErro. Interval periods live in two containers: glfIntervalosAtuais holds the
' record's current periods, and glfIntervalosEdicao is a working copy. cmdConsultaIntervalo_Click
' fills that copy and opens the period frame, and cmbPeriodosOK_Click or cmbPeriodosCancelar_Click
' either writes it back or discards it. The first/previous/next/last buttons call
' AtualizaIntervalo before moving, so the values on screen are stored before another interval is
' shown.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary
Imports VBLibrary
Imports GP.DAO
Imports GP.Comum
Imports GARMETIX.GP.AcessoDados.DAO.Entidades
Imports GARMETIX.GP.AcessoDados.ERP.DAO
Imports GARMETIX.GP.AcessoDados.ERP.DAO.ESocial
Imports GARMETIX.GP.AcessoDados.ERP.DAO.IRRF
Imports GARMETIX.GP.Utils

Partial Public Class clrMotivoAfastamento
    Inherits SUControlador

    ''' <summary>
    ''' Validates the temporary-absence eSocial reason code and fills its description from
    ''' esocial_motivo_afastamento. Any Exit Function before the last Return gives the Boolean
    ''' default, False.
    ''' </summary>
    Private Function funValidaCampoMskMotivoDoAfastamentoTemporario() As Boolean

        Dim BlnValida As Boolean

        BlnValida = False

        If supValidaCampo(mskMotivoDoAfastamentoTemporario) = False Then

            Exit Function

        End If

        ' When the SEFIP checkbox is ticked, the reason must be filled in; an empty field fails
        ' validation here.
        If ChkInConsideraSEFIP.Value = 1 AndAlso supCampoPreenchido(mskMotivoDoAfastamentoTemporario) = False Then

            Exit Function

        End If

        ' This check only applies when a previous eSocial reason was above zero and the typed
        ' value evaluates to zero; for example, "0" or a blank gives Val = 0.
        If GlfMotivoAfasteSocialAnt > 0 And ((Val(mskMotivoDoAfastamentoTemporario.Text) = 0)) Then
            If VerificaeSocialFila() Then ''Mantis 15975 - 19/01/2022 - Verificação se existe movimento eSocial para as Cessões ou Requisições de pessoal.
                supSMsgBox("Existe Movimento Gerado para o eSocial, o Motivo não pode ser Zerado.", vbExclamation)
                supVoltaCampo(mskMotivoDoAfastamentoTemporario)
            End If
        End If

        Dim daoEmpresa As Global.GP.DAO.EmpresaDAO = New Global.GP.DAO.EmpresaDAO(glbDatabaseEmpresaODBC)
        Dim codigo As String = daoEmpresa.ObterCodigoNaturezaJuridica()

        ' If the company's legal-nature code is in ListaNaturezaJuridicaAdmPublica and the reason
        ' is "14", the user is sent to the assignment-movement screen instead.
        If Array.IndexOf(ListaNaturezaJuridicaAdmPublica, codigo) > -1 AndAlso mskMotivoDoAfastamentoTemporario.Text = "14" Then
            supSMsgBox("Esta opção não é válida. Utilize a tela de ""Movimento de Cessão"" para esta operação", vbExclamation)
            Exit Function
        End If

        ' Single quotes are doubled so the typed text stays inside one SQL string literal.
        If Not supCreateRecordset("select PKID, CD_MOTIVO_AFASTAMENTO,DS_DESCRICAO from esocial_motivo_afastamento where CD_MOTIVO_AFASTAMENTO = '" & Replace(mskMotivoDoAfastamentoTemporario.Text, "'", "''") & "'",
                              0,
                              glbDataBase,
                              glbDataBaseODBC,
                              TipoRecordset.snpWorkview,
                              glbPlataforma,
                              snpWork) Then

            Exit Function

        End If

        ' An unknown code clears both the code and its description before focus returns to the
        ' field.
        If snpWork.EOF Then

            mskMotivoDoAfastamentoTemporario.Clear()
            txtDsAfastamentoTempESocial.Clear()

            supSMsgBox("Motivo do Afastamento para o Esocial não cadastrado.", vbExclamation)
            supVoltaCampo(mskMotivoDoAfastamentoTemporario)

        Else

            ' A found row replaces the typed text with the code as stored, and shows its
            ' description.
            mskMotivoDoAfastamentoTemporario.Text = CStr(snpWork("CD_MOTIVO_AFASTAMENTO").Value)
            txtDsAfastamentoTempESocial.Text = CStr(snpWork("DS_DESCRICAO").Value)

        End If

        If ChkInConsideraSEFIP.Value <> 1 And mskMotivoDoAfastamentoTemporario.Text = "" Then

        End If

        BlnValida = True

        Return BlnValida

    End Function

    ''' <summary>
    ''' Resets the assignment-related fields to their defaults and then enables or disables them
    ''' together according to parHabilita.
    ''' </summary>
    Public Sub subHabilitaCamposMovCedencia(ByVal parHabilita As Boolean)

        ' Only when disabling does the month range go back to 1 through 9999, the same bounds the
        ' last-interval button uses, and LeituraIntervalo then reloads the intervals.
        If parHabilita = False Then
            mskvlMesesMinimo.Text = "1"
            mskvlMesesMaximo.Text = "9999"
            Call LeituraIntervalo()
        End If
        mskcdTipoMedia.Text = "0"
        mskcdVerba4.Text = "0"
        chkinBloqueioAfastamento.Value = 0
        chkinAfastMaternidadeFundoPrev.Value = 0
        msknrDiasReincidenciaAfast.Text = "0"
        msknrMesCalculo.Text = "0"
        chkinPagaSalFamInicio.Value = 0

        ChkInConsideraSEFIP.Value = 0
        ChkConsideraAuxDoencaINSS.Value = 0
        mskReincidenciaSefip.Clear()
        mskcdRais.Text = "0"
        chkinPerdeFerias.Value = 0
        chkInSuspendeFerias.Value = 0
        chkInterrompeFerias.Value = 0
        chkAlteracaoDtPeriodoAquisitivo.Value = 0
        txtcdFGTS.Clear()
        txtcdRetornoSefip.Clear()
        chkinPerde13Sal.Value = 0
        chkPerdeAdiantamento.Value = 0
        chkAvaliacao.Value = 0
        chkinPerdeValeTransporte.Value = 0
        chkinGeraVacancia.Value = 0
        chkInPerdeContribSindical.Value = 0

        mskcdTipoMedia.Enabled = parHabilita
        mskcdVerba4.Enabled = parHabilita
        mskcdVerba4.Enabled = parHabilita
        fraVerba4.Enabled = parHabilita
        chkinBloqueioAfastamento.Enabled = parHabilita
        chkinAfastMaternidadeFundoPrev.Enabled = parHabilita
        msknrDiasReincidenciaAfast.Enabled = parHabilita
        msknrMesCalculo.Enabled = parHabilita
        chkinPagaSalFamInicio.Enabled = parHabilita

        ChkInConsideraSEFIP.Enabled = parHabilita
        ' These three fields stay disabled whatever parHabilita is, though their contents are
        ' still cleared above.
        mskReincidenciaSefip.Enabled = False
        ChkConsideraAuxDoencaINSS.Enabled = parHabilita
        mskvlMesesMinimo.Enabled = parHabilita
        mskvlMesesMaximo.Enabled = parHabilita
        cmdConsultaIntervalo.Enabled = parHabilita
        cmdPrimeiroIntervalo.Enabled = parHabilita
        cmdIntervaloAnterior.Enabled = parHabilita
        cmdProximoIntervalo.Enabled = parHabilita
        cmdUltimoIntervalo.Enabled = parHabilita
        mskcdRais.Enabled = parHabilita

        chkinPerdeFerias.Enabled = parHabilita
        chkInSuspendeFerias.Enabled = parHabilita
        chkInterrompeFerias.Enabled = parHabilita
        chkAlteracaoDtPeriodoAquisitivo.Enabled = parHabilita
        txtcdFGTS.Enabled = False
        txtcdRetornoSefip.Enabled = False
        chkinPerde13Sal.Enabled = parHabilita
        chkPerdeAdiantamento.Enabled = parHabilita
        chkAvaliacao.Enabled = parHabilita
        chkinPerdeValeTransporte.Enabled = parHabilita
        chkinGeraVacancia.Enabled = parHabilita
        chkInPerdeContribSindical.Enabled = parHabilita


    End Sub

    ''' <summary>
    ''' Each of these Leave handlers only runs supValidaCampo on its checkbox; the early Exit Sub
    ''' leaves the outcome to that routine.
    ''' </summary>
    Public Sub chkinPerde13Sal_Leave()

        Try

            If supValidaCampo(chkinPerde13Sal) = False Then
                Exit Sub

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' On leaving the last field, the form switches to tab 1 and puts focus on mskcdVerba0. This
    ''' happens only when validation passes.
    ''' </summary>
    Public Sub chkInPerdeContribSindical_Leave()

        Try

            If supValidaCampo(chkInPerdeContribSindical) = False Then

                Exit Sub

            End If

            TrocaTab(SSTab1, 1)

            supVoltaCampo(mskcdVerba0)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' The period-change checkbox is cleared on every click. It can be used only while "loses
    ''' vacation" is ticked, and is disabled otherwise.
    ''' </summary>
    Public Sub chkinPerdeFerias_Click()

        Try

            If chkinPerdeFerias.Value = 1 Then

                chkAlteracaoDtPeriodoAquisitivo.Value = 0

                chkAlteracaoDtPeriodoAquisitivo.Enabled = True

            Else

                chkAlteracaoDtPeriodoAquisitivo.Value = 0

                chkAlteracaoDtPeriodoAquisitivo.Enabled = False

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub chkinPerdeFerias_Leave()

        Try

            If supValidaCampo(chkinPerdeFerias) = False Then
                Exit Sub

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub chkinPerdeTempoServico_Leave()

        Try

            If supValidaCampo(chkinPerdeTempoServico) = False Then
                Exit Sub

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub chkinPerdeValeTransporte_Leave()

        Try

            If supValidaCampo(chkinPerdeValeTransporte) = False Then

                Exit Sub

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Suspend and interrupt are mutually exclusive. Ticking one unticks the other and clears the
    ''' period-change checkbox; unticking changes nothing else.
    ''' </summary>
    Public Sub chkInSuspendeFerias_Click()

        Try

            If chkInSuspendeFerias.Value = 1 Then

                chkInterrompeFerias.Value = 0

                chkAlteracaoDtPeriodoAquisitivo.Value = 0

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub chkInterrompeFerias_Click()

        Try

            If chkInterrompeFerias.Value = 1 Then

                chkInSuspendeFerias.Value = 0

                chkAlteracaoDtPeriodoAquisitivo.Value = 0

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub chkPagaProporcional_Leave()

        Try

            If supValidaCampo(chkPagaProporcional) = False Then

                Exit Sub

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub chkPagaProporcionalV_Leave()

        Try

            If supValidaCampo(chkPagaProporcionalV) = False Then

                Exit Sub

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub chkPerdeAdiantamento_Leave()

        Try

            If supValidaCampo(chkPerdeAdiantamento) = False Then
                Exit Sub

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Throws away the edited periods. When a minimum-month value is present, the saved set is
    ''' repositioned to that interval and redisplayed before the frame closes.
    ''' </summary>
    Public Sub cmbPeriodosCancelar_Click()

        Try

            Call glfIntervalosEdicao.DeleteAll()

            If Not mskvlMesesMinimo.Text = "" Then

                Call PosicionaIntervaloSelecionado(Val(mskvlMesesMinimo.Text))

                Call PreencheIntervaloSelecionado(glfIntervalosAtuais)

            End If

            fraPeriodoIntervalo.Visible = False

            fraPeriodoIntervalo.Enabled = False

            ' Turns the other frames back on after they were disabled when the period editor
            ' opened.
            Call HabilitaFrames(True)

            Call supVoltaCampo(mskvlMesesMinimo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Accepts the edited periods. Rows whose NrDiasDe is zero are dropped, and the remainder
    ''' replaces glfIntervalosAtuais.
    ''' </summary>
    Public Sub cmbPeriodosOK_Click()

        Try

            Dim intIndex As Short

            ' The cursor position in the editing set is saved here and later restored on the
            ' current set after the copy.
            intIndex = glfIntervalosEdicao.Index

            ' The current set is emptied before validation, so the copy at the end is its only
            ' source of rows.
            Call glfIntervalosAtuais.DeleteAll()

            glfIntervalosEdicao.MoveFirst()

            ' The loop calls MoveNext only when it keeps a row; the delete branch relies on Delete
            ' for positioning. For example, rows with NrDiasDe 0, 30 and 0 leave only the 30 row.
            While Not glfIntervalosEdicao.EOF

                If glfIntervalosEdicao.FieldByName("NrDiasDe").AsInteger = 0 Then

                    Call glfIntervalosEdicao.Delete()

                Else

                    glfIntervalosEdicao.MoveNext()

                End If

            End While

            ' If every row was blank, the user is asked for periods and the editing frame stays
            ' open.
            If glfIntervalosEdicao.Count = 0 Then

                Call supSMsgBox("Informe os Períodos de Intervalos.", vbExclamation)

                Exit Sub

            End If

            Call glfIntervalosAtuais.LoadFromContainer(glfIntervalosEdicao, "", False)

            glfIntervalosAtuais.Index = intIndex

            Call PreencheIntervaloSelecionado(glfIntervalosAtuais)

            fraPeriodoIntervalo.Visible = False

            fraPeriodoIntervalo.Enabled = False

            Call HabilitaFrames(True)

            Call supVoltaCampo(mskvlMesesMinimo)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Loads the record whose code is the highest one below the current code. The button and
    ''' hourglass are reset on each early exit and on success.
    ''' </summary>
    Public Sub cmdAfastamentoAnterior_Click()

        Try

            cmdAfastamentoAnterior.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select * from MotivoAfastamento where CdAfastamento in"

            ' With current code 10 and stored codes 3, 7 and 12, the subquery gives 7. A blank
            ' code makes Val return 0, which compares against codes below 0.
            glbSQL = glbSQL & " (Select max(cdAfastamento) from MotivoAfastamento " &
                              "where CdAfastamento < " & CStr(Val(mskcdAfastamento.Text)) & ")"

            If Not supCreateRecordset(glbSQL,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.snpWorkview,
                                  glbPlataforma,
                                  snpMotivoAfastamento) Then

                cmdAfastamentoAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            If snpMotivoAfastamento.EOF Then

                cmdAfastamentoAnterior.Enabled = True

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            ' The MAX subquery gives one value. On that result, MovePrevious moves before the
            ' first row, and the BOF check below moves back onto it.
            If mskcdAfastamento.Text = "" Then

                snpMotivoAfastamento.MoveLast(0)

            Else

                snpMotivoAfastamento.MovePrevious()

            End If

            If snpMotivoAfastamento.BOF Then

                snpMotivoAfastamento.MoveFirst()
            End If

            mskcdAfastamento.Text = CStr(snpMotivoAfastamento("cdAfastamento").Value)

            ' Leitura fills the form for the chosen code. The button-bar permissions are then
            ' recomputed, and the code field is locked for the loaded record.
            Call Leitura()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(MyBase.Form, False, False)

            sbbButtonBar.Buttons("Limpa").Enabled = True

            mskcdAfastamento.Enabled = False

            supVoltaCampo(txtdsAfastamento)

            cmdAfastamentoAnterior.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' All four interval buttons first store the displayed interval, then move from the current
    ''' minimum months in the named direction and redisplay. First passes 0 and last passes 9999.
    ''' </summary>
    Public Sub cmdIntervaloAnterior_Click()

        Try

            Call AtualizaIntervalo()

            Call NavegaIntervalo(Val(mskvlMesesMinimo.Text), "Anterior")

            Call PreencheIntervaloSelecionado(glfIntervalosAtuais)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub cmdPrimeiroIntervalo_Click()

        Try

            Call AtualizaIntervalo()

            Call NavegaIntervalo(0, "Primeiro")

            Call PreencheIntervaloSelecionado(glfIntervalosAtuais)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub cmdProximoIntervalo_Click()

        Try

            Call AtualizaIntervalo()

            Call NavegaIntervalo(Val(mskvlMesesMinimo.Text), "Proximo")

            Call PreencheIntervaloSelecionado(glfIntervalosAtuais)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    Public Sub cmdUltimoIntervalo_Click()

        Try

            Call AtualizaIntervalo()

            Call NavegaIntervalo(9999, "Ultimo")

            Call PreencheIntervaloSelecionado(glfIntervalosAtuais)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Creates the single parameter row in locParametrosTCE with four double fields, after the TCE
    ''' trigger factory is initialised.
    ''' </summary>
    Protected Sub Form_Initialize_VB6()


        Try

            Call FactoryTriggerTCE_Initialize()

            With locParametrosTCE

                Call .Insert()

                Call .AddField("cdAfastamento", vbDouble)
                Call .AddField("sqIntervalo", vbDouble)
                Call .AddField("Form_Height", vbDouble)
                Call .AddField("CdTipoAfastamento", vbDouble)

            End With

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub Form_Paint()

        Try

            ' locPrimeiraVez lets Limpa_form run only on the first paint, not on every repaint.
            If locPrimeiraVez = True Then

                Call Limpa_form()

                locPrimeiraVez = False

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Opens the lookup for absence reasons. An empty glbItemSelect means nothing was chosen, so
    ''' focus returns to the code field and nothing is loaded.
    ''' </summary>
    Public Sub mskcdAfastamento_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Afastamento", "")

            If glbItemSelect <> "" Then

                mskcdAfastamento.Text = glbItemSelect

            Else

                Call supVoltaCampo(mskcdAfastamento)

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            If mskcdAfastamento.Text = "" Then

                Call supVoltaCampo(mskcdAfastamento)

            Else

                Call Leitura()

                Call supVoltaCampo(txtdsAfastamento)

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Looks up the average-type description. Zero is accepted without a description, while any
    ''' other code must exist.
    ''' </summary>
    Public Sub MskCdTipoMedia_Leave()

        Try

            If supValidaCampo(mskcdTipoMedia) = False Then

                Exit Sub

            End If

            mskcdTipoMedia.Description = BuscaTipoMedia(mskcdTipoMedia.Text)

            ' For a zero type, the method returns before ChkProrrogaMaternidade is touched, so its
            ' previous state remains.
            If Val(mskcdTipoMedia.Text) = 0 Then Exit Sub

            If mskcdTipoMedia.Description = "" Then

                Call supSMsgBox("Tipo de Média não cadastrado.", vbExclamation)

                Call supVoltaCampo(mskcdTipoMedia)

                Exit Sub

            End If

            ChkProrrogaMaternidade.Enabled = False

            ' For type "5" the maternity-extension checkbox is enabled unless mskcdVerba0 holds
            ' locverbaGPS. When enabled, its value is read from the stored reason: 1 ticks it,
            ' anything else clears it.
            If mskcdTipoMedia.Text = "5" Then

                If (locverbaGPS = Val(mskcdVerba0.Text)) Then
                    ChkProrrogaMaternidade.Enabled = False
                Else
                    ChkProrrogaMaternidade.Enabled = True

                    glbSQL = "Select inprorrogamaternidade from MotivoAfastamento "

                    glbSQL = glbSQL & " where MotivoAfastamento.CdAfastamento = " & CStr(Val(mskcdAfastamento.Text))

                    If Not supCreateRecordset(glbSQL,
                                          0,
                                          glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC,
                                          TipoRecordset.snpWorkview,
                                          glbPlataforma,
                                          snpMotivoAfastamento) Then

                        Exit Sub

                    End If

                    If Not snpMotivoAfastamento.EOF Then

                        ChkProrrogaMaternidade.Value = If(snpMotivoAfastamento("inprorrogamaternidade").Value = 1, 1, 0)

                    End If

                    snpMotivoAfastamento.Close()
                End If


            Else

                ' Any other non-zero type disables and clears the extension checkbox.
                ChkProrrogaMaternidade.Enabled = False

                ChkProrrogaMaternidade.Value = 0

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub msknrDiasReincidenciaAfast_Leave()

        Try

            If (supValidaCampo(msknrDiasReincidenciaAfast) = False) Then

                Exit Sub

            End If

            ' A recurrence of more than zero days enables the option to disregard an earlier
            ' absence; zero or blank disables it and clears it.
            If (Val(msknrDiasReincidenciaAfast.Text) > 0) Then

                chkinDesconsideraAfastAnt.Enabled = True
            Else

                chkinDesconsideraAfastAnt.Enabled = False

                chkinDesconsideraAfastAnt.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub msknrMesCalculo_Leave()

        Try

            If (supValidaCampo(msknrMesCalculo) = False) Then

                Exit Sub

            End If

            ' The month is checked only when mskcdVerba4 is non-zero.
            If (Val(mskcdVerba4.Text) = 0) Then

                Exit Sub
            End If

            ' Only months 1 to 12 or the value 99 are accepted. For example, 13 and 0 show "Mês
            ' inválido.", and 99 passes.
            If (((Val(msknrMesCalculo.Text) > 0 And Val(msknrMesCalculo.Text) < 13)) Or Val(msknrMesCalculo.Text) = 99) = False Then

                Call supSMsgBox("Mês inválido.", vbExclamation)

                Call supVoltaCampo(msknrMesCalculo)

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the period editor on a copy of the current intervals. When there are none, a row
    ''' carrying the current absence code is inserted first so the editor is never empty.
    ''' </summary>
    Public Sub cmdConsultaIntervalo_Click()

        Try

            Call AtualizaIntervalo()

            If glfIntervalosAtuais.Count = 0 Then

                Call glfIntervalosAtuais.Insert()

                glfIntervalosAtuais.Fields("cdAfastamento").Value = Val(mskcdAfastamento.Text)

                Call glfIntervalosAtuais.SaveIndex()

            End If

            Call glfIntervalosEdicao.LoadFromContainer(glfIntervalosAtuais, "", False)

            Call subInicializarGridIntervalos()

            fraPeriodoIntervalo.Visible = True

            fraPeriodoIntervalo.Enabled = True

            ' The other frames are disabled while the editor is open, and OK or Cancel enables
            ' them again.
            Call HabilitaFrames(False)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try


    End Sub

End Class
