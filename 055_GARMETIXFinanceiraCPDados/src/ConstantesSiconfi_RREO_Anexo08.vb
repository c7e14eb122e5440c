''' <summary>
''' Holds fixed integer ids and reduced codes, plus display labels, that classify education-spending
''' records: type ids for deductions, linked bank accounts, FUNDEB and salary-education adjustments,
''' and superavit resources and expenses. Each reduced code has a matching label. Callers compare
''' stored values against these constants, so changing any number also changes which stored records
''' match.
''' </summary>
Public Module ConstantesSiconfi_RREO_Anexo08

    ''' <summary>
    ''' Type ids for deduction, linked-account and retention entries. The values are not
    ''' consecutive, so each must match the stored id exactly and cannot be reached by offset from
    ''' another.
    ''' </summary>
    Public Const cntIdTipoGastosEducacao_DeducaoDespesaEducacao As Integer = 10
    Public Const cntIdTipoGastosEducacao_ContaBancariaVinculada25 As Integer = 13
    ''' <summary>
    ''' The name is kept as spelled because callers refer to this constant by this exact name.
    ''' </summary>
    Public Const cntIdTipoGastosEducacao_PercentualRetencoa As Integer = 14
    Public Const cntIdTipoGastosEducacao_ContaBancariaVinculadaFUNDEB As Integer = 9
    Public Const cntIdTipoGastosEducacao_ContabBancariaSalarioEducacao As Integer = 20

    ''' <summary>
    ''' Adjustment type ids come in pairs, positive then negative: 201/202 for FUNDEB and 203/204
    ''' for salary-education.
    ''' </summary>
    Public Const cntIdTipoGastosEducacao_FUNDEBAjustesPositivos As Integer = 201
    Public Const cntIdTipoGastosEducacao_FUNDEBAjustesNegativos As Integer = 202

    Public Const cntIdTipoGastosEducacao_SalarioEducacaojustesPositivos As Integer = 203
    Public Const cntIdTipoGastosEducacao_SalarioEducacaojustesNegativos As Integer = 204


    '205 -> Recursos destinados a FUNDEB – VARIAÇÃO PATRIMONIAL POSITIVA
    '206 -> Recursos destinados ao VAAF – VARIAÇÃO PATRIMONIAL POSITIVA
    '207 -> Recursos destinados ao VAAT – VARIAÇÃO PATRIMONIAL POSITIVA

    '208 -> Recursos destinados a FUNDEB – VARIAÇÃO PATRIMONIAL NEGATIVA
    '209 -> Recursos destinados ao VAAF – VARIAÇÃO PATRIMONIAL NEGATIVA
    '210 -> Recursos destinados ao VAAT – VARIAÇÃO PATRIMONIAL NEGATIVA

    Public Const cntIdTipoGastosEducacao_RecursosSuperavit_FUNDEB As Integer = 205
    ''' <summary>
    ''' The superavit resource ids 205 to 207 line up one to one with the superavit expense ids 208
    ''' to 210 below, so FUNDEB, VAAF and VAAT each sit 3 apart, for example 206 + 3 = 209.
    ''' </summary>
    Public Const cntIdTipoGastosEducacao_RecursosSuperavit_VAAF As Integer = 206
    Public Const cntIdTipoGastosEducacao_RecursosSuperavit_VAAT As Integer = 207

    Public Const cntIdTipoGastosEducacao_DespesaSuperavit_FUNDEB As Integer = 208
    Public Const cntIdTipoGastosEducacao_DespesaSuperavit_VAAF As Integer = 209
    Public Const cntIdTipoGastosEducacao_DespesaSuperavit_VAAT As Integer = 210


    ''' <summary>
    ''' Reduced codes 81 to 84 sort superavit resources by their origin: the immediately prior year,
    ''' residual from other years, the prior year, and amounts not applied in the prior year.
    ''' </summary>
    Public Const cntCdReduzidoGastosEducacao_RecursosSuperavit_SuperavitExImediatamenteAnterior As Integer = 81
    Public Const cntCdReduzidoGastosEducacao_RecursosSuperavit_SuperavitResidualOutrosEx As Integer = 82
    Public Const cntCdReduzidoGastosEducacao_RecursosSuperavit_SuperavitExercicioAnterior As Integer = 83
    Public Const cntCdReduzidoGastosEducacao_RecursosSuperavit_NaoAplicadoExercicioAnterior As Integer = 84

    ''' <summary>
    ''' Reduced codes 1 to 6 sort superavit expenses. Each has a _Desc label below with the same
    ''' name stem, so a code and its label must change together.
    ''' </summary>
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_PessoalAtivo As Integer = 1
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_PessoalInativo As Integer = 2
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_TransfDespesaCapital As Integer = 3
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_OutrasDespesaCapital As Integer = 4
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_TransfDespesaCorrnete As Integer = 5
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_OutrasDespesaCorrente As Integer = 6




    ''' <summary>
    ''' Display texts for reduced codes 1 to 6. Each one is matched to its code by the shared
    ''' constant name stem, not by its wording.
    ''' </summary>
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_PessoalAtivo_Desc As String = "Pessoal Ativo"
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_PessoalInativo_Desc As String = "Pessoal Inativo"
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_TransfDespesaCapital_Desc As String = "Despesas Correntes - Transferências às instituições comunitárias, confessionais ou filantrópicas sem fins lucrativos"
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_OutrasDespesaCapital_Desc As String = "Outras Despesas Correntes"
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_TransfDespesaCorrnete_Desc As String = "Despesas Capital - Transferências às instituições comunitárias, confessionais ou filantrópicas sem fins lucrativos"
    Public Const cntCdReduzidoGastosEducacao_DespesaSuperavit_OutrasDespesaCorrente_Desc As String = "Outras Despesas Capital"



End Module
