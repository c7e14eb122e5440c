' Implements ITipoDocumentoPagto with the MG set of payment document types. Stored codes and
' displayed labels are numbered differently: Cheque is stored as 6 but shown as "1-Cheque". Before
' a code is positioned, the CP codes 1 and 2 are translated to this set's cheque and bank-order
' codes, so a value using them still selects an item. A creditor's bank data is read from their
' default supplier account, and the receiving bank is required only for convênio empenhos.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Public Class TipoDocumentoPagtoMG
    Implements ITipoDocumentoPagto

    ''' <summary>
    ''' These values are the item data in the combo. The same names carry different numbers in the
    ''' Padrao set, so a code is only meaningful together with the implementation that produced it.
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

        'Tranforma para a combo de MG (Tipo Documento)
        If parTipoDocumento = TiposDocumento.ChequeCP Then
            ' parTipoDocumento is ByRef, so the caller's variable is rewritten as well: passing 1
            ' leaves the caller holding 6.
            parTipoDocumento = TiposDocumento.Cheque
        ElseIf parTipoDocumento = TiposDocumento.OrdemBancariaCP Then
            parTipoDocumento = TiposDocumento.OrdemBancaria
        End If

        sugPosicionaCombo(parCombo, parTipoDocumento)

    End Sub

    Public Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox) Implements ITipoDocumentoPagto.PreencheComboTipoDocumento
        ' This implementation ignores parTela, so both overloads produce the same list.
        PreencheComboTipoDocumento(parCombobox, "")
    End Sub

    Public Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox, ByVal parTela As String) Implements ITipoDocumentoPagto.PreencheComboTipoDocumento
        ' Items appear in insertion order. Their text comes from ObterDescricao and their item
        ' data is the stored code, which is what PosicionaComboTipoDocumento selects by.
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

        ' Any code outside the five listed cases yields an empty string, including the
        ' untranslated CP codes 1 and 2.
        Select Case parTipoDocumento
            Case TiposDocumento.Cheque
                ObterDescricao = "1-Cheque"

            Case TiposDocumento.DOC
                ObterDescricao = "2-DOC"

            Case TiposDocumento.TED
                ObterDescricao = "3-TED"

            Case TiposDocumento.OrdemBancaria
                ObterDescricao = "4-Ordem Bancária"

            Case TiposDocumento.Outros
                ObterDescricao = "99-Outros"

            Case Else
                ObterDescricao = ""

        End Select

    End Function

    Public Function TipoDocumentoEhValidoSemContaBancaria(ByVal parTipoDocumento As Integer, parContaContabil As Integer, pardtMovimento As Date, ByRef parValorPadrao As Integer) As Boolean Implements ITipoDocumentoPagto.TipoDocumentoEhValidoSemContaBancaria
        ' Every document type is accepted without a bank account, whatever the account, date or
        ' type.
        Return True
    End Function

    Public Function ObterDadosBancariosCredor(parCredor As Integer, parTipoDocumento As Integer) As ContaCorrenteFornecedorViewModel Implements ITipoDocumentoPagto.ObterDadosBancariosCredor
        ' parTipoDocumento is not used; the creditor's default account is read from the PAO
        ' database.
        Dim objContaCorrenteFornecedorServico As IContaCorrenteFornecedorServico = New ContaCorrenteFornecedorServico(False)
        Return objContaCorrenteFornecedorServico.ObterPadrao(parCredor, glbDataBasePAODBC)
    End Function

    Public Function BancoRecebedorEhObrigatorio(parTipoDocumento As Integer, parEmpenhoConvenio As Boolean) As Boolean Implements ITipoDocumentoPagto.BancoRecebedorEhObrigatorio
        ' Only the convênio flag matters; the document type has no effect.
        Return parEmpenhoConvenio
    End Function

End Class
