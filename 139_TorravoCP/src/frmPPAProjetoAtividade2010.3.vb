' Event handlers for an entry form for project/activity records. Lookup buttons pass context into
' the shared glbItemSelect, call funConsultaTabela, and then read the chosen code back from that
' same variable. Enter handlers propose the next sequence numbers, and Leave handlers check the
' typed codes against the PA database through glbSQL and supCreateRecordset. The change-date field
' must be filled in last: it needs the project (and the subproject, when visible), then loads the
' record and locks itself.
Imports Torravo.Libraries
Imports Torravo.VisualBasic6_Support
Imports GARMETIX.Financeira.Aplicacao.TreeView.Base
Imports SUControls

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports GARMETIX.Financeira.Aplicacao.Servicos
Imports GARMETIX.Financeira.Utils



Imports Torravo.Factories
Imports Torravo.Aplicacao
Imports GARMETIX.Financeira.DominioCP
Imports GARMETIX.Financeira.Dominio.PlanoPlurianual

Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio.Entidades
Imports GARMETIX.Financeira.LNF.PL.Adapter
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.LNF.Adapter
Imports GARMETIX.Financeira.Aplicacao.Services
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Infraestrutura
Imports GARMETIX.Financeira.PLPresenter
Imports GARMETIX.Financeira.PL.Aplicacao
Imports FluentValidation.Results
Imports FluentValidation

Imports GARMETIX.Financeira.PL.Validacao
Imports GARMETIX.Financeira.PLPresenter.TransferravelPresenters


