' Shows a timeline form for a process's contractual documents and keeps the user's choice of
' document types and sort order between sessions. Form_Load sets the first-time flag, adjusts
' controls for the municipality's state, and makes sure a process reference exists. Form_Activate
' then runs once: it restores the saved filter options through subAmbienteIntegradoUsuario, fixes
' which date is displayed, and loads the tree. Menu clicks toggle one option at a time and reload.
' Form_Resize keeps the form and tree view at a usable size, and Form_Unload writes the
' glfMostra_* and glfOrdena_Desc flags back to the user's saved settings.
Imports [AS].Comum
Imports SULibrary

Partial Public Class frmLinhaTempo
    Inherits SUControls.SUForm

#Region "Funções Auxiliares"

    ''' <summary>
    ''' Reads or writes every timeline filter option for the current user, depending on parTIPO.
    ''' With "Consulta" each stored value is applied through subMarcaDesmarcaOpcoesFiltro. With
    ''' "Salva" the current glfMostra_* flags and glfOrdena_Desc are copied into the properties and
    ''' written once at the end. Any other value skips every per-option branch and only reaches the
    ''' subControlaCheckBox call at the end.
    ''' </summary>
    Private Sub subAmbienteIntegradoUsuario(ByVal parTIPO As String)
        ' A new instance is created on each call, so nothing read or positioned carries over
        ' between a read and a later save.
        Dim lAmbIntegUsur As New clsAmbIntegUsuario

        Try
            'inicializa o ambiente integrado de usuário, através da sua descrição, que identifica unicamente o ambiente.
            Call lAmbIntegUsur.Inicializa(enuTipoAmbienteIntegradoUsuario.LinhaTempo, "LinhaTempo")

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_PEDEMPENHO) Then
                ' Each block acts only when PosicionaPropriedade finds the key. When reading, an
                ' empty stored value becomes True, so a user with no saved settings sees this
                ' document type. For example, an empty value is set to True and the option is then
                ' marked.
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_PEDEMPENHO, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    ' Saving stores the flag as it stands when the form closes, whether it was set
                    ' by the restored value, a menu click or the checkboxes.
                    lAmbIntegUsur.vlPropriedade = glfMostra_PedEmpenho
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_PEDEMPENHOCOMPLEMENTAR) Then
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_PEDEMPENHOCOMPLEMENTAR, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_PedEmpenhoComplementar
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_CONTRATO) Then
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_CONTRATO, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_Contrato
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_CARTACONTRATO) Then
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_CARTACONTRATO, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_CartaContrato
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_TERMOADITIVO) Then
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_TERMOADITIVO, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_TermoAditivo
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_AUTORIZACAOCOMPRAS) Then
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_AUTORIZACAOCOMPRAS, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_AutorizacaoCompras
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_ORDEMEXECUCAOSERVICOS) Then
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_ORDEMEXECUCAOSERVICOS, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_OrdemExecucaoServicos
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_SUSPENSAOCONTRATO) Then
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_SUSPENSAOCONTRATO, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_SuspensaoContrato
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_CANCELAMENTOCONTRATO) Then
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_CANCELAMENTOCONTRATO, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_CancelamentoContrato
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_ATA) Then
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_ATA, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_Ata
                End If
            End If

            '//SE NÃO FOR PARANÁ//
            If glbPrefeitura.sgUF <> "PR" Then
                'DefinirFiltro
                If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_RESCISAOCONTRATOS) Then
                    ' This part is reached only outside PR, which matches Form_Load hiding the
                    ' rescission and readjustment controls there. In PR these two properties are
                    ' neither applied nor saved, so their stored values stay untouched.
                    If parTIPO = "Consulta" Then
                        If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                            lAmbIntegUsur.vlPropriedade = True
                        End If
                        subMarcaDesmarcaOpcoesFiltro(CNT_RESCISAOCONTRATOS, lAmbIntegUsur.vlPropriedade)
                    ElseIf parTIPO = "Salva" Then
                        lAmbIntegUsur.vlPropriedade = glfMostra_RescisaoContratos
                    End If
                End If

                'DefinirFiltro
                If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_REAJUSTECONTRATOS) Then
                    If parTIPO = "Consulta" Then
                        If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                            lAmbIntegUsur.vlPropriedade = True
                        End If
                        subMarcaDesmarcaOpcoesFiltro(CNT_REAJUSTECONTRATOS, lAmbIntegUsur.vlPropriedade)
                    ElseIf parTIPO = "Salva" Then
                        lAmbIntegUsur.vlPropriedade = glfMostra_ReajusteContratos
                    End If
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_TERMOADITIVOATAREGISTROPRECO) Then
                ' This key is read and saved in every state, even though Form_Load shows its
                ' controls only in PR.
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = True
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_TERMOADITIVOATAREGISTROPRECO, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfMostra_TermoAditivoAtaRegistroPreco
                End If
            End If

            'DefinirFiltro
            If lAmbIntegUsur.PosicionaPropriedade("LinhaTempo", CNT_ORDERNARDECRESCENTE) Then
                ' Unlike the document types, the descending-order option defaults to False, so a
                ' user with no saved value gets the non-descending order.
                If parTIPO = "Consulta" Then
                    If String.IsNullOrEmpty(lAmbIntegUsur.vlPropriedade) Then
                        lAmbIntegUsur.vlPropriedade = False
                    End If
                    subMarcaDesmarcaOpcoesFiltro(CNT_ORDERNARDECRESCENTE, lAmbIntegUsur.vlPropriedade)
                ElseIf parTIPO = "Salva" Then
                    lAmbIntegUsur.vlPropriedade = glfOrdena_Desc
                End If
            End If

            ' All properties are set first and written with a single Grava call. After a read,
            ' subControlaCheckBox runs once all options have been applied.
            If parTIPO = "Salva" Then
                lAmbIntegUsur.Grava()
            Else
                subControlaCheckBox(enuTipoAcao.enuAplicar)
            End If

        Catch ex As Exception
            ' Errors are shown in a message box and not rethrown. A failure part way through
            ' leaves the earlier options applied, and on a save nothing is written because Grava
            ' is never reached.
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try
    End Sub

#End Region

#Region "Form"
    ''' <summary>
    ''' Only the first activation after Form_Load does the setup and loading. Later activations,
    ''' such as the return from a message box, only process pending events.
    ''' </summary>
    Private Sub Form_Activate()
        Try
            'Inclusão para atualizar o Form quando é chamado o MsgBox
            VBLibrary.VB6Methods.DoEvents6()

            If glfPrimeiraVez Then

                ' The flag is cleared before the work starts, so if loading fails the next
                ' activation does not try again.
                glfPrimeiraVez = False

                'Como o módulo da Revisão de preço abre em uma área muito pequena, caso tenha conectado na Revisão
                'o módulo é centralizado.
                Me.sbbButtonBar.CenterForm()

                ' Saved options are restored before subCarrega so that the first load already uses
                ' them.
                subAmbienteIntegradoUsuario("Consulta")

                ' The signature and validity date options are not among the saved settings. They
                ' are set by state on each first activation: ES shows the signature date, and
                ' every other state shows the validity date.
                If glbPrefeitura.UF = enuUF.ES Then
                    subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_ASSINATURA, True)
                    subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_VIGENCIA, False)
                Else
                    subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_ASSINATURA, False)
                    subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_VIGENCIA, True)
                End If

                ' subCarrega runs only after all filter and date options are in place.
                subCarrega()

            End If

        Catch e As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Prepares the controls before the first activation. The visibility and layout depend on
    ''' glbPrefeitura.sgUF, and the readjustment caption depends on the current process.
    ''' </summary>
    Private Sub Form_Load()
        Try

            ' This arms the one-time block in Form_Activate.
            glfPrimeiraVez = True

            'Verifica se existe processo válido aberto
            If IsNothing(glfProcesso) Then
                glfProcesso = clsProcesso
            End If

            'Torna os labels transparentes
            Call supTornaLabelTransparente(Me)

            'Habilita ou desabilita os botões de acordo com a permissao do usuario
            Call supAtribuiPermissaoBotoes(Me)

            'The default location for MDI forms is upper-left. To center the form
            Me.sbbButtonBar.CenterForm()

            'Ajusta visibilidade para UF
            mnuRescisaoContratos.Visible = (glbPrefeitura.sgUF <> "PR")
            ' The rescission and readjustment checkboxes and menus are hidden in PR, which matches
            ' the state check in subAmbienteIntegradoUsuario.
            chkRescisaoContrato.Visible = (glbPrefeitura.sgUF <> "PR")
            mnuReajusteContratos.Visible = (glbPrefeitura.sgUF <> "PR")
            chkReajusteContratos.Visible = (glbPrefeitura.sgUF <> "PR")
            ' The rescission publication option is shown only for RJ.
            mnuPubRescisaoContratual.Visible = (glbPrefeitura.sgUF = "RJ")
            chkPubRescisaoContratual.Visible = (glbPrefeitura.sgUF = "RJ")
            ' The term-additive options for the price registration minutes are shown only for PR.
            mnuTermoAditivoAtaRegistroPreco.Visible = (glbPrefeitura.sgUF = "PR")
            chkTermoAditivoAtaRegistroPreco.Visible = (glbPrefeitura.sgUF = "PR")
            mnuPubTermAditAtaRegisPreco.Visible = (glbPrefeitura.sgUF = "PR")
            chkPubTermAditAtaRegisPreco.Visible = (glbPrefeitura.sgUF = "PR")

            'Para o Paraná, para que o layout do forms fique ajustado, troca o posicionamento dos Checkboxes
            'de Ata de Registro de Preço, Termo Aditivo a Ata de Restro de Preço, Reajuste e Rescisão
            If glbPrefeitura.sgUF = "PR" Then
                'Nas Visualizações
                chkTermoAditivoAtaRegistroPreco.Top = chkAta.Top
                ' In PR the hidden rescission and readjustment slots are reused.
                ' chkTermoAditivoAtaRegistroPreco takes chkAta's place, and
                ' chkPubTermAditAtaRegisPreco takes chkPubAtaRegisPreco's place. The order
                ' matters: chkAta's position must be copied before chkAta itself is moved.
                chkTermoAditivoAtaRegistroPreco.Left = chkAta.Left
                chkTermoAditivoAtaRegistroPreco.TabIndex = chkAta.TabIndex
                chkPubTermAditAtaRegisPreco.Top = chkPubAtaRegisPreco.Top
                chkPubTermAditAtaRegisPreco.Left = chkPubAtaRegisPreco.Left
                chkPubTermAditAtaRegisPreco.TabIndex = chkPubAtaRegisPreco.TabIndex

                ' chkAta moves into the slot of chkRescisaoContrato, which is hidden in PR. Top,
                ' Left and TabIndex are all copied, so the keyboard order follows the new layout.
                chkAta.Top = chkRescisaoContrato.Top
                chkAta.Left = chkRescisaoContrato.Left
                chkAta.TabIndex = chkRescisaoContrato.TabIndex

                ' chkPubAtaRegisPreco moves into the slot of chkReajusteContratos, which is also
                ' hidden in PR.
                chkPubAtaRegisPreco.Top = chkReajusteContratos.Top
                chkPubAtaRegisPreco.Left = chkReajusteContratos.Left
                chkPubAtaRegisPreco.TabIndex = chkReajusteContratos.TabIndex

            ElseIf glbPrefeitura.sgUF = "RJ" Then
                'Nas Visualizações
                chkPubRescisaoContratual.Top = chkPubTermAditAtaRegisPreco.Top
                ' In RJ, chkPubRescisaoContratual takes the slot of chkPubTermAditAtaRegisPreco,
                ' which is hidden outside PR.
                chkPubRescisaoContratual.Left = chkPubTermAditAtaRegisPreco.Left
                chkPubRescisaoContratual.TabIndex = chkPubTermAditAtaRegisPreco.TabIndex

            End If

            ' Processes flagged IsChamamentoPublicoCredenciamento get a different label for the
            ' same readjustment option.
            If glfProcesso.IsChamamentoPublicoCredenciamento Then
                chkReajusteContratos.Caption = "Manutenção do Valor de Referência"
            Else
                chkReajusteContratos.Caption = "Reajuste de Contrato"
            End If

            ' The menu copies the checkbox caption, so this must come after the caption is chosen.
            mnuReajusteContratos.Caption = chkReajusteContratos.Caption

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Keeps the form at least 11280 by 6180 and fits the tree view inside it.
    ''' </summary>
    Private Sub Form_Resize()
        Try
            ' Nothing is resized while the form is minimized.
            If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                Exit Sub
            End If

            'Atribui ícone de restaurar da barra de botões, caso esteja em Full Screen
            sbbButtonBar.Buttons("Restaurar").Visible = (Me.WindowState = System.Windows.Forms.FormWindowState.Maximized)

            'se o desenho do form ficar desconfigurado, tenta reposicioná-lo com o tamanho ideal. O normal e o maximizado.
            If (glbGenericas.MDI.Height < 6180) Or (glbGenericas.MDI.Width < 11280) Then
                ' Changing WindowState below raises further resize events. While glfControle is
                ' set, those nested calls return here instead of toggling the state again.
                If glfControle Then Exit Sub
                glfControle = True

                'primeiro normaliza o form
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal

                'maximiza o formulário para ver o desenho do mdi
                Me.WindowState = System.Windows.Forms.FormWindowState.Maximized

                'depois normaliza o form para ficar no tamanho padrão
                Me.WindowState = System.Windows.Forms.FormWindowState.Normal

            End If

            'ajusta tamanho mínimo do form
            If Me.Width < 11280 Then Me.Width = 11280
            ' With these minimums in place the tree view is sized to the form less 1725 in height
            ' and 420 in width. For example, a form of 7000 by 12000 gives a tree of 5275 by
            ' 11580.
            If Me.Height < 6180 Then Me.Height = 6180

            'ajusta a altura do grid
            tvwInstrumentoContratual.Height = IIf((Me.Height - 1725) > 0, Me.Height - 1725, Me.Height)

            'ajusta a largura do grid
            tvwInstrumentoContratual.Width = IIf((Me.Width - 420) > 0, Me.Width - 420, Me.Width)

            ' The guard is released once the sizing is done, so a later resize can run the MDI
            ' check again.
            glfControle = False

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try
    End Sub

    ''' <summary>
    ''' Cancel is never set, so closing always goes ahead.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Try
            ' The form is hidden first, so the save and cleanup happen out of the user's sight.
            Me.Hide()

            ' The flags are saved before the process reference is cleared.
            subAmbienteIntegradoUsuario("Salva")

            ' Clearing glfProcesso lets the next Form_Load set up a process reference again.
            If Not IsNothing(glfProcesso) Then glfProcesso = Nothing

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

        End Try
    End Sub
