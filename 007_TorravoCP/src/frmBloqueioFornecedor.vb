' Shows a modal form that blocks or unblocks a supplier of a management unit and reports whether a
' record was saved. MostraTela stores the incoming view model and creates the blocking service. It
' then clears the fields and loads the screen, where the view model's Status sets
' glfExecutarBloqueio, the flag that picks block or unblock mode for every later step. In unblock
' mode the incoming view model is replaced by the open block read from the database, and its
' description is shown read-only. Saving re-checks the open block and asks for confirmation, then
' calls Adicionar or Desbloquear inside a transaction that is committed or rolled back.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class frmBloqueioFornecedor
    Private glfBloqueioCredorServico As IBloqueioFornecedorServico
    Private glfBloqueioFornecedorViewModel As BloqueioFornecedorViewModel
    ''' <summary>
    ''' Set to True only after the transaction commits; MostraTela returns it once the modal form
    ''' closes.
    ''' </summary>
    Private glfGravouRegistro As Boolean
    ''' <summary>
    ''' True only when the incoming Status is Bloqueado; picks which description field is validated,
    ''' cleared and checked against the open block.
    ''' </summary>
    Private glfExecutarBloqueio As Boolean

    Private Sub Form_Load() Handles MyBase.Load
        supTornaLabelTransparente(Me)
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
    End Sub

#Region "Métodos de inicialização"
    ''' <summary>
    ''' The service is built here, so any method that uses glfBloqueioCredorServico must run after
    ''' this one.
    ''' </summary>
    Private Sub SubInicializarObjeto(parBloqueioPagamento As BloqueioFornecedorViewModel)
        glfBloqueioCredorServico = New BloqueioFornecedorServico(False)
        glfBloqueioFornecedorViewModel = parBloqueioPagamento
    End Sub
#End Region

