''' <summary>
''' Payment document type contract: describe a type, fill or position a combo box, check whether a
''' type is valid without a bank account, fetch a creditor's bank data, and decide whether a
''' receiving bank is required.
''' </summary>
Public Interface ITipoDocumentoPagto
    Function ObterDescricao(ByVal parTipoDocumento As Integer) As String

    Sub PosicionaComboTipoDocumento(ByVal parCombo As VBLibrary.VB6ComboBox, ByRef parTipoDocumento As Integer)
    Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox)
    Sub PreencheComboTipoDocumento(ByVal parCombobox As VBLibrary.VB6ComboBox, ByVal parTela As String)

    ''' <summary>
    ''' parValorPadrao is ByRef, so the check can also hand a value back to the caller.
    ''' </summary>
    Function TipoDocumentoEhValidoSemContaBancaria(ByVal parTipoDocumento As Integer, _
                                                   ByVal parContaContabil As Integer, _
                                                   ByVal pardtMovimento As Date, ByRef parValorPadrao As Integer) As Boolean

    Function ObterDadosBancariosCredor(ByVal parCredor As Integer, ByVal parTipoDocumento As Integer) As GARMETIX.Financeira.Aplicacao.ContaCorrenteFornecedorViewModel

    Function BancoRecebedorEhObrigatorio(ByVal parTipoDocumento As Integer, ByVal parEmpenhoConvenio As Boolean) As Boolean


End Interface