#End Region

#Region "Menu"
    ''' <summary>
    ''' Each document-type menu passes the opposite of its current Checked state and reloads. For
    ''' example, a checked item sends False, which unmarks the option, and subCarrega then rebuilds
    ''' the tree without that type.
    ''' </summary>
    Private Sub mnuAta_Click() Handles mnuAta.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_ATA, mnuAta.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuAutorizacaoCompras_Click() Handles mnuAutorizacaoCompras.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_AUTORIZACAOCOMPRAS, mnuAutorizacaoCompras.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuCancelamentoContrato_Click() Handles mnuCancelamentoContrato.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_CANCELAMENTOCONTRATO, mnuCancelamentoContrato.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuCartaContrato_Click() Handles mnuCartaContrato.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_CARTACONTRATO, mnuCartaContrato.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuContrato_Click() Handles mnuContrato.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_CONTRATO, mnuContrato.Checked = False)
        subCarrega()
    End Sub

    ''' <summary>
    ''' The year, month and day expand items pass the prefixes "A#", "B#" and "C#" to
    ''' subExpadirRecolher with True. The Tudo item passes an empty prefix.
    ''' </summary>
    Private Sub mnuExpAno_Click() Handles mnuExpAno.Click
        Call subExpadirRecolher(True, "A#")
    End Sub

    Private Sub mnuExpDia_Click() Handles mnuExpDia.Click
        Call subExpadirRecolher(True, "C#")
    End Sub

    Private Sub mnuExpMes_Click() Handles mnuExpMes.Click
        Call subExpadirRecolher(True, "B#")
    End Sub

    Private Sub mnuExpTudo_Click() Handles mnuExpTudo.Click
        Call subExpadirRecolher(True, "")
    End Sub

    ''' <summary>
    ''' The checkboxes are synced with the current options before the configuration frame is shown.
    ''' </summary>
    Private Sub mnuFiltrar_Click() Handles mnuFiltrar.Click
        subControlaCheckBox(enuTipoAcao.enuAplicar)
        FraConfiguracao.Visible = True
    End Sub

    Private Sub mnuOrdemExecucaoServicos_Click() Handles mnuOrdemExecucaoServicos.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_ORDEMEXECUCAOSERVICOS, mnuOrdemExecucaoServicos.Checked = False)
        subCarrega()
    End Sub

    ''' <summary>
    ''' Changing the order only sets the sort and refills the tree view from the data already held.
    ''' subCarrega is not called.
    ''' </summary>
    Private Sub mnuOrdernarDecrescente_Click() Handles mnuOrdernarDecrescente.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_ORDERNARDECRESCENTE, mnuOrdernarDecrescente.Checked = False)
        subSetaOrdenacao()
        subMoveDadosTreeview()
    End Sub

    Private Sub mnuPedEmpenho_Click() Handles mnuPedEmpenho.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_PEDEMPENHO, mnuPedEmpenho.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuPedEmpenhoComplementar_Click() Handles mnuPedEmpenhoComplementar.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_PEDEMPENHOCOMPLEMENTAR, mnuPedEmpenhoComplementar.Checked = False)
        subCarrega()
    End Sub

    ''' <summary>
    ''' The publication options toggled here are not among the keys that subAmbienteIntegradoUsuario
    ''' saves and restores.
    ''' </summary>
    Private Sub mnuPubAtaRegistroPreco_Click() Handles mnuPubAtaRegistroPreco.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBATAREGISTROPRECO, mnuPubAtaRegistroPreco.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuPubCartaContrato_Click() Handles mnuPubCartaContrato.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBCARTACONTRATO, mnuPubCartaContrato.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuPubContratos_Click() Handles mnuPubContratos.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBCONTRATOS, mnuPubContratos.Checked = False)
        subCarrega()
    End Sub

    ''' <summary>
    ''' This item is visible only in RJ.
    ''' </summary>
    Private Sub mnuPubRescisaoContratual_Click() Handles mnuPubRescisaoContratual.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBRESCISAOCONTRATUAL, mnuPubRescisaoContratual.Checked = False)
        subCarrega()
    End Sub

    ''' <summary>
    ''' This item is visible only in PR.
    ''' </summary>
    Private Sub mnuPubTermAditAtaRegisPreco_Click() Handles mnuPubTermAditAtaRegisPreco.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBTERMOADITIVOATAREGISTROPRECO, mnuPubTermAditAtaRegisPreco.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuPubTermoAditivo_Click() Handles mnuPubTermoAditivo.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_PUBTERMOADITIVO, mnuPubTermoAditivo.Checked = False)
        subCarrega()
    End Sub

    ''' <summary>
    ''' This item is hidden in PR, and its caption follows the credenciamento check in Form_Load.
    ''' </summary>
    Private Sub mnuReajusteContratos_Click() Handles mnuReajusteContratos.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_REAJUSTECONTRATOS, mnuReajusteContratos.Checked = False)
        subCarrega()
    End Sub

    ''' <summary>
    ''' The collapse items mirror the expand items, passing False with the same prefixes.
    ''' </summary>
    Private Sub mnuRecAno_Click() Handles mnuRecAno.Click
        Call subExpadirRecolher(False, "A#")
    End Sub

    Private Sub mnuRecDia_Click() Handles mnuRecDia.Click
        Call subExpadirRecolher(False, "C#")
    End Sub

    Private Sub mnuRecMes_Click() Handles mnuRecMes.Click
        Call subExpadirRecolher(False, "B#")
    End Sub

    Private Sub mnuRecTudo_Click() Handles mnuRecTudo.Click
        Call subExpadirRecolher(False, "")
    End Sub

    ''' <summary>
    ''' This item is hidden in PR, where its option is not saved either.
    ''' </summary>
    Private Sub mnuRescisaoContratos_Click() Handles mnuRescisaoContratos.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_RESCISAOCONTRATOS, mnuRescisaoContratos.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuSuspensaoContrato_Click() Handles mnuSuspensaoContrato.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_SUSPENSAOCONTRATO, mnuSuspensaoContrato.Checked = False)
        subCarrega()
    End Sub

    Private Sub mnuTermoAditivo_Click() Handles mnuTermoAditivo.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_TERMOADITIVO, mnuTermoAditivo.Checked = False)
        subCarrega()
    End Sub

    ''' <summary>
    ''' This item is visible only in PR, although its option is saved in every state.
    ''' </summary>
    Private Sub mnuTermoAditivoAtaRegistroPreco_Click() Handles mnuTermoAditivoAtaRegistroPreco.Click
        subMarcaDesmarcaOpcoesFiltro(CNT_TERMOADITIVOATAREGISTROPRECO, mnuTermoAditivoAtaRegistroPreco.Checked = False)
        subCarrega()
    End Sub

#End Region

End Class
