' Implements ITipoDocumentoPagto with the default set of payment document types, used when neither
' a state-specific set nor SICOM applies. Its numbering differs from the MG and SICOM sets: Cheque
' is 7 here, and the display labels have their own prefixes. The CP codes 1 and 2 are remapped
' before positioning. The combo gains the "Aviso Crédito Recebido" entry only on the manual
' reconciliation screen. There is no creditor bank data, and the receiving bank is never required.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Public Class TipoDocumentoPagtoPadrao
    Implements ITipoDocumentoPagto

    ''' <summary>
    ''' These codes are the item data written into the combo. AvisoCreditoRecebido is 18, far
    ''' outside the 6 to 12 range used by the others.
    ''' </summary>
    Private Enum TiposDocumento As Integer
        ChequeCP = 1
        OrdemBancariaCP = 2
        Deposito = 6
        Cheque = 7
        OrdemBancaria = 8
        Transferencia = 9
        TED = 10
        DOC = 11
        Outros = 12
        AvisoCreditoRecebido = 18
    End Enum

    ''' <summary>
    ''' Posiciona a combo de tipo de documento
    ''' </summary>
    ''' <param name="parCombo">Objeto combo para posicionar</param>
    ''' <param name="parTipoDocumento">Código do tipo de documento</param>
    Public Sub PosicionaComboTipoDocumento(ByVal parCombo As VBLibrary.VB6ComboBox, ByRef parTipoDocumento As Integer) Implements ITipoDocumentoPagto.PosicionaComboTipoDocumento

        'Tranforma para a combo de padrão (Tipo Documento)
        If parTipoDocumento = TiposDocumento.ChequeCP Then
            ' For example, ChequeCP 1 becomes 7, and OrdemBancariaCP 2 becomes 8. Because the
            ' parameter is ByRef, the caller sees the new value.
            parTipoDocumento = TiposDocumento.Cheque
        ElseIf parTipoDocumento = TiposDocumento.OrdemBancariaCP Then
            parTipoDocumento = TiposDocumento.OrdemBancaria
        End If

        sugPosicionaCombo(parCombo, parTipoDocumento)

    End Sub

    Public Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox) Implements ITipoDocumentoPagto.PreencheComboTipoDocumento
        ' An empty screen name leaves out the Aviso Crédito Recebido entry.
        PreencheComboTipoDocumento(parCombobox, "")
    End Sub

    Public Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox, ByVal parTela As String) Implements ITipoDocumentoPagto.PreencheComboTipoDocumento
        ' Items are added in this order, so their positions in the combo are fixed.
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.Deposito), TiposDocumento.Deposito)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.Cheque), TiposDocumento.Cheque)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.OrdemBancaria), TiposDocumento.OrdemBancaria)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.Transferencia), TiposDocumento.Transferencia)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.TED), TiposDocumento.TED)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.DOC), TiposDocumento.DOC)
        ' The comparison goes through LCase, so "ConciliacaoManual" and "conciliacaomanual" both
        ' match. The extra item goes just before Outros.
        If LCase(parTela) = "conciliacaomanual" Then
            sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.AvisoCreditoRecebido), TiposDocumento.AvisoCreditoRecebido)
        End If
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.Outros), TiposDocumento.Outros)
    End Sub

    ''' <summary>
    ''' Obtém a descrição do tipo de documento
    ''' </summary>
    ''' <param name="parTipoDocumento">Código do tipo de documento</param>
    ''' <returns>Descrição do tipo de documento</returns>
    Public Function ObterDescricao(ByVal parTipoDocumento As Integer) As String Implements ITipoDocumentoPagto.ObterDescricao

        ' The label prefix does not follow the stored code. For example, code 18 is shown as
        ' "7-Aviso Crédito Recebido", and code 12 as "99-Outros".
        Select Case parTipoDocumento
            Case TiposDocumento.Deposito : ObterDescricao = "1-Depósito"
            Case TiposDocumento.Cheque : ObterDescricao = "2-Cheque"
            Case TiposDocumento.OrdemBancaria : ObterDescricao = "3-Ordem Bancária"
            Case TiposDocumento.Transferencia : ObterDescricao = "4-Transferência"
            Case TiposDocumento.TED : ObterDescricao = "5-TED"
            Case TiposDocumento.DOC : ObterDescricao = "6-DOC"
            Case TiposDocumento.Outros : ObterDescricao = "99-Outros"
            Case TiposDocumento.AvisoCreditoRecebido : ObterDescricao = "7-Aviso Crédito Recebido"
            ' Unlisted codes, including 1 and 2, return an empty string.
            Case Else : ObterDescricao = ""

        End Select

    End Function


    Public Function TipoDocumentoEhValidoSemContaBancaria(ByVal parTipoDocumento As Integer, parContaContabil As Integer, pardtMovimento As Date, ByRef parValorPadrao As Integer) As Boolean Implements ITipoDocumentoPagto.TipoDocumentoEhValidoSemContaBancaria
        ' Every document type is accepted without a bank account.
        Return True
    End Function

    Public Function ObterDadosBancariosCredor(parCredor As Integer, parTipoDocumento As Integer) As ContaCorrenteFornecedorViewModel Implements ITipoDocumentoPagto.ObterDadosBancariosCredor
        ' No bank data is ever supplied for the creditor.
        Return Nothing
    End Function

    Public Function BancoRecebedorEhObrigatorio(parTipoDocumento As Integer, parEmpenhoConvenio As Boolean) As Boolean Implements ITipoDocumentoPagto.BancoRecebedorEhObrigatorio
        ' The receiving bank is never required, not even for convênio empenhos.
        Return False
    End Function

End Class