#Region "Métodos para montar a tela"
    ''' <summary>
    ''' A code of zero or less hides both labels and skips the lookup; otherwise the user is shown
    ''' as code, hyphen, name.
    ''' </summary>
    Private Sub SubPreencherUsuario(parUsuario As Short)
        lblUsuarioResponsavel_0.Visible = (parUsuario > 0)
        lblUsuarioResponsavel_1.Visible = (parUsuario > 0)
        If parUsuario > 0 Then
            Dim lfService As IUsuarioServico = New UsuarioServico(False)
            Dim lfUsuario = lfService.ObterPorCdUsuarioSistema(parUsuario, glbDatabaseMvtoODBC)
            lblUsuarioResponsavel_1.Text = $"{lfUsuario.cdUsuario}-{lfUsuario.nmUsuario}"
        End If
    End Sub

    Private Sub SubPreencherData(parData As Date)
        ' CDate(Nothing) is the default Date, so the labels appear only when a real date was
        ' filled in.
        lblDataBloqueio_0.Visible = parData > CDate(Nothing)
        lblDataBloqueio_1.Visible = parData > CDate(Nothing)
        If parData > CDate(Nothing) Then
            ' This is a VB6-style pattern, where nn means minutes.
            lblDataBloqueio_1.Text = VB6Methods.Format6(parData, "dd/mm/yyyy hh:nn", 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Loads the supplier and fills the document labels by supplier type, then sets the mode and
    ''' fills the user and date from the view model.
    ''' </summary>
    Private Sub SubMontarCamposTela()
        Dim lfService As IFornecedorServico = New FornecedorServico(False)
        Dim lfFornecedor = lfService.Obter(glfBloqueioFornecedorViewModel.CodigoUnidadeGestora,
                                           glfBloqueioFornecedorViewModel.CodigoFornecedor, glbDataBasePAODBC)

        lblDescricaoFornecedor.Text = $"{lfFornecedor.cdFornecedor} - {lfFornecedor.nmFornecedor}"

        If lfFornecedor.idTipoFornecedor = 1 Then
            lblDocFornecedor_0.Text = "CPF:"
            ' Type 1 uses the CPF mask, so 12345678901 shows as 123456789-01.
            lblDocFornecedor_1.Text = lfFornecedor.nrCgcCpf.ToString("000000000-00")
        ElseIf lfFornecedor.idTipoFornecedor = 2 Then
            lblDocFornecedor_0.Text = "CNPJ:"
            ' Type 2 uses the CNPJ mask, so 12345678000195 shows as 12345678/0001-95.
            lblDocFornecedor_1.Text = lfFornecedor.nrCgcCpf.ToString("00000000/0000-00")
        Else
            ' Any other type shows its type description from the helper and the state registration
            ' number instead.
            lblDocFornecedor_0.Text = $"{fugRetornaDSTipoFornecedor(glbUFPrefeitura, lfFornecedor.idTipoFornecedor)}:"
            lblDocFornecedor_1.Text = lfFornecedor.nrInscricaoEstadual
        End If

        ' Block mode shrinks the form to 4280 and hides the unblock frame, because no unblock text
        ' applies yet.
        If glfBloqueioFornecedorViewModel.Status = StatusBloqueioFornecedor.Bloqueado Then
            MyBase.Caption = "Bloqueio de Credor"
            MyBase.Height = 4280
            glfExecutarBloqueio = True
            fraDesbloqueioFornecedor.Visible = False
        Else
            MyBase.Caption = "Desbloqueio de Credor"

            ' Replacing the view model means the description, user and date shown below come from
            ' the stored open block, not from the caller.
            glfBloqueioFornecedorViewModel = glfBloqueioCredorServico.ObterEmAbertoPorFornecedor(glfBloqueioFornecedorViewModel.CodigoUnidadeGestora,
                                                                                                 glfBloqueioFornecedorViewModel.CodigoFornecedor,
                                                                                                 glbDataBasePAODBC)

            If glfBloqueioFornecedorViewModel Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao(
                    "Não foi possível localizar o registro de bloqueio de credor.")
            End If

            ' The block frame is disabled so the stored block description stays read-only.
            fraBloqueioFornecedor.Enabled = False
            txtDescricaoBloqueio.Text = glfBloqueioFornecedorViewModel.DescricaoBloqueio
        End If

        ' Runs after the branch, so it shows the caller's values in block mode and the stored
        ' block's values in unblock mode.
        SubPreencherUsuario(glfBloqueioFornecedorViewModel.CodigoUsuarioBloqueio)
        SubPreencherData(glfBloqueioFornecedorViewModel.DataBloqueio)
    End Sub
#End Region

#Region "Métodos iguais para todos os botões Limpa, Grava, Exclui, Cancela, Fecha e Retorna"
    Private Sub SubLimparCampos()
        lblCaracteres.Visible = False
        ' In unblock mode this box holds the stored block text, so only block mode clears it.
        If glfExecutarBloqueio Then
            txtDescricaoBloqueio.Text = ""
        End If
        lblCaracteresDesbloqueio.Visible = False
        txtDescricaoDesbloqueio.Text = ""
        glfGravouRegistro = False
    End Sub
#End Region

#Region "Métodos para os módulos e sub-formulários"
    ''' <summary>
    ''' Remaining count is MaxLength minus the current length; MaxLength 200 with 35 typed shows
    ''' 165.
    ''' </summary>
    Private Sub SubCalcularCaracteresRestantes(parCampoDescricao As SUMask, parLabel As SULabel)
        parLabel.Visible = True
        parLabel.Caption = "Caracteres restantes: " & (parCampoDescricao.MaxLength - VB6Methods.Len6(parCampoDescricao.Text))
    End Sub

    ''' <summary>
    ''' Order matters: initialize, clear, then build the screen. Show(1, ...) is modal and returns
    ''' only when the form closes. The Finally unloads the form even if the setup steps throw.
    ''' </summary>
    Public Function MostraTela(parBloqueioPagamento As BloqueioFornecedorViewModel) As Boolean
        Try
            SubInicializarObjeto(parBloqueioPagamento)
            SubLimparCampos()
            SubMontarCamposTela()

            Me.Show(1, Nothing)

            Return glfGravouRegistro
        Finally
            VB6Methods.Unload6(Me)
        End Try
    End Function
#End Region

#Region "Operações"
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        SubGravarCadastro()
    End Sub

    ''' <summary>
    ''' Checks only the description of the current mode. It then re-reads the open block, so a
    ''' change made after the form opened is caught. Block needs no open block, unblock needs one,
    ''' and both need user confirmation.
    ''' </summary>
    Private Function FunPodeGravar() As Boolean
        If glfExecutarBloqueio Then
            If Not supCampoPreenchido(txtDescricaoBloqueio) Then Return False
        Else
            If Not supCampoPreenchido(txtDescricaoDesbloqueio) Then Return False
        End If

        Dim lfBloqueioPagamento = glfBloqueioCredorServico.ObterEmAbertoPorFornecedor(
            glfBloqueioFornecedorViewModel.CodigoUnidadeGestora,
            glfBloqueioFornecedorViewModel.CodigoFornecedor, glbDataBasePAODBC)

        If glfExecutarBloqueio Then
            If lfBloqueioPagamento IsNot Nothing Then
                supSMsgBox("Não é possível bloquear o credor pois já existe um bloqueio em aberto.", vbExclamation + vbOKOnly)
                Return False
            End If

            If Not FuncoesGerais.fugConfirmaAcaoUsuario($"Confirma o bloqueio do credor {glfBloqueioFornecedorViewModel.DescricaoFornecedor} ?") Then
                Return False
            End If
        Else
            If lfBloqueioPagamento Is Nothing Then
                supSMsgBox("Não é possível desbloquear o credor pois não existe um bloqueio em aberto.", vbExclamation + vbOKOnly)
                Return False
            End If

            If Not FuncoesGerais.fugConfirmaAcaoUsuario($"Confirma o desbloqueio do credor {glfBloqueioFornecedorViewModel.DescricaoFornecedor} ?") Then
                Return False
            End If
        End If

        Return True
    End Function

    Private Sub SubGravarCadastro()
        If Not FunPodeGravar() Then Exit Sub

        Try
            sugBeginTrans()

            ' Only the unit, supplier and both trimmed descriptions are sent; both descriptions go
            ' in whatever the mode.
            Dim lfViewModel = New BloqueioFornecedorViewModel With
            {
                .CodigoUnidadeGestora = glfBloqueioFornecedorViewModel.CodigoUnidadeGestora,
                .CodigoFornecedor = glfBloqueioFornecedorViewModel.CodigoFornecedor,
                .DescricaoBloqueio = txtDescricaoBloqueio.Text.Trim,
                .DescricaoDesbloqueio = txtDescricaoDesbloqueio.Text.Trim
           }

            ' A False result from the service is passed to sugRepassaMensagemExcecao instead of
            ' being committed silently.
            If glfExecutarBloqueio Then
                If Not glfBloqueioCredorServico.Adicionar(lfViewModel, glbDataBasePAODBC) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível bloquear o credor.")
                End If
            Else
                If Not glfBloqueioCredorServico.Desbloquear(lfViewModel, glbDataBasePAODBC) Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível desbloquear o credor.")
                End If
            End If

            ' The commit comes before setting the flag and unloading, so MostraTela returns True
            ' only for committed work.
            sugCommitTrans()
            glfGravouRegistro = True

            VB6Methods.Unload6(Me)
        Catch lfEx As Exception
            sugRollback()

            sugTrataMensagensSistema(lfEx)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        SubLimparCampos()
    End Sub

    Private Sub txtDescricaoBloqueio_Leave(sender As Object, e As EventArgs) Handles txtDescricaoBloqueio.Leave
        ' The counter hides only when the field passes validation and is filled; otherwise it
        ' stays visible as a hint.
        If supValidaCampo(txtDescricaoBloqueio) AndAlso supCampoPreenchido(txtDescricaoBloqueio) Then
            lblCaracteres.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Enter and KeyUp both recompute the counter, so it tracks every keystroke.
    ''' </summary>
    Private Sub txtDescricaoBloqueio_Enter(sender As Object, e As EventArgs) Handles txtDescricaoBloqueio.Enter
        SubCalcularCaracteresRestantes(txtDescricaoBloqueio, lblCaracteres)
    End Sub

    Private Sub txtDescricaoBloqueio_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles txtDescricaoBloqueio.KeyUp
        SubCalcularCaracteresRestantes(txtDescricaoBloqueio, lblCaracteres)
    End Sub

    Private Sub txtDescricaoDesbloqueio_Leave(sender As Object, e As EventArgs) Handles txtDescricaoDesbloqueio.Leave
        ' Same rule as the block description, applied to the unblock text and its counter.
        If supValidaCampo(txtDescricaoDesbloqueio) AndAlso supCampoPreenchido(txtDescricaoDesbloqueio) Then
            lblCaracteresDesbloqueio.Visible = False
        End If
    End Sub

    Private Sub txtDescricaoDesbloqueio_Enter(sender As Object, e As EventArgs) Handles txtDescricaoDesbloqueio.Enter
        SubCalcularCaracteresRestantes(txtDescricaoDesbloqueio, lblCaracteresDesbloqueio)
    End Sub

    Private Sub txtDescricaoDesbloqueio_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles txtDescricaoDesbloqueio.KeyUp
        SubCalcularCaracteresRestantes(txtDescricaoDesbloqueio, lblCaracteresDesbloqueio)
    End Sub
#End Region

End Class
