' Implements ITipoDocumentoPagto with the SICOM set of payment document types. It uses the same
' codes, labels and CP remapping as the MG set. Unlike MG, it supplies no creditor bank data and
' never requires the receiving bank. The combo list is the same on every screen.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Public Class TipoDocumentoPagtoSICOM
    Implements ITipoDocumentoPagto

    ''' <summary>
    ''' Cheque is stored as 6 but displayed with the prefix 1, so the label number and the item data
    ''' differ.
    ''' </summary>
    Private Enum TiposDocumento As Integer
        ChequeCP = 1
        OrdemBancariaCP = 2
        Cheque = 6
        DOC = 7
        TED = 8
        OrdemBancaria = 9
        Outros = 99
    End Enum

    ''' <summary>
    ''' Posiciona a combo de tipo de documento
    ''' </summary>
    ''' <param name="parCombo">Objeto combo para posicionar</param>
    ''' <param name="parTipoDocumento">Código do tipo de documento</param>
    Public Sub PosicionaComboTipoDocumento(ByVal parCombo As VBLibrary.VB6ComboBox, ByRef parTipoDocumento As Integer) Implements ITipoDocumentoPagto.PosicionaComboTipoDocumento

        'Tranforma para a combo de SICOM (Tipo Documento)
        If parTipoDocumento = TiposDocumento.ChequeCP Then
            ' The caller's variable is changed too: 1 becomes 6 and 2 becomes 9 before the combo
            ' is searched.
            parTipoDocumento = TiposDocumento.Cheque
        ElseIf parTipoDocumento = TiposDocumento.OrdemBancariaCP Then
            parTipoDocumento = TiposDocumento.OrdemBancaria
        End If

        sugPosicionaCombo(parCombo, parTipoDocumento)

    End Sub

    Public Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox) Implements ITipoDocumentoPagto.PreencheComboTipoDocumento
        ' parTela is not used, so both overloads fill the same five items.
        PreencheComboTipoDocumento(parCombobox, "")
    End Sub

    Public Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox, ByVal parTela As String) Implements ITipoDocumentoPagto.PreencheComboTipoDocumento
        ' The item data is the stored code, which lets PosicionaComboTipoDocumento select the
        ' right entry.
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.Cheque), TiposDocumento.Cheque)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.DOC), TiposDocumento.DOC)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.TED), TiposDocumento.TED)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.OrdemBancaria), TiposDocumento.OrdemBancaria)
        sugInsereRegistroCombo(parCombobox, ObterDescricao(TiposDocumento.Outros), TiposDocumento.Outros)
    End Sub

    ''' <summary>
    ''' Obtém a descrição do tipo de documento
    ''' </summary>
    ''' <param name="parTipoDocumento">Código do tipo de documento</param>
    ''' <returns>Descrição do tipo de documento</returns>
    Public Function ObterDescricao(ByVal parTipoDocumento As Integer) As String Implements ITipoDocumentoPagto.ObterDescricao

        Select Case parTipoDocumento
            Case TiposDocumento.Cheque : ObterDescricao = "1-Cheque"
            Case TiposDocumento.DOC : ObterDescricao = "2-DOC"
            Case TiposDocumento.TED : ObterDescricao = "3-TED"
            Case TiposDocumento.OrdemBancaria : ObterDescricao = "4-Ordem Bancária"
            Case TiposDocumento.Outros : ObterDescricao = "99-Outros"
            ' Codes not in this set return an empty string.
            Case Else : ObterDescricao = ""

        End Select

    End Function

    Public Function TipoDocumentoEhValidoSemContaBancaria(ByVal parTipoDocumento As Integer, parContaContabil As Integer, pardtMovimento As Date, ByRef parValorPadrao As Integer) As Boolean Implements ITipoDocumentoPagto.TipoDocumentoEhValidoSemContaBancaria
        ' Every document type is accepted without a bank account.
        Return True
    End Function

    Public Function ObterDadosBancariosCredor(parCredor As Integer, parTipoDocumento As Integer) As ContaCorrenteFornecedorViewModel Implements ITipoDocumentoPagto.ObterDadosBancariosCredor
        ' Callers receive Nothing, so they must handle a missing account.
        Return Nothing
    End Function

    Public Function BancoRecebedorEhObrigatorio(parTipoDocumento As Integer, parEmpenhoConvenio As Boolean) As Boolean Implements ITipoDocumentoPagto.BancoRecebedorEhObrigatorio
        ' The receiving bank is never required.
        Return False
    End Function

End Class
