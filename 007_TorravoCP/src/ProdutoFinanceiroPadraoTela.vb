' Binds a masked code field and its companion image to a financial-product lookup, keeping the
' selected view model and the first code loaded. A product reaches the field by id through
' PreencherPorId, by a code typed and checked when focus leaves, or by the search form behind the
' field's button. Ids and typed codes pass through PreencherProdutoFinanceiro, which fills text,
' description and tooltip. The button search sets text and selection, then tabs out so the Leave
' path also runs. HabilitarCampos supplies the group list the search depends on, so call it first.
Option Explicit On

Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class ProdutoFinanceiroPadraoTela

    ''' <summary>
    ''' Held WithEvents so the handlers below react to the controls passed to the constructor.
    ''' </summary>
    Private WithEvents glfMskProdutoFinanceiro As SUControls.SUMask
    Private WithEvents glfToolTipProdutoFinanceiro As SUControls.SUImage
    Private glfToolTip As New clsToolTip
    ''' <summary>
    ''' Code of the first product loaded since the last Limpar; 0 means none is recorded yet.
    ''' </summary>
    Private glfCodigoAnterior As Integer
    Private glfContaAnalitica As Boolean
    Private glfNivelContabil As String
    Private glfListaGrupoAssunto As String
    Private glfProdutoFinanceiroServico As IProdutoFinanceiroServico
    ''' <summary>
    ''' Nothing after Limpar, or when the field is emptied and fails validation.
    ''' </summary>
    Private glfProdutoFinanceiroSelecionado As ProdutoFinanceiroViewModel
    ''' <summary>
    ''' Raised after a typed code is loaded, so the host screen can set CancelaExecucao and Mensagem
    ''' to reject it.
    ''' </summary>
    Public Event ValidacoesAdicionaisLeaveProdutoFinanceiro(sender As Object, e As ProdutoFinanceiroCamposEventArgs)
    ''' <summary>
    ''' When False, leaving the field empty skips all validation and lookup.
    ''' </summary>
    Public Property Obrigatorio As Boolean = True

    Public Sub New(parMskProdutoFinanceiro As SUControls.SUMask,
                   parToolTipProdutoFinanceiro As SUControls.SUImage)

        glfMskProdutoFinanceiro = parMskProdutoFinanceiro
        glfToolTipProdutoFinanceiro = parToolTipProdutoFinanceiro

        ' The service is built here with False as its argument, not received from the caller.
        glfProdutoFinanceiroServico = New ProdutoFinanceiroServico(False)
    End Sub

    ''' <summary>
    ''' Also resets the previous code, so the next product loaded becomes the new previous code.
    ''' </summary>
    Public Sub Limpar()
        glfMskProdutoFinanceiro.Clear()
        glfToolTipProdutoFinanceiro.Visible = False
        glfCodigoAnterior = 0
        glfProdutoFinanceiroSelecionado = Nothing
    End Sub

    Public ReadOnly Property ProdutoFinanceiro As ProdutoFinanceiroViewModel
        Get
            Return glfProdutoFinanceiroSelecionado
        End Get
    End Property

    Public ReadOnly Property CodigoAnterior As Integer
        Get
            Return glfCodigoAnterior
        End Get
    End Property

    ''' <summary>
    ''' After loading, records the code as previous if none is recorded yet; returns False only when
    ''' PreencherProdutoFinanceiro does.
    ''' </summary>
    Public Function PreencherPorId(parId As Integer) As Boolean
        Dim lProdutoFinanceiro As ProdutoFinanceiroViewModel
        lProdutoFinanceiro = glfProdutoFinanceiroServico.ObterPorId(parId, glbDataBasePAODBC)
        If Not PreencherProdutoFinanceiro(lProdutoFinanceiro) Then
            Return False
        End If
        AtribuirCodigoAnterior()
        Return True
    End Function

    Private Function PreencherProdutoFinanceiro(parProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel) As Boolean
        ' A Nothing model is reported through TratamentoExcecoes with a not-found message before
        ' any field is touched.
        If parProdutoFinanceiroViewModel Is Nothing Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Produto Financeiro não encontrado")
        End If

        glfMskProdutoFinanceiro.Text = parProdutoFinanceiroViewModel.Codigo.ToString
        glfMskProdutoFinanceiro.Description = parProdutoFinanceiroViewModel.Descricao
        ' The tooltip text is built by the service against the same database connection used for
        ' the lookup.
        Dim lInformacaoAdicional As String = glfProdutoFinanceiroServico.MontarInformacoesAdicionais(parProdutoFinanceiroViewModel, glbDataBasePAODBC)
        glfToolTip.AtribuirTexto(glfToolTipProdutoFinanceiro, lInformacaoAdicional)
        glfToolTipProdutoFinanceiro.Visible = True

        glfProdutoFinanceiroSelecionado = parProdutoFinanceiroViewModel

        Return True
    End Function

    Public Sub HabilitarCampos(parNivelContabil As String,
                               parListaGrupoAssunto As String,
                               parContaAnalitica As Boolean)
        glfNivelContabil = parNivelContabil
        glfListaGrupoAssunto = parListaGrupoAssunto
        glfContaAnalitica = parContaAnalitica

        ' Enabling depends only on the group list and the analytic flag; the stored group list
        ' also sets the search form's suggested type.
        glfMskProdutoFinanceiro.Enabled = glfProdutoFinanceiroServico.Utilizar(glfListaGrupoAssunto, glfContaAnalitica)
    End Sub

    Private Function ConsultarProdutoFinanceiro() As ProdutoFinanceiroViewModel
        'Esta validação pra extrair a lista é pra tratar o escopo da conta contábil - para que ela não esteja na lista de seleção
        Dim lTipoProdutoFinanceiro As TipoProdutoFinanceiro = glfProdutoFinanceiroServico.ObterTipoProdutoFinanceiroContaContabil(glfListaGrupoAssunto)

        ' -1 works as a sentinel for no suggested type, so the unrestricted search opens; any
        ' other value opens the search with that type suggested.
        If lTipoProdutoFinanceiro = CType(-1, TipoProdutoFinanceiro) Then
            Return New frmArgumentoPesquisaProdutoFinanceiro().ConsultarProdutoFinanceiro()
        End If

        Return New frmArgumentoPesquisaProdutoFinanceiro().ConsultarProdutoFinanceiroTipoSugerido(lTipoProdutoFinanceiro)
    End Function

    Private Sub AtribuirCodigoAnterior()
        ' Keeps only the first product. For example, PreencherPorId loads code 15, so
        ' CodigoAnterior becomes 15; if the user later types 20 and leaves, it stays 15 until
        ' Limpar sets it back to 0.
        If glfCodigoAnterior = 0 Then glfCodigoAnterior = glfProdutoFinanceiroSelecionado.Codigo
    End Sub


#Region "Eventos do Campo"

    Private Sub glfMskProdutoFinanceiro_ButtonClick() Handles glfMskProdutoFinanceiro.ButtonClick

        Dim lProdutoFinanceiro As ProdutoFinanceiroViewModel

        lProdutoFinanceiro = ConsultarProdutoFinanceiro()

        If Not lProdutoFinanceiro Is Nothing Then
            glfMskProdutoFinanceiro.Text = lProdutoFinanceiro.Codigo.ToString
            glfMskProdutoFinanceiro.Description = lProdutoFinanceiro.Descricao
            glfProdutoFinanceiroSelecionado = lProdutoFinanceiro
            ' Tabbing out moves focus and fires Leave, which reloads the chosen code through the
            ' service, fills the tooltip, runs the host's extra validations and records the
            ' previous code.
            SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub glfMskProdutoFinanceiro_Change() Handles glfMskProdutoFinanceiro.Change
        ' The image shows whenever the text is non-blank, even before a product for that text has
        ' been loaded.
        glfToolTipProdutoFinanceiro.Visible = Not String.IsNullOrWhiteSpace(glfMskProdutoFinanceiro.Text)
    End Sub

    Private Sub glfMskProdutoFinanceiro_Leave(sender As Object, e As EventArgs) Handles glfMskProdutoFinanceiro.Leave

        ' An empty optional field is accepted as it is, and any earlier selection is left
        ' untouched.
        If String.IsNullOrWhiteSpace(glfMskProdutoFinanceiro.Text) AndAlso Not Obrigatorio Then
            Exit Sub
        End If

        ' A failed check on an empty field clears the selection and the image; a non-empty invalid
        ' value keeps the previous selection.
        If Not supValidaCampo(glfMskProdutoFinanceiro) Then
            If glfMskProdutoFinanceiro.Text = "" Then
                glfProdutoFinanceiroSelecionado = Nothing
                glfToolTipProdutoFinanceiro.Visible = False
            End If
            Exit Sub
        End If

        ' CInt is reached only after both the numeric check and the filled check pass.
        If supNumericoPreenchido(glfMskProdutoFinanceiro, False) AndAlso
           supCampoPreenchido(glfMskProdutoFinanceiro) Then
            Dim lProdutoFinanceiro As ProdutoFinanceiroViewModel = glfProdutoFinanceiroServico.ObterPorCodigo(CInt(glfMskProdutoFinanceiro.Text), glbDataBasePAODBC)
            ' An exception from loading, from the host's handlers or from recording the previous
            ' code is shown to the user, hides the image and returns focus to the field.
            Try
                PreencherProdutoFinanceiro(lProdutoFinanceiro)
                DisparaEventoValidacoesAdicionaisLeaveProdutoFinanceiro(sender)
                ' Comes after the event, so it runs only when neither loading nor the handlers
                ' raised an exception.
                AtribuirCodigoAnterior()
            Catch ex As Exception
                sugTrataMensagensSistema(ex)
                glfToolTipProdutoFinanceiro.Visible = False
                supVoltaCampo(glfMskProdutoFinanceiro)
            End Try
        End If
    End Sub
#End Region
#Region "Eventos Estruturais"

    Private Sub DisparaEventoValidacoesAdicionaisLeaveProdutoFinanceiro(sender As Object)
        ' Handlers receive the object returned by Clone rather than the stored selection itself.
        Dim lParametros = New ProdutoFinanceiroCamposEventArgs(CType(glfProdutoFinanceiroSelecionado.Clone(), ProdutoFinanceiroViewModel))

        RaiseEvent ValidacoesAdicionaisLeaveProdutoFinanceiro(sender, lParametros)

        ' The message is forwarded only when a handler both cancels and supplies text; cancelling
        ' with an empty Mensagem has no effect here.
        If lParametros.CancelaExecucao AndAlso lParametros.Mensagem.Length > 0 Then
            TratamentoExcecoes.sugRepassaMensagemExcecao(lParametros.Mensagem)
        End If
    End Sub

#End Region

End Class
