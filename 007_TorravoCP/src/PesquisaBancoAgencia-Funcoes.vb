' Binds a bank code mask, an agency code mask and an optional agency digit mask to lookup
' services, turning typed or searched codes into selected view models. The search buttons fill a
' code and send Tab so that the Leave handlers run. Each Leave handler looks the code up through
' ObterBanco or ObterAgencia, shows the name as the field description and stores the model in
' glfBancoSelecionado or glfAgenciaSelecionada. After that it raises an event that lets the owning
' form veto the value. The agency lookup needs a filled bank field, changing the bank clears the
' agency, and SomenteCadastroAtivo makes inactive records fail lookup.
Option Explicit On
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Class PesquisaBancoAgencia

#Region "/// Consultas"

    Private Function ConsultarBanco() As BancoViewModel
        Dim servico As IBancoServico = New BancoServico
        ' The service receives the active-only flag, so the search list follows
        ' SomenteCadastroAtivo.
        Return servico.Consultar(SomenteCadastroAtivo, glbDataBasePAODBC)
    End Function

    Private Function ObterBanco(parCodigoBanco As Short) As BancoViewModel
        Dim servico As IBancoServico = New BancoServico
        Dim Banco As BancoViewModel = servico.ObterPorCodigo(parCodigoBanco, glbDataBasePAODBC)

        ' Any exception inside the Try is caught, including one raised by the message routine or
        ' one from reading Ativo on Nothing. Its text is shown through sugTrataMensagensSistema
        ' and Nothing is returned, so callers treat Nothing as a failed lookup whose message was
        ' already shown.
        Try
            If Banco Is Nothing Then
                Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Banco não cadastrado.")
            End If

            ' An inactive bank is rejected only when SomenteCadastroAtivo is True; otherwise it is
            ' returned like an active one.
            If Not Banco.Ativo AndAlso SomenteCadastroAtivo Then
                Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Banco inativo, favor consultar o cadastro de Banco e Agência.")
            End If

        Catch ex As Exception
            modFuncoesMensagens.sugTrataMensagensSistema(ex.Message)
            Return Nothing
        End Try

        Return Banco
    End Function

    Private Function ConsultarAgencia() As AgenciaViewModel
        ' Agencies are searched within a bank, so with no bank code there is nothing to search and
        ' Nothing is returned.
        If Not SULibrary.modSULIB.supCampoPreenchido(Me.glfMskCodigoBanco) Then
            Return Nothing
        End If
        Return modConsultas.funArgumentosDePesquisa(Me.glfMskCodigoBanco.Text, SomenteCadastroAtivo)
    End Function

    Private Function ObterAgencia(parCodigoBanco As Short, parCodigoAgencia As Short) As AgenciaViewModel
        Dim servico As IAgenciaServico = New AgenciaServico
        Dim Agencia As AgenciaViewModel = servico.ObterAgencia(parCodigoBanco, parCodigoAgencia, glbDataBasePAODBC)

        Try
            If Agencia Is Nothing Then
                Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Agência não cadastrada.")
            End If

            ' Same active-only rule as ObterBanco, applied to the agency.
            If Not Agencia.Ativo AndAlso SomenteCadastroAtivo Then
                Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Agência inativa, favor consultar o cadastro de Banco e Agência.")
            End If

        Catch ex As Exception
            modFuncoesMensagens.sugTrataMensagensSistema(ex.Message)
            Return Nothing
        End Try

        Return Agencia
    End Function

#End Region

