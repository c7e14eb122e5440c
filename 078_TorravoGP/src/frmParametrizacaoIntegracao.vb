' Loads the single integration parameter record through clsParamIntegracao and shows its dates,
' hour counts, responsible names and initial-load flags in masked fields and check boxes, then
' writes edits back. Form_Load creates the parameter object and fills the controls. Any edit or
' click re-enables the "Grava" button, and loading, clearing and a successful save disable it
' again. Saving checks the two hour fields and authorization, copies the controls into the
' object's Dados container, and calls Grava inside a transaction that is then committed or rolled
' back. The shared glfParamIntegracao field must exist before loading or saving runs, and it is
' released on unload.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Class frmParametrizacaoIntegracao
    Inherits frmBase
    ''' <summary>
    ''' Shared by the load, clear and save handlers. It is created in Form_Load and set to Nothing
    ''' in Form_Unload, so these handlers assume the form has been loaded.
    ''' </summary>
    Dim glfParamIntegracao As clsParamIntegracao
    Private Sub chkCargaInicial_Click() Handles chkCargaInicial.Click
        Try
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me)

            glfParamIntegracao = New clsParamIntegracao

            Call subCarregarDados()

            ' Disabled last, because setting the masked fields' Text in subCarregarDados may raise
            ' their Change events, which enable the button. Disabling it at the end leaves a
            ' freshly loaded form marked as unchanged.
            sbbButtonBar.ButtonEnabled("Grava") = False

        Catch
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)

        ' Hidden before cleanup, so the form disappears even if releasing the object raises an
        ' error.
        Me.Hide()

        Try
            glfParamIntegracao = Nothing

        Catch
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Each Change handler only enables saving; the value itself is checked on Leave or at save
    ''' time.
    ''' </summary>
    Private Sub mskMaisVinculo_Change() Handles mskMaisVinculo.Change
        Try
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ' Examina se o campo está preenchido, isto é, diferente do conteúdo nulo
    Private Sub mskMaisVinculo_Leave() Handles mskMaisVinculo.Leave

        Try
            ' The content check runs only when supValidaCampo accepts the field. Its result is
            ' ignored here, so leaving the field never blocks focus, whereas in the save handler a
            ' False result stops the save.
            If Not supValidaCampo(mskMaisVinculo) Then Exit Sub

            Call supCampoPreenchido(mskMaisVinculo)

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskResponsavelMentorWeb_Change() Handles mskResponsavelMentorWeb.Change
        Try
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskResponsavelTorravo_Change() Handles mskResponsavelTorravo.Change
        Try
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskUmVinculo_Change() Handles mskUmVinculo.Change
        Try
            sbbButtonBar.ButtonEnabled("Grava") = True

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ' Examina se o campo está preenchido, isto é, diferente do conteúdo nulo
    Private Sub mskUmVinculo_Leave() Handles mskUmVinculo.Leave
        Try
            If Not supValidaCampo(mskUmVinculo) Then Exit Sub

            Call supCampoPreenchido(mskUmVinculo)

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim sEl As String = ""

        ' Uses On Error rather than Try/Catch so the handler at Erro can Resume and retry the
        ' statement that failed.
        On Error GoTo Erro

        ' Verifica se os campos estão preenchidos, poppulados...
        If Not supCampoPreenchido(mskUmVinculo) Then Exit Sub

        If Not supCampoPreenchido(mskMaisVinculo) Then Exit Sub

        ' Without authorization, the pointer is reset and nothing is copied or written.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' subAlimentaCamposGravacao catches its own exceptions and returns normally, so Grava
        ' still runs after a copy error.
        Call subAlimentaCamposGravacao()

        Call supBeginTrans()

        ' Grava signals failure by returning False with its message in sEl, and the transaction is
        ' then rolled back. On success, the commit is followed by clearing the form and disabling
        ' the save button until the next edit.
        If Not glfParamIntegracao.Grava(sEl, sbbButtonBar) Then
            Call supRollBack()
            Call supSMsgBox(sEl, vbExclamation)
        Else
            Call supCommitTrans()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call supLimpaForm(Me)
            sbbButtonBar.ButtonEnabled("Grava") = False
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

