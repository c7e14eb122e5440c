''' <summary>
''' Document kinds with explicit codes: Empenho is 1 and SubEmpenho is 3, with 2 unused.
''' </summary>
Public Enum TipoDocumentoIntegracaoGFEnum
    Empenho = 1
    SubEmpenho = 3
End Enum
