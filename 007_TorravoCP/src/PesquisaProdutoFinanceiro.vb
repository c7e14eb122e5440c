Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary.modSULIB
Imports SUControls

Public Class PesquisaProdutoFinanceiro
    Inherits PesquisaContaBancaria

    Private WithEvents glfCboTipo As SUComboBox
    Private glfProdutoFinanceiroSelecionado As ProdutoFinanceiroViewModel

    Sub New(ByVal parMskCodigoBanco As SUMask, ByVal parMskCodigoAgencia As SUMask, ByVal parMskDigitoAgencia As SUMask, ByVal parMskNumeroConta As SUMask, ByVal parMskDigitoConta As SUMask, ByVal parTipoConsulta As TipoConsultaContaBancaria, parListaUG As String, ByVal parArgumentoPesquisa As Boolean, ByVal parCboTipo As SUComboBox)
        MyBase.New(parMskCodigoBanco, parMskCodigoAgencia, parMskDigitoAgencia, parMskNumeroConta, parMskDigitoConta, parTipoConsulta, parListaUG, parArgumentoPesquisa)
        glfCboTipo = parCboTipo
        PopularComboTipo()
    End Sub

    Public Overrides Sub Limpar()
        MyBase.Limpar()
        ' A disabled combo holds a type fixed by ConfigurarCampos, so that type is kept. The
        ' selection is reset to an empty model rather than Nothing.
        If glfCboTipo.Enabled Then
            glfCboTipo.ListIndex = 0
        End If
        glfProdutoFinanceiroSelecionado = New ProdutoFinanceiroViewModel
    End Sub

    ReadOnly Property ProdutoFinanceiro As ProdutoFinanceiroViewModel
        Get
            Return glfProdutoFinanceiroSelecionado
        End Get
    End Property

    Private Sub PopularComboTipo()
        Dim lDictionaryTipo As Dictionary(Of String, Short)
        lDictionaryTipo = DirectCast(New ProdutoFinanceiroServico(False), IProdutoFinanceiroServico).ObterListaTipo
        sugInsereRegistroCombo(glfCboTipo, "Todos", 0)
        For Each tipo In lDictionaryTipo
            sugInsereRegistroCombo(glfCboTipo, tipo.Key, tipo.Value)
        Next
    End Sub

    Public Sub ConfigurarCampos(parTipo As GARMETIX.Financeira.FM.Dominio.TipoProdutoFinanceiro)
        sugPosicionaCombo(glfCboTipo, parTipo)
        glfCboTipo.Enabled = (parTipo = 0)
    End Sub

    Public Function ConsultarProdutoFinanceiro() As Boolean
        Dim lProdutoFinanceiroServico As IProdutoFinanceiroServico = New ProdutoFinanceiroServico(False)
        Dim lProdutoFinanceiro = lProdutoFinanceiroServico.ConsultarPorBancoAgenciaContaBancariaTipo(
                                        CInt(Me.Banco?.CodigoBacen), CShort(Me.Agencia?.Codigo),
                                        If(Me.ContaBancaria Is Nothing, 0, Me.ContaBancaria.Id),
                                        If(glfCboTipo.Text = "", 0, fugRetornaValorCombo(glfCboTipo)),
                                        glbDataBasePAODBC
                                        )

        ' When nothing is found the previous product stays selected and only the result is False.
        If Not lProdutoFinanceiro Is Nothing Then
            glfProdutoFinanceiroSelecionado = lProdutoFinanceiro
            Return True
        Else
            Return False
        End If
    End Function

End Class
