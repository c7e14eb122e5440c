' Manages the one conta contábil input on a screen, plus an optional label that shows the
' account's bank details. The account is chosen either by typing a code or by clicking the mask's
' button. The button opens a modal search, passing a filter in the global glbWhere and reading the
' result back from glbItemSelect. Leaving the field runs format, required and database checks.
' ObterContaContabil then loads and stores the account and fills the bank label. Only when every
' step passes is ValidacoesAdicionaisLeaveContaContabil raised, and the form can veto through the
' CancelaExecucao and Mensagem fields that the event-args classes share.
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports SUControls


''' <summary>
''' Classe responsável por controlar componentes relacionados à conta contábil padrão
''' </summary>
''' <remarks>Atenção, esta classe suporta apenas um componente de conta contábil por tela</remarks>
Public Class ContaContabilPadraoTela

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind its ButtonClick, Change and Leave
    ''' events.
    ''' </summary>
    Private WithEvents glfMskContaContabil As SUControls.SUMask
    ''' <summary>
    ''' May be Nothing; every use is guarded, and when it is Nothing no bank-account service is
    ''' created and no bank lookup runs.
    ''' </summary>
    Private WithEvents glfLblInfoBancarias As SUControls.SULabel
    ''' <summary>
    ''' Decides the UG scope used for lookups and search: all active UGs when Consolidado, otherwise
    ''' the group's own inGrupoUnidadeGestora list.
    ''' </summary>
    Private glfGrupoUnidadeGestora As objGrupoUnidadeGestora
    ''' <summary>
    ''' Nothing until the first successful load; only ObterContaContabil and Limpar assign it.
    ''' </summary>
    Private glfContaContabilSelecionada As ContaContabilViewModel
    Private glfContaContabilServico As IContaContabilServico
    ''' <summary>
    ''' Only needed to fill the bank label, so it exists only when a label was passed in.
    ''' </summary>
    Private glfContaBancariaServico As GARMETIX.Financeira.FM.Aplicacao.IContaBancariaServico

    ''' <summary>
    ''' Evento executado somente quando cascata completa de validações é executada e todas as validações ocorrem com sucesso
    ''' </summary>
    Public Event ValidacoesAdicionaisLeaveContaContabil(ByVal sender As Object, e As ContaContabilCamposEventArgs)

    ''' <param name="parMskContaContabil">Componente visual da conta contábil</param>
    Public Sub New(ByVal parMskContaContabil As SUControls.SUMask, ByVal parLblInfoBancarias As SUControls.SULabel, ByVal parGrupoUnidadeGestora As objGrupoUnidadeGestora)
        MyBase.New()

        Me.glfMskContaContabil = parMskContaContabil
        Me.glfLblInfoBancarias = parLblInfoBancarias
        Me.glfGrupoUnidadeGestora = parGrupoUnidadeGestora
        glfContaContabilServico = New ContaContabilServico
        If Not Me.glfLblInfoBancarias Is Nothing Then
            Me.glfContaBancariaServico = New GARMETIX.Financeira.FM.Aplicacao.ContaBancariaServico()
        End If
        ' Defaults to no product restriction; set it before user interaction to narrow the search
        ' filter and reject loaded accounts without a product.
        Me.DevePossuirProdutoFinanceiro = False

    End Sub

    ''' <summary>
    ''' Replaces the selection with a new empty view model, so ContaContabil no longer returns the
    ''' previous account.
    ''' </summary>
    Public Sub Limpar()
        glfMskContaContabil.Clear()
        SubLimparLabelInfoBancarias()
        glfContaContabilSelecionada = New ContaContabilViewModel
    End Sub

    ''' <summary>
    ''' Conta contábil selecionada
    ''' </summary>
    Public ReadOnly Property ContaContabil As ContaContabilViewModel
        Get
            Return glfContaContabilSelecionada
        End Get
    End Property

    ''' <summary>
    ''' Indica se componente de conta contábil é obrigatório ou não
    ''' </summary>
    Public Property ContaContabilObrigatorio As Boolean

    ''' <summary>
    ''' Conta bancária. Seu preenchimento é opcional, para a consulta utilizando um band de produto financeiro.
    ''' </summary>
    Public Property ContaBancaria As GARMETIX.Financeira.FM.Aplicacao.ContaBancariaViewModel

    ''' <summary>
    ''' Produto Financeiro. Seu preenchimento é opcional, para a consulta utilizando um band de produto financeiro.
    ''' </summary>
    Public Property ProdutoFinanceiro As GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroViewModel

    ''' <summary>
    ''' Indica se a consulta à conta contábil obtém apenas contas vinculadas a um produto financeiro
    ''' </summary>
    Public Property DevePossuirProdutoFinanceiro As Boolean

    ''' <summary>
    ''' Permite que seja selecionado somente Contas Contabeis validas e ativas se true
    ''' </summary>
    Public Property SomenteCadastroAtivo As Boolean = True

    ''' <summary>
    ''' Muda a propriedade visible para true no formulário e habilita ou não os campos de estão visíveis.
    ''' </summary>
    Public Sub HabilitarCampos(ByVal parVisivel As Boolean, ByVal parEditavel As Boolean)
        glfMskContaContabil.Visible = parVisivel
        glfMskContaContabil.Enabled = parEditavel
        ' Hiding also clears the code and label so no stale value remains; disabling alone keeps
        ' them.
        If parVisivel = False Then
            glfMskContaContabil.Clear()
            SubLimparLabelInfoBancarias()
        End If
    End Sub

    ''' <summary>
    ''' When consolidated, wraps the service's list of all active UGs in parentheses. Otherwise it
    ''' returns the group value unchanged, the same value MontarClausulaWhere places directly after
    ''' IN.
    ''' </summary>
    Private Function ObterListaUGs() As String
        If glfGrupoUnidadeGestora.Consolidado Then
            Dim lObjServico As GARMETIX.Financeira.Aplicacao.IUnidadeGestoraServico = New GARMETIX.Financeira.Aplicacao.UnidadeGestoraServico
            Return String.Format("({0})", lObjServico.ObterListaTodasUGsAtivas(glbDatabaseMvtoODBC))
        Else
            Return glfGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
    End Function

    ''' <summary>
    ''' Loads straight from the code and skips the Leave validations and the additional-validation
    ''' event.
    ''' </summary>
    Public Sub PreencherComponente(ByVal parCodigoContaContabil As Integer)
        glfMskContaContabil.Text = parCodigoContaContabil.ToString()
        ObterContaContabil()
    End Sub

    ''' <summary>
    ''' Example: glbCdUgCriacao "12", a non-consolidated group "(3,5)" and a required product give "
    ''' ContaContabil.cdUnidadeGestora = 12 AND (ContaContabil.cdUGVinculada = 9999 OR
    ''' ContaContabil.cdUGVinculada in (3,5)) AND (ContaContabil.ID_PRODUTO_FINANCEIRO IS NOT NULL
    ''' OR ContaContabil.idTipoConta = 'S')". Val yields 0 for non-numeric text.
    ''' </summary>
    Private Function MontarClausulaWhere() As String
        Dim lWhere As String

        lWhere = " ContaContabil.cdUnidadeGestora = " & Val(glbCdUgCriacao)
        If Not glfGrupoUnidadeGestora.Consolidado Then
            lWhere = lWhere & " AND (ContaContabil.cdUGVinculada = 9999 OR ContaContabil.cdUGVinculada in " & glfGrupoUnidadeGestora.inGrupoUnidadeGestora & ")"
        End If
        If DevePossuirProdutoFinanceiro Then
            ' Type 'S' rows pass this filter, but loading such a code still fails in
            ' ObterContaContabil.
            lWhere &= " AND (ContaContabil.ID_PRODUTO_FINANCEIRO IS NOT NULL OR ContaContabil.idTipoConta = 'S')"
        End If

        Return lWhere
    End Function

    Private Sub glfMskContaContabil_ButtonClick() Handles glfMskContaContabil.ButtonClick
        ' The filter is handed over through the global glbWhere, so it must be set before the
        ' modal opens.
        glbWhere = MontarClausulaWhere()
        ' A set ProdutoFinanceiro takes precedence over the UG list; both calls pass the negation
        ' of SomenteCadastroAtivo.
        If Not ProdutoFinanceiro Is Nothing Then
            CPGeral.frmArgumentosBanco.MostraTelaModal(ProdutoFinanceiro, Not SomenteCadastroAtivo)
        Else
            CPGeral.frmArgumentosBanco.MostraTelaModal(ObterListaUGs, Not SomenteCadastroAtivo)
        End If
        ' A selection is returned through glbItemSelect and then reset so a later cancelled search
        ' does not reuse it. Sending TAB moves focus out so Leave runs the full validation chain
        ' on the chosen code.
        If glbItemSelect <> "" Then
            glfMskContaContabil.Text = glbItemSelect
            glbItemSelect = Null
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub glfMskContaContabil_Change() Handles glfMskContaContabil.Change
        ' Only a blank field clears the description and label; changing to another code keeps the
        ' old description until Leave reloads.
        If String.IsNullOrWhiteSpace(glfMskContaContabil.Text) Then
            glfMskContaContabil.Description = ""
            SubLimparLabelInfoBancarias()
        End If
    End Sub

    Private Sub SubLimparLabelInfoBancarias()
        If Not Me.glfLblInfoBancarias Is Nothing Then
            Me.glfLblInfoBancarias.Caption = ""
        End If
    End Sub

    Private Sub glfMskContaContabil_Leave(sender As Object, e As EventArgs) Handles glfMskContaContabil.Leave
        ' Cleared first so any failing step below leaves no stale bank details.
        SubLimparLabelInfoBancarias()

        ' An empty optional field is accepted without loading, and the stored selection keeps its
        ' previous value.
        If String.IsNullOrWhiteSpace(glfMskContaContabil.Text) AndAlso Not ContaContabilObrigatorio Then
            Exit Sub
        End If

        ' Order matters: format check, required check, then database load; any failure stops the
        ' chain, so the event below fires only after all pass.
        If Not supValidaCampo(glfMskContaContabil) Then Exit Sub
        '''Verifica pelo banco de dados se o código foi digitado.
        If Not supCampoPreenchido(glfMskContaContabil) Then Exit Sub
        If Not ObterContaContabil() Then Exit Sub

        If glfContaContabilSelecionada Is Nothing Then Exit Sub

        DisparaEventoValidacoesAdicionaisLeaveContaContabil(sender)

    End Sub

    ''' <summary>
    ''' Handlers receive the result of Clone on the stored selection, not the stored reference
    ''' itself.
    ''' </summary>
    Private Sub DisparaEventoValidacoesAdicionaisLeaveContaContabil(sender As Object)
        Dim evento As ContaContabilCamposEventArgs

        evento = New ContaContabilCamposEventArgs(glfContaContabilSelecionada.Clone)
        RaiseEvent ValidacoesAdicionaisLeaveContaContabil(sender, evento)

        ' Any handler that sets CancelaExecucao gets its non-empty Mensagem shown, and focus
        ' returns to the field.
        If evento.CancelaExecucao Then
            If evento.Mensagem.Length > 0 Then
                supSMsgBox(evento.Mensagem)
            End If
            subVoltaCampo(glfMskContaContabil)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Loads the typed code within the current UG list and rejects it when not found, when of type
    ''' "S", or when IdProdutoFinanceiro is 0 while a product is required. The selection is stored
    ''' only after these checks. Any exception in the block reaches Catch, which shows ex.Message,
    ''' returns focus and yields False.
    ''' </summary>
    Private Function ObterContaContabil() As Boolean
        Dim lContaContabil As ContaContabilViewModel
        Try

            lContaContabil = glfContaContabilServico.Obter(Me.ObterListaUGs, glfMskContaContabil.Text, glbDatabaseMvtoODBC)

            If lContaContabil Is Nothing Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Contábil não cadastrada!")
            End If

            If lContaContabil.TipoConta = "S" Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Conta Contábil não pode ser Sintética!")
            End If

            If DevePossuirProdutoFinanceiro Then
                If lContaContabil.IdProdutoFinanceiro = 0 Then
                    TratamentoExcecoes.sugRepassaMensagemExcecao($"Conta Contábil deve estar vinculada a um produto financeiro.")
                End If
            End If

            ' Example: NivelContabil "1.1.2" and Descricao "Caixa" give "1.1.2 - Caixa".
            glfMskContaContabil.Description = lContaContabil.NivelContabil & " - " & lContaContabil.Descricao

            glfContaContabilSelecionada = lContaContabil

            ' Walks account to product to bank account to label text, stopping silently at a zero
            ' product id or a Nothing result. These lookups use glbDataBasePAODBC, while the
            ' account lookup uses glbDatabaseMvtoODBC.
            If Not Me.glfLblInfoBancarias Is Nothing Then
                If lContaContabil.IdProdutoFinanceiro > 0 Then
                    Dim lFmProdutoFinanceiroServico As GARMETIX.Financeira.FM.Aplicacao.IProdutoFinanceiroServico = New GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroServico
                    Dim lFmProdutoFinanceiro As GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroViewModel = lFmProdutoFinanceiroServico.ObterPorId(lContaContabil.IdProdutoFinanceiro, glbDataBasePAODBC)
                    If Not lFmProdutoFinanceiro Is Nothing Then
                        Dim lContaBancaria As GARMETIX.Financeira.FM.Aplicacao.ContaBancariaViewModel = Me.glfContaBancariaServico.ObterPorId(lFmProdutoFinanceiro.IdContaBancaria, glbDataBasePAODBC)
                        If Not lContaBancaria Is Nothing Then
                            Me.glfLblInfoBancarias.Caption = Me.glfContaBancariaServico.MontarLabelInformacoesBancarias(lContaBancaria, glbDataBasePAODBC)
                        End If
                    End If
                End If
            End If

            Return True
        Catch ex As Exception
            sugTrataMensagensSistema(ex.Message)
            supVoltaCampo(glfMskContaContabil)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Executado sempre que um tipo de prestação de contas é passível de ser enviado em consolidação. Realiza as mesmas verificações
    ''' que são executadas ao deixar componente, exceto as validações adicionais.
    ''' </summary>
    Public Function ValidarCampo() As Boolean
        ' Only the required-fill check runs; the account is not reloaded and no event is raised.
        Return supCampoPreenchido(glfMskContaContabil)
    End Function

End Class

''' <summary>
''' Carries the loaded account to handlers, which set CancelaExecucao to veto and may put the
''' message to show in Mensagem.
''' </summary>
Public Class ContaContabilCamposEventArgs
    Inherits System.EventArgs

    Property CancelaExecucao As Boolean = False
    Property Mensagem As String = ""
    Public Property ContaContabil As ContaContabilViewModel

    Public Sub New(ByVal parContaContabil As ContaContabilViewModel)
        MyBase.New()
        Me.ContaContabil = parContaContabil
    End Sub
End Class

''' <summary>
''' Same veto pattern as ContaContabilCamposEventArgs, carrying a BancoViewModel.
''' </summary>
Public Class BancoCamposEventArgs
    Inherits System.EventArgs

    Property CancelaExecucao As Boolean = False
    Property Mensagem As String = ""
    Public Property Banco As BancoViewModel

    Public Sub New(ByVal parBanco As BancoViewModel)
        MyBase.New()
        Me.Banco = parBanco
    End Sub
End Class

''' <summary>
''' Same veto pattern, carrying an AgenciaViewModel.
''' </summary>
Public Class AgenciaCamposEventArgs
    Inherits System.EventArgs

    Property CancelaExecucao As Boolean = False
    Property Mensagem As String = ""
    Public Property Agencia As AgenciaViewModel

    Public Sub New(ByVal parAgencia As AgenciaViewModel)
        MyBase.New()
        Me.Agencia = parAgencia
    End Sub
End Class

''' <summary>
''' Same veto pattern, carrying a ProdutoFinanceiroViewModel.
''' </summary>
Public Class ProdutoFinanceiroCamposEventArgs
    Inherits System.EventArgs

    Property CancelaExecucao As Boolean = False
    Property Mensagem As String = ""
    Public Property ProdutoFinanceiro As GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroViewModel

    Public Sub New(ByVal parProdutoFinanceiro As GARMETIX.Financeira.FM.Aplicacao.ProdutoFinanceiroViewModel)
        MyBase.New()
        Me.ProdutoFinanceiro = parProdutoFinanceiro
    End Sub
End Class
