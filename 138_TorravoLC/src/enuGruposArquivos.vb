''' <summary>
''' The groups of files sent to TCE-RS (enuGrupoArquivosTCERS) and the federal agreements' system
''' (SICONV), whose contracts count when begun by the end of the period.
''' </summary>
Public Enum enuGruposArquivos
    Licitacao = enuGrupoArquivosTCERS.Licitacao
    CONTRATO = enuGrupoArquivosTCERS.CONTRATO
    Contrato_Simplificado = enuGrupoArquivosTCERS.Contrato_Simplificado
    SICONV = 4
End Enum
