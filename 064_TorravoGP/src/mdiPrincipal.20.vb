' Menu click handlers on the main MDI form that open maintenance, conversion and import screens or
' run batch updates. Most handlers follow one order: an optional supVerificaAutorizacao gate, then
' supLePermissoesFuncao and supLog for the same menu item, then showing a form. Three handlers do
' not run their routine directly. They wrap it in an ExecutarProcedimento delegate and hand it to
' frmExecutarProcedimento with a title and a description. Exceptions caught in a handler are
' passed to supTrataErro as the VB Err object, not as ex.
Imports SULibrary

Partial Friend Class mdiPrincipal
    Inherits GPMDIForm

#Region "Código Migrado"

    ''' <summary>
    ''' Unlike its neighbours, this handler does no authorization check, permission read or logging.
    ''' It calls GPATU0005.Atualiza0005 directly.
    ''' </summary>
    Private Sub mnuGPES0005_Click() Handles mnuGPES0005.Click
        Try

            GPATU0005.Atualiza0005()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuGPES0006a_Click() Handles mnuGPES0006a.Click

        Try

            ' The authorization gate comes first, so a refused user exits before
            ' supLePermissoesFuncao and supLog run and no log entry is written for the attempt.
            If Not supVerificaAutorizacao(mnuGPES0006a, "") Then Exit Sub

            Call supLePermissoesFuncao(mnuGPES0006a)


            Call supLog(mnuGPES0006a, "")

            ' Every ConverteForms screen in this file is opened with a mode argument of 0 and no
            ' owner.
            ConverteForms.frmPrincipal.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuGPES0006b_Click() Handles mnuGPES0006b.Click
        Try

            If Not supVerificaAutorizacao(mnuGPES0006b, "") Then Exit Sub

            Call supLePermissoesFuncao(mnuGPES0006b)

            Call supLog(mnuGPES0006b, "")

            ConverteForms.frmAcerto13slr.Show(0, Nothing)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mnuGPES0006c_Click() Handles mnuGPES0006c.Click
        Try

            If Not supVerificaAutorizacao(mnuGPES0006c, "") Then Exit Sub

            Call supLePermissoesFuncao(mnuGPES0006c)

            Call supLog(mnuGPES0006c, "")

            ConverteForms.frmHistoricofundoPrevidencia.Show(0, Nothing)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mnuGPES0006d_Click() Handles mnuGPES0006d.Click
        Try

            If Not supVerificaAutorizacao(mnuGPES0006d, "") Then Exit Sub

            Call supLePermissoesFuncao(mnuGPES0006d)

            Call supLog(mnuGPES0006d, "")

            ConverteForms.frmAlteraVerba.Show(0, Nothing)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs nine database update routines in a fixed order, each inside its own transaction. A
    ''' False from one step rolls back only that step, and the later steps still run. The closing
    ''' message is shown whatever the individual results were. The method has no Try block, so an
    ''' exception from a step propagates to whatever invoked the delegate.
    ''' </summary>
    Private Sub AtualizarInformacoesEmpregadoFichaFinanceira()

        ' vbDefaultButton2 makes No the default answer to the backup question. Any answer other
        ' than Yes to either prompt exits before the progress window is created.
        If supFMsgBox("A rotina desejada exige a realização do backup." & vbNewLine & "Confirma que o backup foi realizado?", vbYesNo + vbInformation + vbDefaultButton2, 0) <> vbYes Then Exit Sub
        If supFMsgBox("Confirma a atualização das informações do empregado na Ficha Financeira?", vbYesNo, 0) <> vbYes Then Exit Sub

        Call InstanciaProgressoCria("Atualizando a base de dados", 1, False, " ", " ", " ", " ", False)

        ' Yields to the message loop so the newly created progress window can paint before the
        ' long, blocking update steps begin.
        VBLibrary.VB6Methods.DoEvents6()

        Call supBeginTrans()


        ' Each step follows the same pattern: supBeginTrans, then the step, then commit on True or
        ' rollback on False. For example, if VI_HS_221008 returns False, its changes are discarded
        ' but the work committed by the two earlier steps stays.
        If Not VI_FFH_Gera_Rescisao_Pela_Data_Pagamento() Then Call supRollback() Else Call supCommitTrans()

        Call supBeginTrans()

        If Not VI_Atualiza_FFH_Funcionario_187142() Then Call supRollback() Else Call supCommitTrans()

        Call supBeginTrans()

        If Not VI_HS_221008() Then Call supRollback() Else Call supCommitTrans()

        Call supBeginTrans()

        If Not VI_FFH_186833() Then Call supRollback() Else Call supCommitTrans()

        Call supBeginTrans()

        If Not VI_FFH_Verifica() Then Call supRollback() Else Call supCommitTrans()

        Call supBeginTrans()

        If Not funGeraFFH_GravaMovimentoContrato() Then Call supRollback() Else Call supCommitTrans()

        Call supBeginTrans()

        If Not funAtualizaFFH_SalarioFaixa_198858() Then Call supRollback() Else Call supCommitTrans()

        Call supBeginTrans()

        If Not AtualizaFFH_SalarioFaixa() Then Call supRollback() Else Call supCommitTrans()

        Call supBeginTrans()

        If Not VI_FFH_227622() Then Call supRollback() Else Call supCommitTrans()

        ' The progress window is destroyed only after all nine steps have been attempted.
        Call InstanciaProgressoDestroi()

        Call supSMsgBox("Atualização concluída.", vbInformation + vbOKOnly)

    End Sub
    ''' <summary>
    ''' Only permissions and logging happen here, with no authorization check. The update routine is
    ''' passed by delegate, and frmExecutarProcedimento receives the caption and description to
    ''' display alongside it.
    ''' </summary>
    Private Sub mnuAtualiza_FFH_Click() Handles mnuAtualiza_FFH.Click
        Call supLePermissoesFuncao(mnuAtualiza_FFH)
        Call supLog(mnuAtualiza_FFH, "")
        Dim callDelegate As New clrExecutarProcedimento.ExecutarProcedimento(AddressOf AtualizarInformacoesEmpregadoFichaFinanceira)
        frmExecutarProcedimento.Show("Atualiza Informações do Empregado na Ficha Financeira", callDelegate, "Atualização das informações do empregado na Ficha Financeira.", 0, Nothing)
    End Sub
    ''' <summary>
    ''' Wraps the normalization of LOCAL and up to three lotação creations in a single transaction
    ''' that is committed once at the end.
    ''' </summary>
    Private Sub CriarLocaisNaoVinculados()

        Dim lResultado As Boolean
        Dim lExecutaAtualizacao As Boolean

        Try

            ' Starts False and becomes True if creation succeeds for any of the three levels. It
            ' selects the final message.
            lExecutaAtualizacao = False

            If supFMsgBox("Confirma a criação dos locais não vinculados?", vbYesNo, 0) <> vbYes Then Exit Sub

            Call supBeginTrans()

            ' Replaces NULL cdLocalDestino values with 0 inside the transaction before the
            ' organogram levels are checked.
            glbSQL = "Update LOCAL set cdLocalDestino = 0 "
            glbSQL = glbSQL & " WHERE cdLocalDestino IS NULL  "

            lResultado = Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.TpSnapShot, glbPlataforma)


            ' Refreshes the global principal organogram code. It is used as the target of every
            ' creation call below and is quoted in the final message.
            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            Call InstanciaProgressoCria("", 1, False, "Verificando as Lotações", " ", " ", " ", False)

            Call InstanciaProgressoAtualiza("", "Verificando...", "", "", 0)

            ' If the company row's cdOrganograma reads as "0", the user is warned and the
            ' application is terminated. This happens inside the transaction begun above, before
            ' any commit.
            If BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "cdOrganograma", "") = "0" Then
                supSMsgBox("Organograma Principal não cadastrado.", vbExclamation)
                VBLibrary.VB6Methods.ApplicationExit6()
                End
            End If

            ' Levels 1, 2 and 3 are checked independently. For example, if level 1 is already
            ' registered but level 2 is not, only level 2 is created, and a True result there sets
            ' the flag.
            If Not funOrganogramaPrincipalCadastrado(1) Then
                If CriacaoLotacaoNaoVinculados(CStr(glbcdOrganogramaPrincipal), 1) Then
                    lExecutaAtualizacao = True
                End If
            End If

            If Not funOrganogramaPrincipalCadastrado(2) Then
                If CriacaoLotacaoNaoVinculados(CStr(glbcdOrganogramaPrincipal), 2) Then
                    lExecutaAtualizacao = True
                End If
            End If

            If Not funOrganogramaPrincipalCadastrado(3) Then
                If CriacaoLotacaoNaoVinculados(CStr(glbcdOrganogramaPrincipal), 3) Then
                    lExecutaAtualizacao = True
                End If
            End If

            ' The progress window is closed before the commit. An exception anywhere above skips
            ' both and goes to supTrataErro.
            Call InstanciaProgressoDestroi()

            Call supCommitTrans()

            ' The message reflects only whether a creation call returned True, not whether the
            ' UPDATE above changed any rows.
            If lExecutaAtualizacao Then
                supSMsgBox("Foram criados locais não vinculados. Verifique o organograma principal (" & CStr(glbcdOrganogramaPrincipal) & ").", vbInformation)
            Else
                supSMsgBox("Todos os locais estão vinculados.", vbInformation)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuLocaisNVinc_Click() Handles mnuLocaisNVinc.Click

        Call supLePermissoesFuncao(mnuLocaisNVinc)

        Call supLog(mnuLocaisNVinc, "")

        Dim callDelegate As New clrExecutarProcedimento.ExecutarProcedimento(AddressOf CriarLocaisNaoVinculados)

        frmExecutarProcedimento.Show("Cria Locais não Vinculados", callDelegate, "Cria Locais não Vinculados.", 0, Nothing)

    End Sub

    ''' <summary>
    ''' Builds the salary-band history from the financial record through clsFichaHeaderHistorico.
    ''' The Boolean returned by SalarioFaixaHistoricoGera chooses between the success and failure
    ''' messages.
    ''' </summary>
    Private Sub GeraHistoricoFaixaSalarial()
        Dim objFichaHeaderHistorico As New clsFichaHeaderHistorico
        Dim bRetorno As Boolean

        Try

            InstanciaProgressoCria("Gera Histórico da Faixa Salarial", 1, False, "Gerando Histórico da Faixa Salarial", "A partir da ficha financeira", " ", " ", False)

            bRetorno = objFichaHeaderHistorico.SalarioFaixaHistoricoGera()

            ' Drops the reference to the history object once its result has been captured, before
            ' the progress window is closed.
            objFichaHeaderHistorico = Nothing

            InstanciaProgressoDestroi()

            If bRetorno Then
                supSMsgBox("Atualização efetuada com sucesso.", vbInformation)
            Else
                supSMsgBox("Não foi possível efetuar a atualização.", vbInformation)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' This is the only delegate-based handler here that also passes the supVerificaAutorizacao
    ''' gate. Like mnuAtualiza_FFH_Click and mnuLocaisNVinc_Click, it has no Try block.
    ''' </summary>
    Private Sub mnuSalarioFaixaHeader_Click() Handles mnuSalarioFaixaHeader.Click

        If Not supVerificaAutorizacao(mnuSalarioFaixaHeader, "") Then Exit Sub

        Call supLePermissoesFuncao(mnuSalarioFaixaHeader)

        Call supLog(mnuSalarioFaixaHeader, "")

        Dim callDelegate As New clrExecutarProcedimento.ExecutarProcedimento(AddressOf GeraHistoricoFaixaSalarial)

        frmExecutarProcedimento.Show("Gera Histórico da Faixa Salarial", callDelegate, "Gera Salário Faixa Histórico a partir da Ficha Financeira.", 0, Nothing)

    End Sub


    ''' <summary>
    ''' The incidence screens skip the authorization gate and only read permissions and log the
    ''' access.
    ''' </summary>
    Private Sub mnuGPES0018a_Click() Handles mnuGPES0018a.Click

        Try

            Call supLePermissoesFuncao(mnuGPES0018a)

            Call supLog(mnuGPES0018a, "")

            ConverteForms.frmAtualizaIncidencias.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mnuGPES0018b_Click() Handles mnuGPES0018b.Click

        Try

            Call supLePermissoesFuncao(mnuGPES0018b)

            Call supLog(mnuGPES0018b, "")

            ConverteForms.frmListaIncidencias.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mnuGPES0019a_Click() Handles mnuGPES0019a.Click
        Try

            If Not supVerificaAutorizacao(mnuGPES0019a, "") Then Exit Sub

            Call supLePermissoesFuncao(mnuGPES0019a)


            Call supLog(mnuGPES0019a, "")

            ' Opens the same form as mnuGPES0020a_Click. The difference is that this entry
            ' requires supVerificaAutorizacao to pass first.
            ConverteForms.frmImportacaoConv.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mnuGPES0020a_Click() Handles mnuGPES0020a.Click

        Try

            Call supLePermissoesFuncao(mnuGPES0020a)


            Call supLog(mnuGPES0020a, "")

            ' Same target form as mnuGPES0019a_Click, but reached without an authorization check.
            ConverteForms.frmImportacaoConv.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0023a_Click() Handles mnuBAC0023a.Click

        Try

            Call supLePermissoesFuncao(mnuBAC0023a)

            Call supLog(mnuBAC0023a, "")

            ConverteForms.frmImportaFichaFinanceira.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0023b_Click() Handles mnuBAC0023b.Click

        Try
            ' Opens the totals screen with no authorization, permission read or log entry.
            ConverteForms.frmRefazTotaisFichaFinanceira.Show(0, Nothing)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mnuGPES0031a_Click() Handles mnuGPES0031a.Click

        Try

            If Not supVerificaAutorizacao(mnuGPES0031a, "") Then Exit Sub

            Call supLePermissoesFuncao(mnuGPES0031a)


            Call supLog(mnuGPES0031a, "")

            ' Guarded by the authorization gate before permissions and logging, like the other
            ' GPES entries that change data.
            ConverteForms.frmPessoaDuplicada.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0031a_Click() Handles mnuBAC0031a.Click

        Try

            Call supLePermissoesFuncao(mnuBAC0031a)

            Call supLog(mnuBAC0031a, "")

            ' The BAC0031 entries, a through h, each open a different screen. They all use the
            ' same permissions-then-log sequence with no authorization gate.
            ConverteForms.frmBac0031.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0031b_Click() Handles mnuBAC0031b.Click

        Try

            Call supLePermissoesFuncao(mnuBAC0031b)

            Call supLog(mnuBAC0031b, "")

            ConverteForms.frmBac0031a.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0031c_Click() Handles mnuBAC0031c.Click

        Try

            Call supLePermissoesFuncao(mnuBAC0031c)

            Call supLog(mnuBAC0031c, "")

            ConverteForms.frmDependentesIRFF.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0031d_Click() Handles mnuBAC0031d.Click

        Try

            Call supLePermissoesFuncao(mnuBAC0031d)

            Call supLog(mnuBAC0031d, "")

            ConverteForms.frmBac0031C.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0031e_Click() Handles mnuBAC0031e.Click

        Try

            Call supLePermissoesFuncao(mnuBAC0031e)

            Call supLog(mnuBAC0031e, "")

            ConverteForms.frmBac0031D.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0031f_Click() Handles mnuBAC0031f.Click

        Try

            Call supLePermissoesFuncao(mnuBAC0031f)

            Call supLog(mnuBAC0031f, "")

            ConverteForms.frmBac0031e.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0031g_Click() Handles mnuBAC0031g.Click

        Try

            Call supLePermissoesFuncao(mnuBAC0031g)

            Call supLog(mnuBAC0031g, "")

            ConverteForms.frmBac0031f.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuBAC0031h_Click() Handles mnuBAC0031h.Click

        Try

            Call supLePermissoesFuncao(mnuBAC0031h)

            Call supLog(mnuBAC0031h, "")

            ConverteForms.frmBac0031H.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuGPES0035a_Click() Handles mnuGPES0035a.Click

        Try

            If Not supVerificaAutorizacao(mnuGPES0035a, "") Then Exit Sub

            Call supLePermissoesFuncao(mnuGPES0035a)

            Call supLog(mnuGPES0035a, "")

            ' Authorization gate, then permissions, log and the form, in that order.
            ConverteForms.frmVinculaMatriculaPessoa.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mnuGPES0041a_Click() Handles mnuGPES0041a.Click

        Try

            If Not supVerificaAutorizacao(mnuGPES0041a, "") Then Exit Sub

            Call supLePermissoesFuncao(mnuGPES0041a)

            Call supLog(mnuGPES0041a, "")

            ' Same gated sequence as the handler above.
            ConverteForms.frmAlteraEmpresa.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mnuGPES0049a_Click() Handles mnuGPES0049a.Click

        Try

            If Not supVerificaAutorizacao(mnuGPES0049a, "") Then Exit Sub

            Call supLePermissoesFuncao(mnuGPES0049a)

            Call supLog(mnuGPES0049a, "")

            ' Same gated sequence, opening the registration-number mapping screen.
            ConverteForms.frmMatriculaDePara.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mnuGPCARGAa_Click() Handles mnuGPCARGAa.Click
        Try

            Call supLePermissoesFuncao(mnuGPCARGAa)

            Call supLog(mnuGPCARGAa, "")

            ' Permissions and log only, with no authorization check before the initial-load
            ' screen.
            ConverteForms.frmCargaInicial.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mnuGPEXPIMPa_Click() Handles mnuGPEXPIMPa.Click

        Try

            Call supLePermissoesFuncao(mnuGPEXPIMPa)

            Call supLog(mnuGPEXPIMPa, "")

            ' Permissions and log only before the export/import screen.
            ConverteForms.frmExportaImporta.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    Private Sub mnuGPPMSS_Click() Handles mnuGPPMSS.Click

        Try

            Call supLePermissoesFuncao(mnuGPPMSS)

            Call supLog(mnuGPPMSS, "")

            ' Permissions and log only. The target form sits in ConverteForms like the others.
            ConverteForms.frmFormPrincipal.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Allows the payroll reference date to be changed only while HABILITACAOCALCULO is empty, that
    ''' is, while no calculation is enabled.
    ''' </summary>
    Private Sub mnuGPDtReferenciaFolha_Click() Handles mnuGPDtReferenciaFolha.Click
        Dim rs As VBLibrary.DAORecordset
        Try

            ' If the recordset cannot be created, the handler exits without any message or log
            ' entry.
            If Not supCreateRecordset("SELECT * FROM HABILITACAOCALCULO", 0, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, _
                                    TipoRecordset.TpCursor, glbPlataforma, rs) Then Exit Sub

            ' Not EOF means at least one enabled calculation row exists. In that case the change
            ' is refused before authorization or logging take place.
            If Not rs.EOF() Then
                supSMsgBox("Já existe cálculo habilitado. Alteração não permitida.", vbExclamation)
                Exit Sub
            Else
                If Not supVerificaAutorizacao(mnuGPDtReferenciaFolha, "") Then Exit Sub

                Call supLePermissoesFuncao(mnuGPDtReferenciaFolha)


                Call supLog(mnuGPDtReferenciaFolha, "")

                ' The form comes from GPForms rather than ConverteForms and is shown with mode 1,
                ' where every other form in this file uses 0.
                GPForms.frmAtualizaDataFolha.Show(1, Nothing)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub mnuConversaoLogradouro_Click() Handles mnuConversaoLogradouro.Click

        Try

            Call supLePermissoesFuncao(mnuConversaoLogradouro)

            Call supLog(mnuConversaoLogradouro, "")

            ' Permissions and log only before opening the address-type conversion screen.
            ConverteForms.frmeSocialConversaodeLogradouroPessoa.Show(0, Nothing)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region
End Class
