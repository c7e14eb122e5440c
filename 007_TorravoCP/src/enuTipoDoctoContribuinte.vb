''' <summary>
''' Taxpayer document type: CPF (1) for persons or CNPJ (2) for companies.
''' </summary>
Public Enum enuTipoDoctoContribuinte
    CPF = 1
    CNPJ = 2
End Enum
