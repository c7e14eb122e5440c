' Attachment document type with a display text; its single member is coded 42.
Imports [AS].Comum

Public Enum enuTipoDocumentoAnexoFase
    <EnumValueAttribute("Habilitação de Fornecedor", "")> HabilitacaoFornecedor = 42
End Enum