#Region "/// Banco"


    ''' <summary>
    ''' Pesquisa o Banco e preenche o campo Código Banco
    ''' </summary>
    Private Sub glfMskCodigoBanco_ButtonClick() Handles glfMskCodigoBanco.ButtonClick

        Dim baco As BancoViewModel
        baco = ConsultarBanco()
        If Not baco Is Nothing Then
            Me.glfMskCodigoBanco.Text = baco.CodigoBacen.ToString()
            ' Tab moves focus off the field, so the Leave handler runs the full lookup and
            ' validation on the chosen code.
            sendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Trata limpeza do campo Código Agencia
    ''' </summary>
    Private Sub glfmskCodigoBanco_Change() Handles glfMskCodigoBanco.Change

        ' Runs only when an agency is already present: a new bank invalidates it, so the selection
        ' becomes Nothing and the agency and digit fields are cleared.
        If Not String.IsNullOrWhiteSpace(glfMskCodigoAgencia.Text) Then
            glfAgenciaSelecionada = Nothing
            glfMskCodigoAgencia.Clear()
            If Not glfMskDigitoAgencia Is Nothing Then
                glfMskDigitoAgencia.Clear()
            End If
        End If

    End Sub


    Private Sub glfMskCodigoBanco_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles glfMskCodigoBanco.Leave

        ' A blank, optional bank stores an empty BancoViewModel rather than Nothing, and still
        ' raises the validation event.
        If String.IsNullOrWhiteSpace(glfMskCodigoBanco.Text) AndAlso Not Me.BancoObrigatorio Then
            glfBancoSelecionado = New BancoViewModel

        Else

            If Not SULibrary.modSULIB.supValidaCampo(glfMskCodigoBanco) Then
                Exit Sub
            End If

            ' The Text is converted implicitly to Short for ObterBanco. On failure the field is
            ' sent back through supVoltaCampo and no event is raised.
            If SULibrary.modSULIB.supCampoPreenchido((glfMskCodigoBanco)) Then
                Dim bancoSel As BancoViewModel = ObterBanco(glfMskCodigoBanco.Text)
                If bancoSel Is Nothing Then
                    SULibrary.modSULIB.supVoltaCampo(glfMskCodigoBanco)
                    Return
                End If
                Me.glfMskCodigoBanco.Description = bancoSel.NomeReduzido

                glfBancoSelecionado = bancoSel

            Else
                ' A blank but mandatory bank leaves without storing anything or raising the event.
                Exit Sub
            End If

        End If
        Me.DisparaEventoValidacoesAdicionaisLeaveBanco(sender)

    End Sub

    ''' <summary>
    ''' Raised after each bank Leave that stores a selection; handlers set CancelaExecucao, and
    ''' optionally Mensagem, to reject it.
    ''' </summary>
    Public Event ValidacoesAdicionaisLeaveBanco(ByVal sender As Object, ByVal e As BancoCamposEventArgs)
#End Region

#Region "/// Agência"

    Private Sub glfMskCodigoAgencia_ButtonClick() Handles glfMskCodigoAgencia.ButtonClick

        Dim aga As AgenciaViewModel
        aga = ConsultarAgencia()
        If Not aga Is Nothing Then
            Me.glfMskCodigoAgencia.Text = aga.Codigo.ToString()
            sendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub glfMskCodigoAgencia_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles glfMskCodigoAgencia.Leave


        ' The digit mask is optional (the subclass passes Nothing), so every use of it is guarded.
        If Not Me.glfMskDigitoAgencia Is Nothing Then
            If String.IsNullOrWhiteSpace(glfMskCodigoAgencia.Text) Then
                glfMskDigitoAgencia.Clear()
            End If
        End If

        If String.IsNullOrWhiteSpace(glfMskCodigoAgencia.Text) AndAlso Not Me.AgenciaObrigatorio Then
            glfAgenciaSelecionada = New AgenciaViewModel

        Else
            If Not SULibrary.modSULIB.supValidaCampo(glfMskCodigoAgencia) Then
                Exit Sub
            End If

            ' An agency code is meaningless without a bank, so it is blanked and the handler exits
            ' without a lookup or event.
            If Not SULibrary.modSULIB.supCampoPreenchido(glfMskCodigoBanco) Then
                'Caso o Codigo do banco não esteja preenchido, apagar o codigo da agencia para impedir de ser preenchido
                glfMskCodigoAgencia.Text = ""
                Exit Sub
            End If

            If SULibrary.modSULIB.supCampoPreenchido((glfMskCodigoAgencia)) Then
                ' Both field texts are converted implicitly to Short. On success, the agency's
                ' Digito fills the digit field when one exists.
                Dim agenciaSel As AgenciaViewModel = ObterAgencia(glfMskCodigoBanco.Text, glfMskCodigoAgencia.Text)
                If agenciaSel Is Nothing Then
                    SULibrary.modSULIB.supVoltaCampo(glfMskCodigoAgencia)
                    Return
                End If
                Me.glfMskCodigoAgencia.Description = agenciaSel.Nome

                glfAgenciaSelecionada = agenciaSel
                If (Me.glfMskDigitoAgencia IsNot Nothing) Then
                    Me.glfMskDigitoAgencia.Text = agenciaSel.Digito
                End If
            Else
                Exit Sub
            End If

        End If

        Me.DisparaEventoValidacoesAdicionaisLeaveAgencia(sender)

    End Sub

    Private Sub DisparaEventoValidacoesAdicionaisLeaveBanco(ByVal sender As Object)

        ' Handlers receive the result of Clone, not the stored field. When one cancels, a
        ' non-empty Mensagem is shown and focus is sent back to the bank field.
        Dim e As BancoCamposEventArgs = New BancoCamposEventArgs(Me.glfBancoSelecionado.Clone)

        RaiseEvent ValidacoesAdicionaisLeaveBanco(sender, e)

        If e.CancelaExecucao Then
            If e.Mensagem.Length > 0 Then
                SULibrary.modSULIB.supSMsgBox(e.Mensagem, 64)
            End If
            subVoltaCampo(Me.glfMskCodigoBanco)

        End If
    End Sub

    Public Event ValidacoesAdicionaisLeaveAgencia(ByVal sender As Object, ByVal e As AgenciaCamposEventArgs)

    Private Sub DisparaEventoValidacoesAdicionaisLeaveAgencia(ByVal sender As Object)

        Dim e As AgenciaCamposEventArgs = New AgenciaCamposEventArgs(Me.glfAgenciaSelecionada.Clone)

        RaiseEvent ValidacoesAdicionaisLeaveAgencia(sender, e)

        If e.CancelaExecucao Then
            If e.Mensagem.Length > 0 Then
                SULibrary.modSULIB.supSMsgBox(e.Mensagem, 64)
            End If
            subVoltaCampo(Me.glfMskCodigoAgencia)

        End If

    End Sub

