''' <summary>
''' Form kind for commitment forms, with values 1 and 2.
''' </summary>
Public Enum enuTipoDeFormulario
    Empenho_SubEmpenho = 1
    Empenho_Extra_e_Empenho_SubEmpenho_Restos = 2
End Enum

''' <summary>
''' Revenue deduction types 1 to 7; adding 5 gives the matching enuTipoContaConfig slot, e.g.
''' DeducaoFUNDEB 4 becomes enuVPADeducaoFUNDEB 9.
''' </summary>
Public Enum enuTipoDeducaoReceita
    enuTipoDeducaoReceita_Renuncia = 1
    enuTipoDeducaoReceita_Restituicoes = 2
    enuTipoDeducaoReceita_DescontosConcedidos = 3
    enuTipoDeducaoReceita_DeducaoFUNDEB = 4
    enuTipoDeducaoReceita_Compensacoes = 5
    enuTipoDeducaoReceita_Retificacoes = 6
    enuTipoDeducaoReceita_OutrasDeducoes = 7
End Enum

''' <summary>
''' Form tab indexes, zero-based, 0 to 5.
''' </summary>
Public Enum enuGuiasFormulario
    enuGFDefinicao = 0
    enuGFFonteDeRecurso = 1
    enuGFOutrosDados = 2
    enuGFDadosTCE = 3
    enuGFFuncionamento = 4
    enuGFContaRedutora = 5
End Enum
