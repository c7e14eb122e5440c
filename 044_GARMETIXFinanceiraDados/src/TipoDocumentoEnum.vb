Imports GARMETIX.Financeira.Dominio

''' <summary>
''' Tipo do documento da liquidação (DOCUMENTO_LIQUIDACAO.tpDocumento), nos códigos de
''' TipoDocumentoEnumerador.
''' </summary>
Public Enum TipoDocumentoEnum As Integer
    NotaFiscal = TipoDocumentoEnumerador.NotaFiscal
End Enum