#End Region

#Region "/// Métodos Públicos"

#Region "/// Validações"

    ''' <summary>
    ''' Checks only that the field is filled, not that a lookup succeeded.
    ''' </summary>
    Protected Function ValidarCampoBanco() As Boolean

        If Not SULibrary.modSULIB.supCampoPreenchido(glfMskCodigoBanco) Then
            Return False
        End If
        Return True
    End Function

    Protected Function ValidarCampoAgencia() As Boolean

        If Not SULibrary.modSULIB.supCampoPreenchido(glfMskCodigoAgencia) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Disables both code fields; Limpar and PreencherCampos enable them again.
    ''' </summary>
    Protected Sub DesabilitarBancoAgencia()
        glfMskCodigoBanco.Enabled = False
        glfMskCodigoAgencia.Enabled = False
    End Sub
#End Region

#Region "/// Outros"

    ''' <summary>
    ''' Preenche os campos Banco e Agência
    ''' </summary>
    ''' <param name="parCodigoBanco">
    ''' Campo Código Banco 
    ''' </param>
    ''' <param name="parCodigoAgencia">
    ''' Campo Código Agência 
    ''' </param>
    Public Function PreencherCampos(parCodigoBanco As String, parCodigoAgencia As String, parCampoEditavel As Boolean) As Boolean

        ' Fills the fields programmatically without raising the validation events. A blank code is
        ' skipped, keeping the previous selection. A failed lookup clears that field's text and
        ' description and returns False, and a failed bank stops before the agency. Example: ("1",
        ' "", False) loads only the bank, disables both fields and returns True if the bank is
        ' found.
        Dim bancoSel As bancoViewModel
        Dim agenciaSel As AgenciaViewModel

        Me.glfMskCodigoBanco.Enabled = parCampoEditavel
        Me.glfMskCodigoAgencia.Enabled = parCampoEditavel

        If Not String.IsNullOrWhiteSpace(parCodigoBanco) Then
            Me.glfMskCodigoBanco.Text = parCodigoBanco
            bancoSel = ObterBanco(parCodigoBanco)
            If Not bancoSel Is Nothing Then
                Me.glfMskCodigoBanco.Description = bancoSel.NomeReduzido
                glfBancoSelecionado = bancoSel
            Else
                Me.glfMskCodigoBanco.Text = ""
                Me.glfMskCodigoBanco.Description = ""
                Return False
            End If
        End If

        If Not String.IsNullOrWhiteSpace(parCodigoAgencia) Then
            Me.glfMskCodigoAgencia.Text = parCodigoAgencia
            ' The bank code argument is used, not the bank field, so a blank parCodigoBanco with
            ' an agency code reaches the lookup as an implicit conversion from a blank string.
            agenciaSel = ObterAgencia(parCodigoBanco, parCodigoAgencia)
            If Not agenciaSel Is Nothing Then
                Me.glfMskCodigoAgencia.Description = agenciaSel.Nome
                glfAgenciaSelecionada = agenciaSel
            Else
                Me.glfMskCodigoAgencia.Text = ""
                Me.glfMskCodigoAgencia.Description = ""
                Return False
            End If
        End If

        Return True
    End Function
#End Region

#End Region


End Class
