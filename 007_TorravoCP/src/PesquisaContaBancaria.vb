' Adds account number and check digit fields to the bank/agency search it inherits, and keeps the
' chosen account in glfContaBancariaSelecionada, which the ContaBancaria property exposes. When
' the base class raises its bank or agency leave events, this class adjusts the account field
' lengths or clears the account. The lookup button runs a search whose kind depends on
' glfTipoConsulta. The number field's Leave handler resolves the account by bank, agency and
' number, and builds a number-only account when none is found and glfArgumentoPesquisa is False.
' Both Leave handlers then raise events that let the owning screen veto the value, and in
' ProdutoFinanceiro mode an accepted value locks the fields.
Imports GARMETIX.Financeira
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary.modSULIB
Imports SUControls

Public Class PesquisaContaBancaria
    Inherits PesquisaBancoAgencia

    Private WithEvents glfMskNumeroConta As SUMask
    Private WithEvents glfMskDigitoConta As SUMask
    Private glfTipoConsulta As TipoConsultaContaBancaria
    ''' <summary>
    ''' When True, an account number that is not registered is rejected on Leave instead of being
    ''' kept as a number-only account.
    ''' </summary>
    Private glfArgumentoPesquisa As Boolean
    Private glfContaBancariaSelecionada As ContaBancariaViewModel
    Private glfListaUGs As String

    Public Event ValidacoesAdicionaisLeaveContaCorrente(ByVal sender As Object, ByVal e As ContaBancariaCamposEventArgs)
    Public Event ValidacoesAdicionaisLeaveDigitoContaCorrente(ByVal sender As Object, ByVal e As ContaBancariaCamposEventArgs)

    Sub New(ByVal parMskCodigoBanco As SUMask, ByVal parMskCodigoAgencia As SUMask, ByVal parMskDigitoAgencia As SUMask, ByVal parMskNumeroConta As SUMask, ByVal parMskDigitoConta As SUMask, ByVal parTipoConsulta As TipoConsultaContaBancaria, parListaUG As String, ByVal parArgumentoPesquisa As Boolean)
        MyBase.New(parMskCodigoBanco, parMskCodigoAgencia, parMskDigitoAgencia)
        glfMskNumeroConta = parMskNumeroConta
        glfMskDigitoConta = parMskDigitoConta
        glfTipoConsulta = parTipoConsulta
        glfArgumentoPesquisa = parArgumentoPesquisa
        glfListaUGs = parListaUG
    End Sub

    Overrides Sub Limpar()
        MyBase.Limpar()
        ' The override of SomenteCadastroAtivo has its own backing value. This line copies it into
        ' the base implementation so that both agree after a clear.
        MyBase.SomenteCadastroAtivo = Me.SomenteCadastroAtivo
        LimparContaBancaria()
    End Sub

    Private Sub LimparContaBancaria()
        If Not glfMskNumeroConta Is Nothing Then
            glfMskNumeroConta.Clear()
            glfMskNumeroConta.Enabled = True
        End If
        If Not glfMskDigitoConta Is Nothing Then
            glfMskDigitoConta.Clear()
            glfMskDigitoConta.Enabled = True
        End If
        glfContaBancariaSelecionada = Nothing
    End Sub

    ReadOnly Property ContaBancaria As ContaBancariaViewModel
        Get
            Return glfContaBancariaSelecionada
        End Get

    End Property

    Public Property ContaBancariaObrigatorio As Boolean = False

    Public Property TipoProdutoFinanceiro As Integer = 0

    Public Overrides Property SomenteCadastroAtivo As Boolean = True

    ''' <summary>
    ''' Returns Nothing when bank or agency fail validation, and "" when the search yields no
    ''' account. A glfTipoConsulta value matching no Case also leaves lContaBancaria Nothing, which
    ''' gives "". The caller treats all of these as blank.
    ''' </summary>
    Private Function ConsultarContaBancaria() As String
        Dim lContaBancaria As ContaBancariaViewModel
        Dim lContaBancariaServico As IContaBancariaServico

        lContaBancariaServico = New ContaBancariaServico(False)

        If Not Me.ValidarCampoBanco OrElse Not Me.ValidarCampoAgencia Then
            Return Nothing
        End If

        Select Case glfTipoConsulta
            Case TipoConsultaContaBancaria.ContaBancaria
                ' The Boolean argument is False here and True in the ProdutoFinanceiro case. Both
                ' cases pass TipoProdutoFinanceiro, and only the ContaContabil case uses the UG
                ' list.
                lContaBancaria = lContaBancariaServico.Consultar(Me.Banco.CodigoBacen, Me.Agencia.Codigo, False, Me.TipoProdutoFinanceiro, glbDataBasePAODBC)

            Case TipoConsultaContaBancaria.ContaContabil
                lContaBancaria = lContaBancariaServico.ConsultarComContaContabil(Me.Banco.CodigoBacen, Me.Agencia.Codigo, Me.glfListaUGs, glbDataBasePAODBC)

            Case TipoConsultaContaBancaria.ProdutoFinanceiro
                lContaBancaria = lContaBancariaServico.Consultar(Me.Banco.CodigoBacen, Me.Agencia.Codigo, True, Me.TipoProdutoFinanceiro, glbDataBasePAODBC)
        End Select

        If Not lContaBancaria Is Nothing Then
            Return lContaBancaria.ContaCorrente
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' The search uses the bank's BACEN code and the agency code, while this lookup uses their
    ''' internal Ids.
    ''' </summary>
    Private Function ObterContaBancaria(parContaCorrente As String) As ContaBancariaViewModel
        Dim lContaBancariaServico As IContaBancariaServico

        lContaBancariaServico = New ContaBancariaServico(False)
        Return lContaBancariaServico.Obter(Me.Banco.Id,
                                           Me.Agencia.Id,
                                           parContaCorrente,
                                           glbDataBasePAODBC
                                           )
    End Function

    Private Function MontarDescricaoContaBancaria(parNumeroConta As String, parDigito As String) As String
        ' Example: "12345" with digit "6" gives "12345-6"; with a blank digit it gives "12345".
        Return parNumeroConta & If(Not String.IsNullOrWhiteSpace(parDigito), "-" & parDigito, "")
    End Function

    ''' <summary>
    ''' Bank and agency are resolved by Id only to get the codes that the base PreencherCampos
    ''' needs. Any step that fails returns False before the account fields are written. The digit
    ''' mask is not filled here; the digit appears only in the description.
    ''' </summary>
    Public Function PreencherCampos(parContaBancariaViewModel As ContaBancariaViewModel, parCampoEditavel As Boolean) As Boolean
        Dim lBancoServico As BancoServico = New BancoServico(False)
        Dim lAgenciaServico As AgenciaServico = New AgenciaServico(False)

        Dim lBancoViewModel As BancoViewModel = lBancoServico.ObterPorId(parContaBancariaViewModel.IdBanco, glbDataBasePAODBC)
        If lBancoViewModel Is Nothing Then
            Return False
        End If

        Dim lAgenciaViewModel As AgenciaViewModel = lAgenciaServico.ObterAgencia(parContaBancariaViewModel.IdAgencia, glbDataBasePAODBC)
        If lAgenciaViewModel Is Nothing Then
            Return False
        End If

        If Not MyBase.PreencherCampos(lBancoViewModel.CodigoBacen.ToString(), lAgenciaViewModel.Codigo.ToString(), parCampoEditavel) Then
            Return False
        End If

        glfMskNumeroConta.Text = parContaBancariaViewModel.ContaCorrente
        glfMskNumeroConta.Description = MontarDescricaoContaBancaria(parContaBancariaViewModel.ContaCorrente, parContaBancariaViewModel.ContaCorrenteDigito)
        glfMskNumeroConta.Enabled = parCampoEditavel
        glfContaBancariaSelecionada = parContaBancariaViewModel
        Return True
    End Function

    Private Sub glfMskNumeroConta_ButtonClick() Handles glfMskNumeroConta.ButtonClick
        Dim lNumeroContaSelecionado As String

        ' Moving focus with TAB after a choice fires the Leave handler, which does the actual
        ' lookup of the chosen number.
        lNumeroContaSelecionado = ConsultarContaBancaria()

        If Not String.IsNullOrWhiteSpace(lNumeroContaSelecionado) Then
            glfMskNumeroConta.Text = lNumeroContaSelecionado
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub glfMskNumeroConta_Leave(sender As Object, e As EventArgs) Handles glfMskNumeroConta.Leave
        ' A blank number is ignored only while the account is optional. When
        ' ContaBancariaObrigatorio is True, a blank number goes on to the checks below.
        If String.IsNullOrWhiteSpace(glfMskNumeroConta.Text) AndAlso Not ContaBancariaObrigatorio Then Exit Sub

        If Not Me.ValidarCampoBanco OrElse Not Me.ValidarCampoAgencia Then
            LimparContaBancaria()
            Exit Sub
        End If

        If Not supNumericoPreenchido(glfMskNumeroConta, False) Then Exit Sub

        ' The result is Nothing when the bank, agency and number match no registered account.
        glfContaBancariaSelecionada = ObterContaBancaria(glfMskNumeroConta.Text)

        If glfArgumentoPesquisa AndAlso glfContaBancariaSelecionada Is Nothing Then
            supSMsgBox("Conta Bancária não cadastrada.", vbExclamation)
            supVoltaCampo(glfMskNumeroConta)
            Exit Sub
        End If

        If Not glfContaBancariaSelecionada Is Nothing Then 'Se alguma conta bancária foi encontrada
            glfMskNumeroConta.Description = MontarDescricaoContaBancaria(glfContaBancariaSelecionada.ContaCorrente,
                                                                         glfContaBancariaSelecionada.ContaCorrenteDigito)
            If Not glfMskDigitoConta Is Nothing Then
                glfMskDigitoConta.Text = glfContaBancariaSelecionada.ContaCorrenteDigito
            End If
        Else
            'Se for digitado uma conta bancária inexistente, deve-se montar uma conta bancária apenas com o número dela, para ser utilizado na operação
            glfContaBancariaSelecionada = New ContaBancariaViewModel With {
                .ContaCorrente = glfMskNumeroConta.Text
                 }
            glfMskNumeroConta.Description = ""
        End If

        ' The selection's digit is overwritten with whatever the digit mask holds. For a found
        ' account this is the value just copied in. For a number-only account it is the digit the
        ' user typed. A non-empty digit makes focus skip past the digit field.
        If Not glfMskDigitoConta Is Nothing Then
            glfContaBancariaSelecionada.ContaCorrenteDigito = glfMskDigitoConta.Text
            If glfMskDigitoConta.Text <> "" Then
                modRotinas.SendKeys("{TAB}", False)
            End If
        End If

        DisparaEventoValidacoesAdicionaisLeaveContaCorrente(sender)
    End Sub

    Private Sub glfMskNumeroConta_KeyPress(ByRef keyAscii As Short) Handles glfMskNumeroConta.KeyPress
        ' Only backspace (8) and the digit keys, whose Keys values 48 to 57 match the ASCII codes
        ' of '0' to '9', keep their code. Any other key code is set to 0.
        If keyAscii <> Keys.Back Then
            If keyAscii < Keys.D0 OrElse keyAscii > Keys.D9 Then
                keyAscii = 0
            End If
        End If
    End Sub

    Private Sub glfMskDigitoConta_Leave(sender As Object, e As EventArgs) Handles glfMskDigitoConta.Leave
        If Not String.IsNullOrWhiteSpace(glfMskDigitoConta.Text) Then
            ' Only the last character is checked. CompareMethod.Text makes the match
            ' case-insensitive, so "1x" passes through 'X', while "1-" fails.
            If InStr(1, "ABCDEFGHIJKLMNOPQRSTUVXWYZ0123456789", Right(glfMskDigitoConta.Text, 1), CompareMethod.Text) = 0 Then
                supSMsgBox("No último caractere do Dígito Verificador da Conta Corrente deve-se utilizar apenas caracteres numéricos ou alfabéticos.", vbExclamation)
                subVoltaCampo(glfMskDigitoConta)
            End If
        End If

        DisparaEventoValidacoesAdicionaisLeaveDigitoContaCorrente(sender)
    End Sub

    ''' <summary>
    ''' A valid bank has a non-zero Id and sets the field lengths: the account length for the number
    ''' mask, and the check digit byte count for the digit mask. A missing bank or an Id of 0 clears
    ''' the account.
    ''' </summary>
    Private Sub MyBase_ValidacoesAdicionaisLeaveBanco(sender As Object, e As BancoCamposEventArgs) Handles MyBase.ValidacoesAdicionaisLeaveBanco
        If Not e.Banco Is Nothing AndAlso e.Banco.Id > 0 Then
            If Not glfMskNumeroConta Is Nothing Then
                glfMskNumeroConta.MaxLength = e.Banco.nrTamanhoContaCorrente
            End If
            If Not glfMskDigitoConta Is Nothing Then
                glfMskDigitoConta.MaxLength = e.Banco.nrBytesDvCtaCorrente
            End If
        Else
            LimparContaBancaria()
        End If
    End Sub

    Private Sub MyBase_ValidacoesAdicionaisLeaveAgencia(sender As Object, e As AgenciaCamposEventArgs) Handles MyBase.ValidacoesAdicionaisLeaveAgencia
        ' An agency that is missing or has an Id of 0 invalidates any account entered for the
        ' previous agency.
        If e.Agencia Is Nothing OrElse (Not e.Agencia Is Nothing AndAlso e.Agencia.Id = 0) Then
            LimparContaBancaria()
        End If
    End Sub

    Private Sub DisparaEventoValidacoesAdicionaisLeaveContaCorrente(sender As Object)
        ' Handlers receive the result of Clone, not the held selection. When CancelaExecucao is
        ' set, an optional message is shown and focus returns to the number field. When it is not
        ' set in ProdutoFinanceiro mode, bank, agency and number are locked.
        Dim lContaBancariaCamposEventArgs = New ContaBancariaCamposEventArgs(glfContaBancariaSelecionada.Clone)
        RaiseEvent ValidacoesAdicionaisLeaveContaCorrente(sender, lContaBancariaCamposEventArgs)

        If lContaBancariaCamposEventArgs.CancelaExecucao Then
            If lContaBancariaCamposEventArgs.Mensagem.Length > 0 Then
                supSMsgBox(lContaBancariaCamposEventArgs.Mensagem, vbInformation)
            End If
            subVoltaCampo(glfMskNumeroConta)
        ElseIf Me.glfTipoConsulta = TipoConsultaContaBancaria.ProdutoFinanceiro Then
            DesabilitarBancoAgencia()
            glfMskNumeroConta.Enabled = False
        End If
    End Sub

    Private Sub DisparaEventoValidacoesAdicionaisLeaveDigitoContaCorrente(sender As Object)
        ' Works like the account-number dispatch, but on cancel focus returns to the digit field,
        ' and the lock in ProdutoFinanceiro mode applies only to the digit mask.
        Dim lContaBancariaCamposEventArgs = New ContaBancariaCamposEventArgs(glfContaBancariaSelecionada.Clone)
        RaiseEvent ValidacoesAdicionaisLeaveDigitoContaCorrente(sender, lContaBancariaCamposEventArgs)

        If lContaBancariaCamposEventArgs.CancelaExecucao Then
            If lContaBancariaCamposEventArgs.Mensagem.Length > 0 Then
                supSMsgBox(lContaBancariaCamposEventArgs.Mensagem, vbInformation)
            End If
            subVoltaCampo(glfMskDigitoConta)
        ElseIf Me.glfTipoConsulta = TipoConsultaContaBancaria.ProdutoFinanceiro Then
            glfMskDigitoConta.Enabled = False
        End If
    End Sub

End Class