Erro:
        ' The result of supVerificaErro picks the recovery. vbOK re-runs the failing statement,
        ' vbCancel clears the form and restores the pointer, and any other result ends the sub
        ' with nothing more done.
        Select Case supVerificaErro(Err)
            Case vbOK ' Reentra no laço
                Resume
            Case vbCancel
                Call supLimpaForm(Me)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub
    ''' <summary>
    ''' Clearing reloads the stored values instead of blanking the fields. Focus then goes to the
    ''' initial-load box if it is still editable, otherwise to the single-bond hours field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            sbbButtonBar.ButtonEnabled("Grava") = False

            Call subCarregarDados()

            If chkCargaInicial.Enabled Then
                supVoltaCampo(chkCargaInicial)
            Else
                supVoltaCampo(mskUmVinculo)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub subAlimentaCamposGravacao()
        Dim sVL As String
        Try
            ' A row is inserted when none was loaded, so the named assignments below have a row to
            ' write into. PKID is always 1, which keeps the parameters as a single record.
            If glfParamIntegracao.Dados.Count = 0 Then
                Call glfParamIntegracao.Dados.Insert()
            End If

            With glfParamIntegracao
                .Dados("PKID").AsInteger = 1

                ' Check boxes are stored as vbTrue (-1) or vbFalse (0). Loading compares against
                ' vbTrue, so only -1 reads back as checked.
                If chkCargaInicial.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    .Dados("IN_CARGA_INICIAL_GP").AsInteger = vbTrue
                Else
                    .Dados("IN_CARGA_INICIAL_GP").AsInteger = vbFalse
                End If

                If chkCargaInicialAtualizada.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    .Dados("IN_CARGA_INICIAL_SA").AsInteger = vbTrue
                Else
                    .Dados("IN_CARGA_INICIAL_SA").AsInteger = vbFalse
                End If

                ' Grava a data de referência para a carga inicial (Mês/Ano)

                If mskDtReferencia.Text <> "" Then
                    ' The reference date is entered as month/year only. Prefixing "01/" turns an
                    ' mm/yyyy entry into the first day of that month.
                    sVL = "01/" & mskDtReferencia.FormattedText
                    .Dados("dt_referencia").AsDate = "01/" & mskDtReferencia.FormattedText
                Else
                    ' An empty date field is stored as Null rather than as empty text. The same
                    ' pattern applies to every date below.
                    .Dados("dt_referencia").Value = VB6VariantMethods.Null6
                End If

                ' Grava a data da carga inicial 
                If mskDtCargaInicial.Text <> "" Then
                    .Dados("DT_CARGA_INICIAL_GP").AsDate = mskDtCargaInicial.FormattedText
                Else
                    .Dados("DT_CARGA_INICIAL_GP").Value = VB6VariantMethods.Null6
                End If

                ' Grava a data da geração das novas admissões
                If mskDtGeraAdmissao.Text <> "" Then
                    .Dados("dt_novas_admissoes_gp").AsDate = mskDtGeraAdmissao.FormattedText
                Else
                    .Dados("dt_novas_admissoes_gp").Value = VB6VariantMethods.Null6
                End If

                ' Grava a data de desligamentos
                If mskDtDesligamento.Text <> "" Then
                    .Dados("dt_desligamentos_gp").AsDate = mskDtDesligamento.FormattedText
                Else
                    .Dados("dt_desligamentos_gp").Value = VB6VariantMethods.Null6
                End If

                ' Grava a data de alterações cadastrais
                If mskDtAlteracao.Text <> "" Then
                    .Dados("dt_alteracoes_gp").AsDate = mskDtAlteracao.FormattedText
                Else
                    .Dados("dt_alteracoes_gp").Value = VB6VariantMethods.Null6
                End If

                ' Grava a data da geração de dados
                If mskDtGeraDado.Text <> "" Then
                    .Dados("dt_ultima_atualizacao_gp").AsDate = mskDtGeraDado.FormattedText
                Else
                    .Dados("dt_ultima_atualizacao_gp").Value = VB6VariantMethods.Null6
                End If

                ' Grava a data da última atualização
                If mskDtUltimaAtualizacao.Text <> "" Then
                    .Dados("dt_ultima_atualizacao_sa").AsDate = mskDtUltimaAtualizacao.FormattedText
                Else
                    .Dados("dt_ultima_atualizacao_sa").Value = VB6VariantMethods.Null6
                End If

                ' Grava a data de corte
                If mskDtCorte.Text <> "" Then
                    .Dados("dt_corte").AsDate = mskDtCorte.FormattedText
                Else
                    .Dados("dt_corte").Value = VB6VariantMethods.Null6
                End If

                '  Parâmetros da Mentor Web

                .Dados("NR_HORAS_VINCULO_UNICO").AsInteger = CInt(mskUmVinculo.Text)

                ' The save handler has already required both hour fields to be filled. A value
                ' outside the Integer range makes CInt raise, which the Catch below reports.
                .Dados("NR_HORAS_VINCULO_MULTIPLO").AsInteger = CInt(mskMaisVinculo.Text)

                .Dados("nm_responsavel_gp").AsString = mskResponsavelTorravo.FormattedText

                .Dados("nm_responsavel_sa").AsString = mskResponsavelMentorWeb.FormattedText

            End With

        Catch ex As Exception
            ' Any failure while copying is shown as a translated message and is not rethrown.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
    Private Sub subCarregarDados()
        Dim con As clsContainer = New clsContainer()

        Try
            ' Controls are filled only when Carrega returns True and the container has a current
            ' row. Otherwise they keep their present contents.
            If glfParamIntegracao.Carrega Then
                con = glfParamIntegracao.Dados

                If Not con.EOF Then
                    mskDtCargaInicial.Text = con("DT_CARGA_INICIAL_GP").Value
                    ' Shown as mm/yyyy, which undoes the "01/" day prefix added on save.
                    mskDtReferencia.Text = VB6Methods.Format6(con("dt_referencia").Value, "mm/yyyy", 0, 0)
                    mskDtGeraAdmissao.Text = con("dt_novas_admissoes_gp").Value
                    mskDtDesligamento.Text = con("dt_desligamentos_gp").Value
                    mskDtAlteracao.Text = con("dt_alteracoes_gp").Value
                    mskDtGeraDado.Text = con("dt_ultima_atualizacao_gp").Value
                    mskDtUltimaAtualizacao.Text = con("dt_ultima_atualizacao_sa").Value
                    mskDtCorte.Text = con("dt_corte").Value

                    mskUmVinculo.Text = CStr(con("NR_HORAS_VINCULO_UNICO").AsInteger)
                    mskMaisVinculo.Text = CStr(con("NR_HORAS_VINCULO_MULTIPLO").AsInteger)
                    mskResponsavelTorravo.Text = con("nm_responsavel_gp").AsString
                    mskResponsavelMentorWeb.Text = con("nm_responsavel_sa").AsString

                    If con("in_carga_inicial_sa").AsInteger = vbTrue Then
                        chkCargaInicialAtualizada.Value = VBRUN.CheckBoxConstants.vbChecked
                    Else
                        chkCargaInicialAtualizada.Value = VBRUN.CheckBoxConstants.vbUnchecked
                    End If

                    ' The initial-load box is locked only when both the GP and SA flags are
                    ' vbTrue. GP set with SA unset leaves it checked and editable, and GP unset
                    ' leaves it unchecked and editable.
                    If con("in_carga_inicial_gp").AsInteger = vbTrue Then
                        If con("in_carga_inicial_sa").AsInteger = vbTrue Then
                            chkCargaInicial.Enabled = False
                        Else
                            chkCargaInicial.Enabled = True
                        End If

                        chkCargaInicial.Value = VBRUN.CheckBoxConstants.vbChecked
                    Else
                        chkCargaInicial.Value = VBRUN.CheckBoxConstants.vbUnchecked

                        chkCargaInicial.Enabled = True
                    End If
                End If
            End If

            con = Nothing

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub
End Class
