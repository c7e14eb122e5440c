' Modal search dialog that lets the user choose a financial product. The caller opens it through
' one of the two Consultar functions and gets back the chosen view model. The value is Nothing if
' the dialog closes without a successful search. On load, the dialog builds the search helper on
' its masked fields and type combo and applies the suggested type.
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class frmArgumentoPesquisaProdutoFinanceiro

    Private glfProdutoFinanceiroViewModel As ProdutoFinanceiroViewModel
    Private glfPesquisaProdutoFinanceiro As PesquisaProdutoFinanceiro
    Private glfFiltroTipo As TipoProdutoFinanceiro

    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)

        glfPesquisaProdutoFinanceiro = New PesquisaProdutoFinanceiro(mskCdBanco, mskCdAgencia, Nothing, mskcdContaCorrente, Nothing, TipoConsultaContaBancaria.ContaBancaria, String.Empty, True, cboTipo)
        glfPesquisaProdutoFinanceiro.ConfigurarCampos(glfFiltroTipo)

    End Sub

    Public Function ConsultarProdutoFinanceiro() As ProdutoFinanceiroViewModel

        ' The call blocks until the dialog closes, so the field returned next holds whatever the
        ' Consulta handler stored.
        Me.Show(1, Nothing)
        Return glfProdutoFinanceiroViewModel

    End Function

    Public Function ConsultarProdutoFinanceiroTipoSugerido(parTipo As TipoProdutoFinanceiro) As ProdutoFinanceiroViewModel
        ' This value must be set before the dialog is shown, because Form_Load passes it to
        ' ConfigurarCampos.
        glfFiltroTipo = parTipo
        Return ConsultarProdutoFinanceiro()
    End Function

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        ' The dialog closes only after a successful search; otherwise it stays open and the result
        ' stays unset.
        If glfPesquisaProdutoFinanceiro.ConsultarProdutoFinanceiro Then
            glfProdutoFinanceiroViewModel = glfPesquisaProdutoFinanceiro.ProdutoFinanceiro
            Me.Close()
        End If

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        glfPesquisaProdutoFinanceiro.Limpar()
    End Sub
End Class
