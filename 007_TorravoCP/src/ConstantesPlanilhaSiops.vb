''' <summary>
''' Holds the fixed identifiers and per-year lookup tables that the SIOPS spreadsheet code reads:
''' column id lists, sheet ids, line ids, SQL-style column formulas and display texts. Scalars are
''' Const values or array fields set where they are declared. Every Dictionary is created and filled
''' once in the module's Sub New, which acts as the shared constructor and runs before a
''' non-constant member is first read. Most dictionaries are keyed by exercise year and hold only
''' the years listed, so reading any other year with the indexer raises KeyNotFoundException. The
''' five remaining-payables table ids are the common String key of a family of parallel
''' dictionaries, and cntsDicListaPlanilhasPorAno chooses which of those tables go together for an
''' inclusion/exclusion value.
''' </summary>
Public Module ConstantesPlanilhaSiops

    ''' <summary>
    ''' Each of these six maps is keyed by exercise year, and each value is the list of column ids
    ''' read for that year. Sub New fills 2018 to 2021 for the first four and only 2021 for the two
    ''' Covid maps.
    ''' </summary>
    Public cntsDicListaIdColunaDespesaDisponibilidadeCaixa As Dictionary(Of Integer, Short())
    Public cntsDicListaIdColunaDespesaRestosQuadro4 As Dictionary(Of Integer, Short())
    Public cntsDicListaIdColunaDespesaRestosQuadro5 As Dictionary(Of Integer, Short())
    Public cntsDicListaIdColunaDespesaRestosQuadro6 As Dictionary(Of Integer, Short())
    Public cntsDicListaIdColunaDespesaCovid As Dictionary(Of Integer, Short())
    Public cntsDicListaIdColunaDespesaCovidRestos As Dictionary(Of Integer, Short())

    ''' <summary>
    ''' The receita and despesa lists each hold six column ids. The NaoCumprida list holds 9, 10 and
    ''' 11, the same ids that Sub New stores for the 2021 Covid despesa.
    ''' </summary>
    Public cntsListaIdColunaReceita() As Short = {17, 15, 18, 6, 5, 22}
    Public cntsListaIdColunaDespesa() As Short = {13, 12, 9, 10, 11, 8}
    Public cntsListaIdColunaDespesaNaoCumprida() As Short = {9, 10, 11}
    Public Const cntsNomePlanilhaDespesaCancelada As String = "Despesa Custeada Restos a Pagar Cancelados"
    Public Const cntsNomePlanilhaDespesaNaoCumprida As String = "Despesa Custeada Limite Não Cumprido"

    ''' <summary>
    ''' Unlike the neighbouring ids, this is a field and not a Const, so it is read at run time and
    ''' can be reassigned, while Const values are compiled into the code that uses them.
    ''' </summary>
    Public cntsIdPlanilhaReceita As String = "1"
    ''' <summary>
    ''' Source codes run from "3" to "10" and the subfunction codes below run from "11" to "18". The
    ''' two ranges don't overlap, but both are strings, so they must be compared as text.
    ''' </summary>
    Public Const cntsFonteCodigoRecursosOrdinarios As String = "3"
    Public Const cntsFonteCodigoImpostos As String = "4"
    Public Const cntsFonteCodigoSUSFederal As String = "5"
    Public Const cntsFonteCodigoSUSEstadual As String = "6"
    Public Const cntsFonteCodigoConvenios As String = "7"
    Public Const cntsFonteCodigoOpCredito As String = "8"
    Public Const cntsFonteCodigoRoyalties As String = "9"
    Public Const cntsFonteCodigoOutrasFontes As String = "10"

    Public Const cntsSubFuncCodigoAdministrativas As String = "11"
    Public Const cntsSubFuncCodigoAtencaoBasica As String = "12"
    Public Const cntsSubFuncCodigoAsstHospitalar As String = "13"
    Public Const cntsSubFuncCodigoSuporteProfilatico As String = "14"
    Public Const cntsSubFuncCodigoVigilanciaSanitaria As String = "15"
    Public Const cntsSubFuncCodigoVigilanciaEpidemiologica As String = "16"
    Public Const cntsSubFuncCodigoAlimentacaoNutricao As String = "17"
    Public Const cntsSubFuncCodigoInformacoesComplementares As String = "18"

    ''' <summary>
    ''' Year to sheet id, filled in Sub New for 2013 to 2018 for cancelled payables and 2013 to 2017
    ''' for the unmet limit. A year outside those ranges has no entry.
    ''' </summary>
    Public cntsDicIdPlanilhaDespesaCancelada As Dictionary(Of Integer, String)
    Public cntsDicIdPlanilhaDespesaNaoCumprida As Dictionary(Of Integer, String)
    'RIA24440 - Inclusão de código
    Public Const cntsIdPlanilhaDespesaCancelada As String = "52"
    Public Const cntsIdPlanilhaDespesaNaoCumprida As String = "53"
    ''' <summary>
    ''' Both descriptions end with a trailing space that is part of the value, so comparing against
    ''' or concatenating them must keep it.
    ''' </summary>
    Public Const cntsDescLinhaPlanilhaDespesaCancelada As String = "Total das despesas custeadas no exercício de referência para compensação de RPs Cancelados "
    Public Const cntsDescLinhaPlanilhaDespesaNaoCumprida As String = "Total das despesas custeadas no exercício de referência para compensação de valor não cumprido em "
    ''' <summary>
    ''' Year to line id. The cancelled map covers 2013 to 2021 and the unmet map covers 2013 to
    ''' 2020, which is wider than the sheet-id maps above, so the same year can resolve here and
    ''' still fail there.
    ''' </summary>
    Public cntsDicIdLinhaDespesaCancelada As Dictionary(Of Integer, Integer)
    Public cntsDicIdLinhaDespesaNaoCumprida As Dictionary(Of Integer, Integer)
    Public Const cntsIdPlanilhaDespesaDisponibilidadeCaixa As String = "38"

    ''' <summary>
    ''' These five string ids are the only keys of every dictionary from
    ''' cntsDicDescPlanilhaFonteERestosAPagar to cntsDicDescColunaValoresFonteERestosAPagar2, and of
    ''' the lists in cntsDicListaPlanilhasPorAno.
    ''' </summary>
    Public Const cntsIdPlanilhaDespesaRestosTabela4 As String = "41"
    Public Const cntsIdPlanilhaDespesaRestosTabela5 As String = "42"
    Public Const cntsIdPlanilhaDespesaRestosTabela5_1 As String = "43"
    Public Const cntsIdPlanilhaDespesaRestosTabela6 As String = "44"
    Public Const cntsIdPlanilhaDespesaRestosTabela6_1 As String = "45"

    ''' <summary>
    ''' These are Integer, unlike the String sheet ids above. Sub New also uses 92 and 93 as Short
    ''' column ids inside the Quadro5 lists, so changing either constant changes those lists too.
    ''' </summary>
    Public Const cntsIdPlanilhaSiopsCovidRepasseFederal As Integer = 83
    Public Const cntsIdPlanilhaSiopsCovidRepasseEstadual As Integer = 84
    Public Const cntsIdPlanilhaSiopsCovidRecursosProprios As Integer = 85
    Public Const cntsIdPlanilhaSiopsCovidRepasseFederalRestos As Integer = 91
    Public Const cntsIdPlanilhaSiopsCovidRepasseEstadualRestos As Integer = 92
    Public Const cntsIdPlanilhaSiopsCovidRecursosPropriosRestos As Integer = 93

    ''' <summary>
    ''' The code and description maps are paired by year, 2018 to 2021. The code stays the same for
    ''' 2018 and 2019, and again for 2020 and 2021, while the description text changes along with
    ''' it.
    ''' </summary>
    Public cntsDicCdDespesaNaoAcessoUniversal As Dictionary(Of Integer, Short)
    Public cntsDicDescDespesaNaoAcessoUniversal As Dictionary(Of Integer, String)
    Public cntsDicCdDespesaNaoComputados As Dictionary(Of Integer, Short)
    Public cntsDicDescDespesaNaoComputados As Dictionary(Of Integer, String)

    'RIA23-9332 - Alternativas.
    Public Const cntsAnoLimiteDespesaRestosAPagar As Integer = 2013
    ''' <summary>
    ''' Year to a maximum count of years: 6 for 2018 and 2019, 7 for 2020 and 8 for 2021.
    ''' </summary>
    Public cntsDicNumeroMaximoAnos As Dictionary(Of Integer, Integer)
    Public Const cntsDescPlanilhaDespesaDisponibilidadeCaixa As String = "Tabela 1 - Disponibilidade Caixa"
    Public cntsDicDescPlanilhaFonteERestosAPagar As Dictionary(Of String, String)
    Public cntsDicDescColunaDescricaoFonteERestosAPagar As Dictionary(Of String, String)
    ''' <summary>
    ''' Keyed by table id. Only Tabela4 is True here, and cntsDicRegraAnoPlanilha gives 0 for
    ''' Tabela4 and 1 for the other four tables.
    ''' </summary>
    Public cntsDicPlanilhaRegraApenasExercicioAnterior As Dictionary(Of String, Boolean)
    Public cntsDicRegraAnoPlanilha As Dictionary(Of String, Integer)
    Public cntsDicNomeColunaProcessado As Dictionary(Of String, String)
    Public cntsDicNomeColunaNaoProcessado As Dictionary(Of String, String)
    Public cntsDicFormulaColunaProcessado As Dictionary(Of String, String)
    Public cntsDicFormulaColunaNaoProcessado As Dictionary(Of String, String)
    Public cntsDicDescColunaValoresFonteERestosAPagar1 As Dictionary(Of String, String)
    Public cntsDicDescColunaValoresFonteERestosAPagar2 As Dictionary(Of String, String)
    ''' <summary>
    ''' Lista de planilhas presente em cada ano, onde a chave e o parametro de inInclusaoExclusao 
    ''' </summary>
    ''' <remarks></remarks>
    Public cntsDicListaPlanilhasPorAno As Dictionary(Of Integer, String())


    'tasks RIA22-503 e RIA22-505 - alteração para o sexto exercício 
    'funcao retorna quantidade Exercicios do SIOPS 
    Public Function funRetornaQuantidadeExerciciosParaSIOPS() As Integer

        ' Counts the exercises from cntsAnoLimiteDespesaRestosAPagar through glbExercicio, both
        ' included. For example, glbExercicio = 2021 gives 2021 - 2013 + 1 = 9, and a value of
        ' 2012 or below gives 0 or less.
        Return glbExercicio - cntsAnoLimiteDespesaRestosAPagar + 1

    End Function

    ''' <summary>
    ''' Dictionary.Add, which the From initializers also call, throws ArgumentException on a
    ''' duplicate key. Each year or table id may therefore appear only once per dictionary, or the
    ''' module's initialization fails and no member can be used.
    ''' </summary>
    Sub New()
        cntsDicListaIdColunaDespesaDisponibilidadeCaixa = New Dictionary(Of Integer, Short())
        ' Lists differ in length by year: six ids for 2018 to 2020 and a single id for 2021.
        cntsDicListaIdColunaDespesaDisponibilidadeCaixa.Add(2018, {31, 35, 39, 43, 47, 51})
        cntsDicListaIdColunaDespesaDisponibilidadeCaixa.Add(2019, {31, 39, 43, 47, 131, 51})
        cntsDicListaIdColunaDespesaDisponibilidadeCaixa.Add(2020, {31, 39, 43, 47, 131, 51})
        cntsDicListaIdColunaDespesaDisponibilidadeCaixa.Add(2021, {51})

        cntsDicListaIdColunaDespesaRestosQuadro4 = New Dictionary(Of Integer, Short())
        cntsDicListaIdColunaDespesaRestosQuadro4.Add(2018, {63, 64, 66, 67, 69, 70, 72, 73, 75, 76, 78, 79})
        ' Each later year mostly puts a new pair of ids in front of the previous year's list. 2020
        ' also swaps 78 and 79 for 144 and 145, so each year's list has to be looked up by its own
        ' key.
        cntsDicListaIdColunaDespesaRestosQuadro4.Add(2019, {135, 136, 63, 64, 66, 67, 69, 70, 72, 73, 75, 76, 78, 79})
        cntsDicListaIdColunaDespesaRestosQuadro4.Add(2020, {147, 148, 135, 136, 63, 64, 66, 67, 69, 70, 72, 73, 75, 76, 144, 145})
        cntsDicListaIdColunaDespesaRestosQuadro4.Add(2021, {261, 262, 147, 148, 135, 136, 63, 64, 66, 67, 69, 70, 72, 73, 75, 76, 144, 145})

        cntsDicListaIdColunaDespesaRestosQuadro5 = New Dictionary(Of Integer, Short())
        ' The two Covid constants are used only as the numbers 92 and 93. An Integer constant
        ' within Short range narrows to Short without a cast.
        cntsDicListaIdColunaDespesaRestosQuadro5.Add(2018, {86, 87, 89, 90, cntsIdPlanilhaSiopsCovidRepasseEstadualRestos, cntsIdPlanilhaSiopsCovidRecursosPropriosRestos, 95, 96, 98, 99, 101, 102})
        cntsDicListaIdColunaDespesaRestosQuadro5.Add(2019, {138, 139, 86, 87, 89, 90, cntsIdPlanilhaSiopsCovidRepasseEstadualRestos, cntsIdPlanilhaSiopsCovidRecursosPropriosRestos, 95, 96, 101, 102})
        cntsDicListaIdColunaDespesaRestosQuadro5.Add(2020, {150, 151, 138, 139, 86, 87, 89, 90, cntsIdPlanilhaSiopsCovidRepasseEstadualRestos, cntsIdPlanilhaSiopsCovidRecursosPropriosRestos, 95, 96, 98, 99})
        cntsDicListaIdColunaDespesaRestosQuadro5.Add(2021, {267, 268, 150, 151, 138, 139, 86, 87, 89, 90, cntsIdPlanilhaSiopsCovidRepasseEstadualRestos, cntsIdPlanilhaSiopsCovidRecursosPropriosRestos, 95, 96, 98, 99})

        cntsDicListaIdColunaDespesaRestosQuadro6 = New Dictionary(Of Integer, Short())
        cntsDicListaIdColunaDespesaRestosQuadro6.Add(2018, {109, 110, 112, 113, 115, 116, 118, 119, 121, 122, 124, 125})
        cntsDicListaIdColunaDespesaRestosQuadro6.Add(2019, {141, 142, 109, 110, 112, 113, 115, 116, 118, 119, 124, 125})
        cntsDicListaIdColunaDespesaRestosQuadro6.Add(2020, {153, 154, 141, 142, 109, 110, 112, 113, 115, 116, 118, 119, 121, 122})
        cntsDicListaIdColunaDespesaRestosQuadro6.Add(2021, {264, 265, 153, 154, 141, 142, 109, 110, 112, 113, 115, 116, 118, 119, 121, 122})

        cntsDicListaIdColunaDespesaCovid = New Dictionary(Of Integer, Short())
        ' Only 2021 is present, so Covid column lookups for any other year raise
        ' KeyNotFoundException.
        cntsDicListaIdColunaDespesaCovid.Add(2021, {9, 10, 11})

        cntsDicListaIdColunaDespesaCovidRestos = New Dictionary(Of Integer, Short())
        cntsDicListaIdColunaDespesaCovidRestos.Add(2021, {276, 277, 279, 280, 281, 282, 283})

        ' The first key comes from cntsAnoLimiteDespesaRestosAPagar, so changing that constant
        ' moves this entry and can collide with the 2014 key.
        cntsDicIdPlanilhaDespesaCancelada = New Dictionary(Of Integer, String) From
       {
           {cntsAnoLimiteDespesaRestosAPagar, "19"}, 'RIA23-9332 - Alternativas.
           {2014, "20"},
           {2015, "21"},
           {2016, "22"},
           {2017, "23"},
           {2018, "50"}
       }

        cntsDicIdPlanilhaDespesaNaoCumprida = New Dictionary(Of Integer, String) From
       {
           {cntsAnoLimiteDespesaRestosAPagar, "24"}, 'RIA23-9332 - Alternativas.
           {2014, "25"},
           {2015, "26"},
           {2016, "27"},
           {2017, "51"}
       }

        cntsDicIdLinhaDespesaCancelada = New Dictionary(Of Integer, Integer) From
       {
           {cntsAnoLimiteDespesaRestosAPagar, 786}, 'RIA23-9332 - Alternativas.
           {2014, 787},
           {2015, 788},
           {2016, 789},
           {2017, 790},
           {2018, 791},
           {2019, 792},
           {2020, 793},
           {2021, 1624}
       }

        cntsDicIdLinhaDespesaNaoCumprida = New Dictionary(Of Integer, Integer) From
       {
           {cntsAnoLimiteDespesaRestosAPagar, 779}, 'RIA23-9332 - Alternativas.
           {2014, 780},
           {2015, 781},
           {2016, 782},
           {2017, 783},
           {2018, 784},
           {2019, 785},
           {2020, 1623}
       }

        ' Each code map has a matching description map with the same four year keys, so adding a
        ' year means adding it to both.
        cntsDicCdDespesaNaoAcessoUniversal = New Dictionary(Of Integer, Short) From {{2018, 772}, {2019, 772}, {2020, 794}, {2021, 794}}
        cntsDicDescDespesaNaoAcessoUniversal = New Dictionary(Of Integer, String) From
       {
           {2018, "Despesas com assistência a saúde que não atendem ao princípio de acesso universal"},
           {2019, "Despesas com assistência a saúde que não atendem ao princípio de acesso universal"},
           {2020, "Despesas correntes com outras ações e serviços não computados"},
           {2021, "Despesas correntes com outras ações e serviços não computados"}
       }
        cntsDicCdDespesaNaoComputados = New Dictionary(Of Integer, Short) From {{2018, 773}, {2019, 773}, {2020, 795}, {2021, 795}}
        cntsDicDescDespesaNaoComputados = New Dictionary(Of Integer, String) From
       {
           {2018, "Outras ações e serviços não computados"},
           {2019, "Outras ações e serviços não computados"},
           {2020, "Despesas de capital com outras ações e serviços não computados"},
           {2021, "Despesas de capital com outras ações e serviços não computados"}
       }
        cntsDicNumeroMaximoAnos = New Dictionary(Of Integer, Integer) From
       {
           {2018, 6},
           {2019, 6},
           {2020, 7},
           {2021, 8}
       }
        ' Display texts for the five remaining-payables tables. Tables 5 and 5.1, and tables 6 and
        ' 6.1, differ only in text.
        cntsDicDescPlanilhaFonteERestosAPagar = New Dictionary(Of String, String) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, "Tabela 4: Restos a Pagar Inscritos no ano e Inscritos em exercícios anteriores"},
           {cntsIdPlanilhaDespesaRestosTabela5, "Tabela 5: Restos a Pagar Pagos Até o Bimestre - Saúde"},
           {cntsIdPlanilhaDespesaRestosTabela5_1, "Tabela 5.1: Restos a Pagar Pagos em anos anteriores - Saúde"},
           {cntsIdPlanilhaDespesaRestosTabela6, "Tabela 6: Restos a Pagar Cancelados / Prescritos Até o Bimestre - Saúde"},
           {cntsIdPlanilhaDespesaRestosTabela6_1, "Tabela 6.1: Restos a Pagar Cancelados / Prescritos em anos anteriores - Saúde"}
       }

        cntsDicDescColunaDescricaoFonteERestosAPagar = New Dictionary(Of String, String) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, "RP Inscritos no exercicio e Inscritos em exercicios anteriores"},
           {cntsIdPlanilhaDespesaRestosTabela5, "Restos a Pagar Pagos Até o Bimestre"},
           {cntsIdPlanilhaDespesaRestosTabela5_1, "Restos a Pagar Pagos em anos anteriores"},
           {cntsIdPlanilhaDespesaRestosTabela6, "Restos a Pagar Cancelados / Prescritos Até o Bimestre"},
           {cntsIdPlanilhaDespesaRestosTabela6_1, "Restos a Pagar Cancelados / Prescritos em anos anteriores"}
       }

        cntsDicPlanilhaRegraApenasExercicioAnterior = New Dictionary(Of String, Boolean) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, True},
           {cntsIdPlanilhaDespesaRestosTabela5, False},
           {cntsIdPlanilhaDespesaRestosTabela5_1, False},
           {cntsIdPlanilhaDespesaRestosTabela6, False},
           {cntsIdPlanilhaDespesaRestosTabela6_1, False}
       }

        cntsDicRegraAnoPlanilha = New Dictionary(Of String, Integer) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, 0},
           {cntsIdPlanilhaDespesaRestosTabela5, 1},
           {cntsIdPlanilhaDespesaRestosTabela5_1, 1},
           {cntsIdPlanilhaDespesaRestosTabela6, 1},
           {cntsIdPlanilhaDespesaRestosTabela6_1, 1}
       }

        ' Tables 5 and 5.1 read the same column, as do 6 and 6.1. Switching between the paired
        ' tables changes the sheet id but not the data read.
        cntsDicNomeColunaProcessado = New Dictionary(Of String, String) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, "vlInscritoProcessado"},
           {cntsIdPlanilhaDespesaRestosTabela5, "vlPagoProcessadoMenosEstornoExercicio"},
           {cntsIdPlanilhaDespesaRestosTabela5_1, "vlPagoProcessadoMenosEstornoExercicio"},
           {cntsIdPlanilhaDespesaRestosTabela6, "vlCancelamentoProcessadoMenosEstorno"},
           {cntsIdPlanilhaDespesaRestosTabela6_1, "vlCancelamentoProcessadoMenosEstorno"}
       }

        cntsDicNomeColunaNaoProcessado = New Dictionary(Of String, String) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, "vlInscritoNaoProcessado"},
           {cntsIdPlanilhaDespesaRestosTabela5, "vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio"},
           {cntsIdPlanilhaDespesaRestosTabela5_1, "vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio"},
           {cntsIdPlanilhaDespesaRestosTabela6, "vlCancelamentoNaoProcessadoMenosEstorno"},
           {cntsIdPlanilhaDespesaRestosTabela6_1, "vlCancelamentoNaoProcessadoMenosEstorno"}
       }

        ' These strings are expressions that refer to the alias SER. For tables 5 to 6.1, the
        ' processed amount counts here only when SER.inNaoPRocessadoLiquidado is 0.
        cntsDicFormulaColunaProcessado = New Dictionary(Of String, String) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, "vlInscritoProcessado"},
           {cntsIdPlanilhaDespesaRestosTabela5, "Iif(SER.inNaoPRocessadoLiquidado = 0, vlPagoProcessadoMenosEstornoExercicio, 0)"},
           {cntsIdPlanilhaDespesaRestosTabela5_1, "Iif(SER.inNaoPRocessadoLiquidado = 0, vlPagoProcessadoMenosEstornoExercicio, 0)"},
           {cntsIdPlanilhaDespesaRestosTabela6, "Iif(SER.inNaoPRocessadoLiquidado = 0, vlCancelamentoProcessadoMenosEstorno, 0)"},
           {cntsIdPlanilhaDespesaRestosTabela6_1, "Iif(SER.inNaoPRocessadoLiquidado = 0, vlCancelamentoProcessadoMenosEstorno, 0)"}
       }

        ' When the flag is -1, the processed amount moves into this column. For example, with pago
        ' processado 100, não processado 50 and retenção 10, a flag of -1 gives 0 processed and
        ' 160 not processed, and a flag of 0 gives 100 and 60. Any other flag value drops the 100
        ' from both columns.
        cntsDicFormulaColunaNaoProcessado = New Dictionary(Of String, String) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, "vlInscritoNaoProcessado"},
           {cntsIdPlanilhaDespesaRestosTabela5, "vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio + vlRetencaoMenosEstorno + Iif(SER.inNaoPRocessadoLiquidado = -1, vlPagoProcessadoMenosEstornoExercicio, 0)"},
           {cntsIdPlanilhaDespesaRestosTabela5_1, "vlPagoNaoProcessadoFinanceiroMenosEstornoExercicio + vlRetencaoMenosEstorno + Iif(SER.inNaoPRocessadoLiquidado = -1, vlPagoProcessadoMenosEstornoExercicio, 0)"},
           {cntsIdPlanilhaDespesaRestosTabela6, "vlCancelamentoNaoProcessadoMenosEstorno + Iif(SER.inNaoPRocessadoLiquidado = -1, vlCancelamentoProcessadoMenosEstorno, 0)"},
           {cntsIdPlanilhaDespesaRestosTabela6_1, "vlCancelamentoNaoProcessadoMenosEstorno + Iif(SER.inNaoPRocessadoLiquidado = -1, vlCancelamentoProcessadoMenosEstorno, 0)"}
       }

        cntsDicDescColunaValoresFonteERestosAPagar1 = New Dictionary(Of String, String) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, "Inscritos Processados"},
           {cntsIdPlanilhaDespesaRestosTabela5, "Restos a Pagar Pagos Processados"},
           {cntsIdPlanilhaDespesaRestosTabela5_1, "Restos a Pagar Pagos Processados"},
           {cntsIdPlanilhaDespesaRestosTabela6, "Restos a Pagar Cancelados Processados"},
           {cntsIdPlanilhaDespesaRestosTabela6_1, "Restos a Pagar Cancelados Processados"}
       }

        cntsDicDescColunaValoresFonteERestosAPagar2 = New Dictionary(Of String, String) From
       {
           {cntsIdPlanilhaDespesaRestosTabela4, "Inscritos não Processados"},
           {cntsIdPlanilhaDespesaRestosTabela5, "Restos a Pagar Pagos não Processados"},
           {cntsIdPlanilhaDespesaRestosTabela5_1, "Restos a Pagar Pagos não Processados"},
           {cntsIdPlanilhaDespesaRestosTabela6, "Restos a Pagar Cancelados não Processados"},
           {cntsIdPlanilhaDespesaRestosTabela6_1, "Restos a Pagar Cancelados não Processados"}
       }

        ' Keys 1, 0 and -1 are values of inInclusaoExclusao. Tabela4 is in all three lists: key 0
        ' adds tables 5 and 6, and key -1 adds 5.1 and 6.1.
        cntsDicListaPlanilhasPorAno = New Dictionary(Of Integer, String()) From
       {
           {1, {cntsIdPlanilhaDespesaRestosTabela4}},
           {0, {cntsIdPlanilhaDespesaRestosTabela4, cntsIdPlanilhaDespesaRestosTabela5, cntsIdPlanilhaDespesaRestosTabela6}},
           {-1, {cntsIdPlanilhaDespesaRestosTabela4, cntsIdPlanilhaDespesaRestosTabela5_1, cntsIdPlanilhaDespesaRestosTabela6_1}}
       }

    End Sub
End Module
