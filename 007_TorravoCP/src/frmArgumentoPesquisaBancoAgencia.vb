' Lets the user pick a bank and optionally an agency, then looks up the matching bank account
' through ContaBancariaServico and returns it to the caller. Each ConsultarContaBancaria overload
' stores its filters in form fields before showing the form. Form_Load uses those fields to set up
' the PesquisaBancoAgencia searcher, and the Consulta button stores the account it finds, which
' the overload returns once Show returns.
Imports SULibrary

Public Class frmArgumentoPesquisaBancoAgencia

    ''' <summary>
    ''' Result handed back to the caller; it stays Nothing unless a Consulta query found an account.
    ''' </summary>
    Private glfContaBancariaViewModel As GARMETIX.Financeira.FM.Aplicacao.ContaBancariaViewModel
    Private glfPesquisaBancoAgencia As PesquisaBancoAgencia
    Private glfCodigoBanco As String
    Private glfCodigoAgencia As String
    Private glfTipoProdutoFinanceiro As Integer
    Private glfSomenteCadastroAtivo As Boolean

    Private Sub Form_Load() Handles Me.Load
        'Atribuição do topico da Ajuda
        Call modFuncoesGerais.subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)

        'Inicializa o objeto que concentra os métodos para seleção de Banco/Agencia
        glfPesquisaBancoAgencia = New PesquisaBancoAgencia(mskCdBanco, mskCdAgencia, Nothing)
        ' Load reads the fields the overloads set, so they must be assigned before Show is called.
        glfPesquisaBancoAgencia.SomenteCadastroAtivo = glfSomenteCadastroAtivo

        ' The codes are prefilled only when a bank code was given, which only the second overload
        ' does.
        If Not String.IsNullOrWhiteSpace(glfCodigoBanco) Then
            glfPesquisaBancoAgencia.PreencherCampos(glfCodigoBanco, glfCodigoAgencia, True)
        End If
    End Sub

    Public Function ConsultarContaBancaria(parTipoProdutoFinanceiro As Integer, parSomenteCadastroAtivo As Boolean) As GARMETIX.Financeira.FM.Aplicacao.ContaBancariaViewModel
        glfTipoProdutoFinanceiro = parTipoProdutoFinanceiro
        glfSomenteCadastroAtivo = parSomenteCadastroAtivo
        Me.Show(1, Nothing)
        Return glfContaBancariaViewModel
    End Function

    ''' <summary>
    ''' Unlike the first overload, this one leaves glfSomenteCadastroAtivo unchanged.
    ''' </summary>
    Public Function ConsultarContaBancaria(parCodigoBanco As String, parCodigoAgencia As String, parTipoProdutoFinanceiro As Integer) As GARMETIX.Financeira.FM.Aplicacao.ContaBancariaViewModel
        glfCodigoBanco = parCodigoBanco
        glfCodigoAgencia = parCodigoAgencia
        glfTipoProdutoFinanceiro = parTipoProdutoFinanceiro
        Me.Show(1, Nothing)
        Return glfContaBancariaViewModel
    End Function

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        Dim objContaBancariaServico As New GARMETIX.Financeira.FM.Aplicacao.ContaBancariaServico(False)

        ' A missing bank or agency is sent as code 0. For example, a bank with no agency gives
        ' (CodigoBacen, 0, ...).
        glfContaBancariaViewModel = objContaBancariaServico.Consultar(If(glfPesquisaBancoAgencia.Banco Is Nothing, 0, glfPesquisaBancoAgencia.Banco.CodigoBacen),
                                                                      If(glfPesquisaBancoAgencia.Agencia IsNot Nothing, glfPesquisaBancoAgencia.Agencia.Codigo, 0),
                                                                      glfSomenteCadastroAtivo,
                                                                      glfTipoProdutoFinanceiro,
                                                                      glbDataBasePAODBC)

        ' When no account is found, the form stays open so the user can change the codes.
        If glfContaBancariaViewModel IsNot Nothing Then
            Me.Close()
        End If
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        glfPesquisaBancoAgencia.Limpar()
    End Sub
End Class
