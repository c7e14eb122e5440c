''' <summary>
''' Groups of TCERS files, coded 1 to 3.
''' </summary>
Public Enum enuGrupoArquivosTCERS
    Licitacao = 1
    CONTRATO = 2
    Contrato_Simplificado = 3
End Enum
