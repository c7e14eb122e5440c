' Checks a supplier's bank current accounts for a missing BACEN code or one that belongs to an
' inactive bank, and lists the problem banks in a grid message box. ValidaFornecedor(Integer)
' reads the accounts from clsCadastroCorporativoRepository and turns each problem into a
' clsBancoMensagem row. clsListToContainer then turns the rows into the container shown by
' frmMsgBoxGrid. The two-argument overload wraps that check so an interruption is reported against
' a given return field.
Imports SULibrary.modSUSQL
Imports System.ComponentModel

Public Class clsCadastroCorporativoService
    ''' <summary>
    ''' Grid row type. Each property's InfoCamposContainerConsulta attribute carries its column
    ''' caption, size and data type.
    ''' </summary>
    Public Class clsBancoMensagem

        Public Sub New(codigo As Integer, nome As String, mensagem As String)
            Me.Codigo = codigo
            Me.Nome = nome
            Me.Mensagem = mensagem
        End Sub

        <InfoCamposContainerConsulta("Código", 10, SULibrary.enuContainerDataType.ConsultaNumerica, False, False)>
        Public Property Codigo As Integer

        <InfoCamposContainerConsulta("Nome", 40, SULibrary.enuContainerDataType.ConsultaCaracter, False, False)>
        Public Property Nome As String

        <InfoCamposContainerConsulta("Situação", 80, SULibrary.enuContainerDataType.ConsultaCaracter, False, False)>
        Public Property Mensagem As String
    End Class

    Public Shared Sub ValidaFornecedor(ByVal codigoFornecedor As Integer, ByVal campoRetorno As Object)

        ' Only MsgInterrupcaoException is caught and reported with campoRetorno; any other
        ' exception still goes up to the caller.
        Try
            ValidaFornecedor(codigoFornecedor)
        Catch ex As MsgInterrupcaoException
            modTrataErrosCompat.LancaMsgInterrupcao(ex.Message, campoRetorno)
        End Try

    End Sub

    Public Shared Sub ValidaFornecedor(ByVal codigoFornecedor As Integer)
        Dim vListaBancosFornecedor As New List(Of clsBancoMensagem)

        ' The lambda adds to the local list it captures, so each call grows
        ' vListaBancosFornecedor.
        Dim vAdicionaItem = Sub(codigo As Integer, nome As String, mensagem As String) vListaBancosFornecedor.Add(New clsBancoMensagem(codigo, nome, mensagem))
        Dim vRetorno = clsCadastroCorporativoRepository.RetornaContasCorrentesFornecedor(codigoFornecedor)

        For Each vRelacaoBacen In vRetorno
            ' A missing code is checked first. Only accounts that have a code but whose FL_ATIVO
            ' is not True get the inactive-bank message, and active accounts add nothing.
            If (IsNothing(vRelacaoBacen.CODIGO_BACEN)) Then
                vAdicionaItem(vRelacaoBacen.CODIGO_BANCO, vRelacaoBacen.NOME_BANCO, "Nâo informado Código BACEN.")
            ElseIf (vRelacaoBacen.FL_ATIVO <> True) Then
                vAdicionaItem(vRelacaoBacen.CODIGO_BANCO, vRelacaoBacen.NOME_BANCO, String.Format("Código BACEN informado pertence a banco inativo ({0}).", vRelacaoBacen.CODIGO_BACEN))
            End If
        Next

        ' The grid appears only when at least one account produced a problem row, so a supplier
        ' with no accounts or no problems sees nothing.
        If vRetorno.Count() <> 0 AndAlso vListaBancosFornecedor.Count() <> 0 Then

            Dim vMsg As String = String.Format("É necessário informar o código BACEN para seguintes bancos com conta corrente informada para este fornecedor:{0}", vbNewLine)

            Dim vContainer As New clsListToContainer
            vContainer.MontaContainer(vListaBancosFornecedor, True, False)
            frmMsgBoxGrid.ShowForm(vMsg, "Bancos", vContainer.Container, False, False, True, True, True, Nothing, True)

        End If

    End Sub
End Class