Partial Public Class frmPPAProjetoAtividade2010
    Inherits SUControls.SUForm



    Private Sub mskcdProduto_ButtonClick() Handles mskcdProduto.ButtonClick
        ' A non-empty glbItemSelect after the lookup means a product was picked; resetting it to
        ' Null6 keeps a stale code from leaking into the next lookup.
        funConsultaTabela("PPAProduto", True)
        If glbItemSelect <> "" Then
            mskcdProduto.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            supProximoCampo(Me)
        End If
    End Sub

    Private Sub mskcdProduto_Leave() Handles mskcdProduto.Leave

        ' The code is checked against PPAProdutos; an unknown product, or one whose unit code is
        ' zero, shows a message and sends focus back to the field.
        If supValidaCampo(mskcdProduto) Then

            If mskcdProduto.Text <> "" OrElse supCampoPreenchido(mskcdProduto) Then

                glbSQL = " SELECT * FROM PPAProdutos "

                glbSQL = glbSQL & "WHERE cdChavePrimaria = 0"
                glbSQL = glbSQL & " AND cdProduto = " & Val(mskcdProduto.Text)

                ' Comparing Not of the result to zero makes the block run only when the call
                ' returns True, since Not True is False, which equals 0.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpNormal, glbPlataforma, snfProjetoAtividade)) = 0 Then

                    If Not snfProjetoAtividade.EOF Then
                        mskcdProduto.Description = snfProjetoAtividade("dsProduto").Value

                        If snfProjetoAtividade("cdUnidade").Value = 0 Then
                            supSMsgBox("Produto sem unidade de medida cadastrada!", vbExclamation)
                            supVoltaCampo(mskcdProduto)
                            Exit Sub
                        Else
                            ' The label shows the dsSimbolo of the row in PPAUnidadesMedida whose
                            ' cdCodigo matches the product's cdUnidade.
                            lblUnidade.Caption = "Unidade de Medida: " & funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAUnidadesMedida", "cdCodigo", snfProjetoAtividade("cdUnidade").Value, "dsSimbolo")
                        End If
                    Else
                        supSMsgBox("Produto não cadastrado!", vbExclamation)
                        supVoltaCampo(mskcdProduto)
                        Exit Sub
                    End If

                    snfProjetoAtividade.Close()

                End If

            End If

        End If


    End Sub

    Private Sub mskcdProjAtividade_ButtonClick() Handles mskcdProjAtividade.ButtonClick

        ' Projects are looked up within a destination, so the lookup is refused until a
        ' destination code exists.
        If mskcdDestino.Text = "" Then
            supSMsgBox("Informe um Destino!", vbExclamation)
            lbldsDestino.Caption = ""
            supVoltaCampo(mskcdDestino)
            Exit Sub
        End If

        glbTituloConsulta = "Projeto/Atividade/Operações Especiais"
        ' The destination code goes in through glbItemSelect as the lookup's filter, and the
        ' chosen project comes back in the same variable.
        glbItemSelect = mskcdDestino.Text
        funConsultaTabela("PPAProjetoAtividadeCad", True)
        If glbItemSelect <> "" Then
            mskcdProjAtividade.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            supProximoCampo(Me)
        End If

    End Sub

    Private Sub mskcdProjAtividade_Enter() Handles mskcdProjAtividade.Enter

        ' A next sequence is proposed only for an empty field with a destination set, and only in
        ' "ProjetoAtividade" mode.
        If mskcdProjAtividade.Text = "" AndAlso mskcdDestino.Text <> "" AndAlso txtTipoOpcao.Text = "ProjetoAtividade" Then
            mskcdProjAtividade.Text = funProximaSequenciaProjetoAtividade()
        End If

    End Sub

    Private Sub mskcdSubProjeto_ButtonClick() Handles mskcdSubProjeto.ButtonClick

        If supCampoPreenchido(mskcdProjAtividade) Then


            glbTituloConsulta = "Subprojeto/Subatividade"
            ' Destination and project are joined with "@" as the lookup filter, e.g. destination 3
            ' and project 15 give "3@15".
            glbItemSelect = mskcdDestino.Text & "@" & mskcdProjAtividade.Text
            funConsultaTabela("PPAProjetoAtividadeCad", True)
            If glbItemSelect <> "" Then
                mskcdSubProjeto.Text = glbItemSelect
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                supProximoCampo(Me)
            End If

        End If

    End Sub

    Private Sub mskcdSubProjeto_Enter() Handles mskcdSubProjeto.Enter

        ' Suggests MAX(cdSubprojetoSubatividade)+1 within the destination and project, e.g. a
        ' highest of 4 gives "5". No rows or a NULL maximum gives "1".
        If mskcdSubProjeto.Text = "" AndAlso mskcdProjAtividade.Text <> "" Then

            glbSQL = "Select MAX(cdSubprojetoSubatividade) AS Ultimo FROM PPAProjetoAtividade "

            glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
            glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)

            glbSQL = glbSQL & " AND cdProjetoAtividade=" & Val(mskcdProjAtividade.Text)

            ' No recordset argument is passed here, so the result is read from the shared
            ' glbSnapShot.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpNormal, glbPlataforma)) = 0 Then

                If (glbSnapShot.EOF) Then
                    mskcdSubProjeto.Text = "1"
                Else
                    If IsNull(glbSnapShot("Ultimo").Value) Then
                        mskcdSubProjeto.Text = "1"
                    Else
                        mskcdSubProjeto.Text = glbSnapShot("Ultimo").Value + 1
                    End If
                End If

                glbSnapShot.Close()

            Else

                Screen6.MousePointer = vbDefault
                Exit Sub

            End If

        End If


    End Sub

    Private Sub mskdtAlteracao_ButtonClick() Handles mskdtAlteracao.ButtonClick

        ' The calendar opens on the movement date and leaves the chosen date in glbDtCalendario
        ' once the modal form closes.
        glbDtCalendario = GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento

        ' The popup is placed below and to the right of the field. If the computed left passes
        ' Screen6.Height it moves back 2655, e.g. 12000 against a height of 11520 becomes 9345.
        glbTopCalendario = CInt(mskdtAlteracao.Top + Top + 1350)
        glbLeftCalendario = CInt(mskdtAlteracao.Left + mskdtAlteracao.Width + Left + 100)
        If glbLeftCalendario > Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        CPGeral.frmCalendario.Show(vbModal, Nothing)

        ' The field changes only when the calendar left a valid date, so closing it without a
        ' choice keeps the current text.
        If IsDate(glbDtCalendario) Then
            mskdtAlteracao.Text = glbDtCalendario
        End If


    End Sub


    ''' <summary>
    ''' Fills the change date with the latest dtAlteracao stored for the destination, project and
    ''' subproject, or with today when there is none.
    ''' </summary>
    Private Sub subSugereMaiorData()

        glbSQL = "Select MAX(dtAlteracao) As UltimaData FROM PPAProjetoAtividade "
        glbSQL = glbSQL & " WHERE cdChavePrimaria = 0 "
        glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
        glbSQL = glbSQL & " AND cdProjetoAtividade=" & Val(mskcdProjAtividade.Text)
        glbSQL = glbSQL & " AND cdSubprojetoSubatividade=" & Val(mskcdSubProjeto.Text)

        Dim snfDados As DAORecordset
        If (Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, tpNormal, glbPlataforma, snfDados)) = 0 Then

            ' MAX without GROUP BY always yields one row, so NULL rather than EOF marks the
            ' no-data case.
            If Not IsNull(snfDados("UltimaData").Value) Then
                mskdtAlteracao.Text = snfDados("UltimaData").Value
            Else
                mskdtAlteracao.Text = Today
            End If

            snfDados.Close()

        Else

            Screen6.MousePointer = vbDefault
            Exit Sub

        End If

    End Sub

    Private Sub mskdtAlteracao_Leave() Handles mskdtAlteracao.Leave

        Dim dmImportacao As Object = Nothing

        If supValidaCampo(mskdtAlteracao) Then

            ' Validation is skipped when focus moved to cmdBuscaDatas, so clicking that button
            ' does not trigger the date checks.
            If cmdBuscaDatas IsNot ActiveControl Then

                ' The date is processed only once the project, and the subproject when that field
                ' is visible, are filled in.
                If supCampoPreenchido(mskcdProjAtividade) AndAlso (mskcdSubProjeto.Visible = False OrElse supCampoPreenchido(mskcdSubProjeto)) Then

                    If supCampoPreenchido(mskdtAlteracao) Then

                        If supValidaData(mskdtAlteracao, dmImportacao) Then

                            Dim dataInformada As DateTime = CDate(mskdtAlteracao.Text)

                            ' Years before 1900 get the generic message, and only then is the 2010
                            ' minimum checked, e.g. 2009 fails only the second check.
                            If dataInformada.Year < 1900 Then
                                supSMsgBox("Data inválida.", vbExclamation)
                                supVoltaCampo(mskdtAlteracao)
                                Exit Sub
                            End If

                            If Year(mskdtAlteracao.Text) < 2010 Then
                                supSMsgBox("O ano da data de alteração deverá ser superior ou igual a 2010.", vbExclamation)
                                supVoltaCampo(mskdtAlteracao)
                                Exit Sub
                            End If

                            'Funcao Carrega Dados
                            Dim dadosOK As Boolean = funCarregarDados(CDate(mskdtAlteracao.Text))

                            ' Once funCarregarDados succeeds, the date and its button are disabled
                            ' so the loaded record's key cannot change. Focus moves to the Fundef
                            ' combo if it is shown, otherwise to the description.
                            If (dadosOK) Then

                                ' The spending-location tree is refilled only when region
                                ' registration is in use.
                                If UtilizaCadastroDeRegiao() Then
                                    PreencheTreeViewLocalizacaoGastos()
                                End If

                                If cboVinculadoFundef.Visible = True Then
                                    subVoltaCampo(cboVinculadoFundef)
                                Else
                                    subVoltaCampo(txtdsProjAtividade)
                                End If

                                mskdtAlteracao.Enabled = False
                                cmdBuscaDatas.Enabled = False

                                Exit Sub

                            Else
                                supVoltaCampo(mskdtAlteracao)
                                Exit Sub
                            End If

                        End If
                    End If

                End If

            End If

        End If
    End Sub

    Private Sub btnAtualizarRegioes_Click()
        ' Rebuilds the spending-location tree on demand, as the date Leave handler does after
        ' loading.
        PreencheTreeViewLocalizacaoGastos()
    End Sub

    Private Sub mskTipoAcaoGoverno_ButtonClick() Handles mskTipoAcaoGoverno.ButtonClick
        Dim presenter As New TipoAcaoGovernoPresenter()
        Dim tipoAcao As Short
        ' tipoAcao is read only when the presenter reports success, so a cancelled lookup leaves
        ' the field unchanged.
        Dim sucesso As Boolean = presenter.ConsultaTipoAcao(tipoAcao)

        If (sucesso) Then
            mskTipoAcaoGoverno.Text = tipoAcao
            supProximoCampo(Me)
        End If


    End Sub
    Private Sub mskTipoAcaoGoverno_Leave() Handles mskTipoAcaoGoverno.Leave

        If supValidaCampo(mskTipoAcaoGoverno) Then

            ' Zero or non-numeric text clears the field and skips the lookup, so the type is
            ' optional.
            If Val(mskTipoAcaoGoverno.Text) = 0 Then
                mskTipoAcaoGoverno.Text = ""
                Exit Sub
            End If

            ' The value is looked up with False as the first argument; the Boolean result says
            ' whether the type exists, and a missing one returns focus to the field.
            Dim presencaTipoAcaoGoverno As Boolean = funCarregaTipoAcaoGoverno(False, Val(mskTipoAcaoGoverno.Text))
            If Not presencaTipoAcaoGoverno Then
                supSMsgBox("Tipo de Ação de Governo não cadastrada.", vbInformation)
                supVoltaCampo(mskTipoAcaoGoverno)
            End If

        End If

    End Sub
End Class
