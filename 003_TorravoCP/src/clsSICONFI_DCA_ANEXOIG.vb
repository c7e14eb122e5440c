' Builds, for a fixed table of expense functions and subfunctions, the yearly totals of
' commitments carried over from earlier years: payments, reversals, cancellations and opening
' balances. funMontarSQL picks ObterSQL_2017 or ObterSQL_2016 by glbExercicio. The chosen builder
' fills two row-aligned containers with the same function/subfunction rows through
' subInsereDadosFuncao, then prunes them with subLimpaContainer. It then runs one aggregate query
' per row in two passes. The first pass writes into glfDespesasFuncao and the second, which keeps
' only natures whose level-3 code is 91, writes into glfDespesasFuncaoIntra. Both containers are
' handed back through ByRef parameters.
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Globalization
Imports VBLibrary
Imports SULibrary

''' <summary>
''' ProgId exposes the class to COM clients under the given name, so renaming the class or the
''' ProgId changes how those clients create it.
''' </summary>
<ProgId("CPRel.clsSICONFI_DCA_ANEXOIG"), VB6Annotation(GlobalClass:=True), VB6Object("CPRel.clsSICONFI_DCA_ANEXOIG")>
Public Class clsSICONFI_DCA_ANEXOIG

  ''' <summary>
  ''' Used here only to open the database in InitDatabase; the query code reads the shared globals
  ''' such as glbExercicio, glbPrefixoPPA and glbDatabaseMvto.
  ''' </summary>
  Private objIAGlobals As New clsIAGlobals

  ''' <summary>
  ''' Row i of this container and row i of glfDespesasFuncaoIntra always describe the same
  ''' function/subfunction. Inserts, deletes and cursor moves are done on both together to keep that
  ''' pairing.
  ''' </summary>
  Private glfDespesasFuncao As clsContainer
  ''' <summary>
  ''' Receives the second-pass results. The builders read its function/subfunction filters from the
  ''' matching row of glfDespesasFuncao, not from this container.
  ''' </summary>
  Private glfDespesasFuncaoIntra As clsContainer

  ''' <summary>
  ''' One recordset field reused for every per-row query; each supCreateRecordset call replaces what
  ''' it held before.
  ''' </summary>
  Private glfDados As DAORecordset

  ''' <summary>
  ''' Delegates to clsIAGlobals with fixed flags. Nothing is assigned to the return value, so
  ''' callers get Nothing back.
  ''' </summary>
  Public Function InitDatabase(ByVal parINI As String) As Object
    objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.SCP, True)
  End Function

  ''' <summary>
  ''' Builds the function/subfunction table, then makes two passes over it. For every row in each
  ''' pass it assembles one aggregate query over carried-over commitment movements, runs it and
  ''' copies up to nine totals into that row. The result is the text of the last query built, not
  ''' all of them. If the recordset cannot be opened it exits early and returns Nothing. An
  ''' exception shows a message box and also returns Nothing. In both early cases the ByRef
  ''' containers are left unassigned.
  ''' </summary>
  Private Function ObterSQL_2017(ByVal pardtMesFinal As Short, _
                                 ByVal parConsolidado As Boolean, _
                                 ByVal parInUnidadeGestora As String, _
                                 ByVal parGeracaoArquivo As Boolean, _
                                 ByRef parDespesasFuncao As clsContainer, _
                                 ByRef parDespesasFuncaoIntra As clsContainer) As String

    Dim strSQL As String

    strSQL = ""

    Try

      Dim vlMesFinal As Integer

      ' VB's And does not short-circuit, so fugExercicioEncerradoUG runs even when the month is
      ' not 12. Val reads only the leading number, so for "3,5" the check is made for unit 3.
      ' Example: month 12 with a closed year gives 14. Month 6 stays 6.
      If pardtMesFinal = 12 And fugExercicioEncerradoUG(Val(parInUnidadeGestora), "") Then
        vlMesFinal = 14
      Else
        vlMesFinal = pardtMesFinal
      End If

      ' Fresh containers on every call. Containers handed out by an earlier call keep their own
      ' data, because the fields are pointed at new objects rather than cleared.
      glfDespesasFuncao = Nothing
      glfDespesasFuncao = New clsContainer
      glfDespesasFuncaoIntra = Nothing
      glfDespesasFuncaoIntra = New clsContainer

      ' Field order and names here are what FieldByName looks up later. Every name used by
      ' subInsereDadosFuncao and the copy code must exist in this list.
      glfDespesasFuncao.AddField("cdFuncao", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("cdSubfuncao", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("dsDescricao", enuContainerDataType.cagString)
      glfDespesasFuncao.AddField("dsNotIn", enuContainerDataType.cagString)
      glfDespesasFuncao.AddField("exercicio", enuContainerDataType.cagInteger)

      ' These five fields are only zeroed by subInsereDadosFuncao. Neither builder writes query
      ' results into them.
      glfDespesasFuncao.AddField("vlEmpenhado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlLiquidado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlPago", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlALiquidar", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlAPagar", enuContainerDataType.cagInteger)

      ' These nine fields are the targets of the query results copied from glfDados in the first
      ' pass.
      glfDespesasFuncao.AddField("vlPagoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlPagoNaoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlCanceladoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlCanceladoNaoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlLiquidadoNaoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlInscrProcExercAnt", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlInscrProcExercRef", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlInscrNaoProcExercRef", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlInscrNaoProcExercAnt", enuContainerDataType.cagInteger)

      ' The intra container takes its field list from glfDespesasFuncao, so this must follow the
      ' last AddField call or the intra rows would lack fields.
      glfDespesasFuncaoIntra.LoadFieldsFromContainer(glfDespesasFuncao)

      ' Row (0,0) is the grand-total row. With cdFuncao 0 the query adds no function filter, and
      ' the loop later gives it a description that depends on the pass.
      subInsereDadosFuncao(0, 0, "", "")
      ' A row with subfunction 0 totals the whole function, because the query filters only on
      ' cdFuncao when cdSubfuncao is 0.
      subInsereDadosFuncao(1, 0, "Legislativa", "")
      subInsereDadosFuncao(1, 31, "Ação Legislativa", "")
      subInsereDadosFuncao(1, 32, "Controle Externo", "")
      ' The trailing 2016 is stored in the exercicio field. subLimpaContainer compares it with
      ' glbExercicio to decide whether the row stays. Rows passed without it store 0.
      subInsereDadosFuncao(1, 122, "Administração Geral", "", 2016)
      ' A 999 row is a catch-all. The dsNotIn text is spliced verbatim into NOT IN (...), so for
      ' function 1 it sums every subfunction except 31, 32 and 122. The list must be
      ' comma-separated integers. An empty list on a 999 row of any function other than 99 would
      ' leave NOT IN with nothing inside.
      subInsereDadosFuncao(1, 999, "Demais Subfunções Legislativa", "31,32,122")
      subInsereDadosFuncao(2, 0, "Judiciária", "")
      subInsereDadosFuncao(2, 61, "Ação Judiciária", "")
      subInsereDadosFuncao(2, 62, "Defesa do Interesse Público no Processo Judiciário", "")
      subInsereDadosFuncao(2, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(2, 999, "Demais Subfunções Judiciária", "61,62")
      subInsereDadosFuncao(3, 0, "Essencial à Justiça", "")
      subInsereDadosFuncao(3, 91, "Defesa da Ordem Jurídica", "")
      subInsereDadosFuncao(3, 92, "Representação Judicial e Extrajudicial", "")
      subInsereDadosFuncao(3, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(3, 999, "Demais Subfunções Essencial à Justiça", "91,92,122")
      subInsereDadosFuncao(4, 0, "Administração", "")
      subInsereDadosFuncao(4, 121, "Planejamento e Orçamento", "")
      subInsereDadosFuncao(4, 122, "Administração Geral", "")
      subInsereDadosFuncao(4, 123, "Administração Financeira", "")
      subInsereDadosFuncao(4, 124, "Controle Interno", "")
      subInsereDadosFuncao(4, 125, "Normatização e Fiscalização", "")
      subInsereDadosFuncao(4, 126, "Tecnologia da Informação", "")
      subInsereDadosFuncao(4, 127, "Ordenamento Territorial", "")
      subInsereDadosFuncao(4, 128, "Formação de Recursos Humanos", "")
      subInsereDadosFuncao(4, 129, "Administração de Receitas", "")
      subInsereDadosFuncao(4, 130, "Administração de Concessões", "")
      subInsereDadosFuncao(4, 131, "Comunicação Social", "")
      ' For Administração the exclusion list covers all eleven listed subfunctions, so this row
      ' collects only codes not shown in the table.
      subInsereDadosFuncao(4, 999, "Demais Subfunções Administração", "121,122,123,124,125,126,127,128,129,130,131")
      subInsereDadosFuncao(5, 0, "Defesa Nacional", "")
      subInsereDadosFuncao(5, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(5, 151, "Defesa Área", "")
      subInsereDadosFuncao(5, 152, "Defesa Naval", "")
      subInsereDadosFuncao(5, 153, "Defesa Terrestre", "")
      subInsereDadosFuncao(5, 999, "Demais Subfunções Defesa Nacional", "122,151,152,153")

      subInsereDadosFuncao(6, 0, "Segurança Pública", "")
      subInsereDadosFuncao(6, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(6, 181, "Policiamento", "")
      subInsereDadosFuncao(6, 182, "Defesa Civil", "")
      subInsereDadosFuncao(6, 183, "Informação e Inteligência", "")
      subInsereDadosFuncao(6, 999, "Demais Subfunções Segurança Pública", "122,181,182,183")
      subInsereDadosFuncao(7, 0, "Relações Exteriores", "")
      subInsereDadosFuncao(7, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(7, 211, "Relações Diplomáticas", "")
      subInsereDadosFuncao(7, 212, "Cooperação Internacional", "")
      subInsereDadosFuncao(7, 999, "Demais Subfunções Relações Exteriores", "122,211,212")
      subInsereDadosFuncao(8, 0, "Assistência Social", "")
      subInsereDadosFuncao(8, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(8, 241, "Assistência ao Idoso", "")
      subInsereDadosFuncao(8, 242, "Assistência ao Portador de Deficiência", "")
      subInsereDadosFuncao(8, 243, "Assistência à Criança e ao Adolescente", "")
      subInsereDadosFuncao(8, 244, "Assistência Comunitária", "")
      subInsereDadosFuncao(8, 999, "Demais Subfunções Assistência Social", "122,241,242,243,244")
      subInsereDadosFuncao(9, 0, "Previdência Social", "")
      subInsereDadosFuncao(9, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(9, 271, "Previdência Básica", "")
      subInsereDadosFuncao(9, 272, "Previdência do Regime Estatutário", "")
      subInsereDadosFuncao(9, 273, "Previdência Complementar", "")
      subInsereDadosFuncao(9, 274, "Previdência Especial", "")
      subInsereDadosFuncao(9, 999, "Demais Subfunções Previdência Social", "122,271,272,273,274")
      subInsereDadosFuncao(10, 0, "Saúde", "")
      subInsereDadosFuncao(10, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(10, 301, "Atenção Básica", "")
      subInsereDadosFuncao(10, 302, "Assistência Hospitalar e Ambulatorial", "")
      subInsereDadosFuncao(10, 303, "Suporte Profilático e Terapêutico", "")
      subInsereDadosFuncao(10, 304, "Vigilância Sanitária", "")
      subInsereDadosFuncao(10, 305, "Vigilância Epidemiológica", "")
      subInsereDadosFuncao(10, 306, "Alimentação e Nutrição", "")
      subInsereDadosFuncao(10, 999, "Demais Subfunções Saúde", "122,301,302,303,304,305,306")
      subInsereDadosFuncao(11, 0, "Trabalho", "")
      subInsereDadosFuncao(11, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(11, 331, "Proteção e Benefícios ao Trabalhador", "")
      subInsereDadosFuncao(11, 332, "Relações de Trabalho", "")
      subInsereDadosFuncao(11, 333, "Empregabilidade", "")
      subInsereDadosFuncao(11, 334, "Fomento ao Trabalho", "")
      subInsereDadosFuncao(11, 999, "Demais Subfunções Trabalho", "122,331,332,333,334")
      subInsereDadosFuncao(12, 0, "Educação", "")
      subInsereDadosFuncao(12, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(12, 361, "Ensino Fundamental", "")
      subInsereDadosFuncao(12, 362, "Ensino Médio", "")
      subInsereDadosFuncao(12, 363, "Ensino Profissional", "")
      subInsereDadosFuncao(12, 364, "Ensino Superior", "")
      subInsereDadosFuncao(12, 365, "Educação Infantil", "")
      subInsereDadosFuncao(12, 366, "Educação de Jovens e Adultos", "")
      subInsereDadosFuncao(12, 367, "Educação Especial", "")
      subInsereDadosFuncao(12, 368, "Educação Básica", "")
      subInsereDadosFuncao(12, 999, "Demais Subfunções Educação", "122,361,362,363,364,365,366,367,368")
      subInsereDadosFuncao(13, 0, "Cultura", "")
      subInsereDadosFuncao(13, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(13, 391, "Patrimônio Histórico, Artístico e Arqueológico", "")
      subInsereDadosFuncao(13, 392, "Difusão Cultural", "")
      subInsereDadosFuncao(13, 999, "Demais Subfunções Cultura", "122,391,392")
      subInsereDadosFuncao(14, 0, "Direitos da Cidadania", "")
      subInsereDadosFuncao(14, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(14, 421, "Custódia e Reintegração Social", "")
      subInsereDadosFuncao(14, 422, "Direitos Individuais, Coletivos e Difusos", "")
      subInsereDadosFuncao(14, 423, "Assistência aos Povos Indígenas", "")
      subInsereDadosFuncao(14, 999, "Demais Subfunções Direitos da Cidadania", "122,421,422,423")
      subInsereDadosFuncao(15, 0, "Urbanismo", "")
      subInsereDadosFuncao(15, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(15, 451, "Infra-Estrutura Urbana", "")
      subInsereDadosFuncao(15, 452, "Serviços Urbanos", "")
      subInsereDadosFuncao(15, 453, "Transportes Coletivos Urbanos", "")
      subInsereDadosFuncao(15, 999, "Demais Subfunções Urbanismo", "122,451,452,453")
      subInsereDadosFuncao(16, 0, "Habitação", "")
      subInsereDadosFuncao(16, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(16, 481, "Habitação Rural", "")
      subInsereDadosFuncao(16, 482, "Habitação Urbana", "")
      subInsereDadosFuncao(16, 999, "Demais Subfunções Habitação", "122,481,482")
      subInsereDadosFuncao(17, 0, "Saneamento", "")
      subInsereDadosFuncao(17, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(17, 511, "Saneamento Básico Rural", "")
      subInsereDadosFuncao(17, 512, "Saneamento Básico Urbano", "")
      subInsereDadosFuncao(17, 999, "Demais Subfunções Saneamento", "122,511,512")
      subInsereDadosFuncao(18, 0, "Gestão Ambiental", "")
      subInsereDadosFuncao(18, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(18, 541, "Preservação e Conservação Ambiental", "")
      subInsereDadosFuncao(18, 542, "Controle Ambiental", "")
      subInsereDadosFuncao(18, 543, "Recuperação de Áreas Degradadas", "")
      subInsereDadosFuncao(18, 544, "Recursos Hídricos", "")
      subInsereDadosFuncao(18, 545, "Meteorologia", "")
      subInsereDadosFuncao(18, 999, "Demais Subfunções Gestão Ambiental", "122,541,542,543,544,545")
      subInsereDadosFuncao(19, 0, "Ciência e Tecnologia", "")
      subInsereDadosFuncao(19, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(19, 571, "Desenvolvimento Científico", "")
      subInsereDadosFuncao(19, 572, "Desenvolvimento Tecnológico e Engenharia", "")
      subInsereDadosFuncao(19, 573, "Difusão do Conhecimento Científico e Tecnológico", "")
      subInsereDadosFuncao(19, 999, "Demais Subfunções Ciência e Tecnologia", "122,571,572,573")
      subInsereDadosFuncao(20, 0, "Agricultura", "")
      subInsereDadosFuncao(20, 122, "Administração Geral", "", 2016)
      ' Subfunctions 601 to 604 are inserted only for years up to 2015. For later years those
      ' codes are not excluded by the 999 row either, so any amounts on them fall into the
      ' catch-all.
      If glbExercicio <= 2015 Then
        subInsereDadosFuncao(20, 601, "Promoção da Produção Vegetal", "")
        subInsereDadosFuncao(20, 602, "Promoção da Produção Animal", "")
        subInsereDadosFuncao(20, 603, "Defesa Sanitária Vegetal", "")
        subInsereDadosFuncao(20, 604, "Defesa Sanitária Animal", "")
      End If
      subInsereDadosFuncao(20, 605, "Abastecimento", "")
      subInsereDadosFuncao(20, 606, "Extensão Rural", "")
      subInsereDadosFuncao(20, 607, "Irrigação", "")
      ' 608 and 609 carry a start year of 2017, so subLimpaContainer weighs them against
      ' glbExercicio like the 2016-tagged rows.
      subInsereDadosFuncao(20, 608, "Promoção da Produção Agropecuária", "", 2017)
      subInsereDadosFuncao(20, 609, "Defesa Agropecuária", "", 2017)
      ' The catch-all list follows the subfunctions inserted just above: up to 2015 it excludes
      ' 601–607, later it excludes 122 and 605–609.
      If glbExercicio <= 2015 Then
        subInsereDadosFuncao(20, 999, "Demais Subfunções Agricultura", "601,602,603,604,605,606,607")
      Else
        subInsereDadosFuncao(20, 999, "Demais Subfunções Agricultura", "122,605,606,607,608,609")
      End If
      subInsereDadosFuncao(21, 0, "Organização Agrária", "")
      subInsereDadosFuncao(21, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(21, 631, "Reforma Agrária", "")
      subInsereDadosFuncao(21, 632, "Colonização", "")
      subInsereDadosFuncao(21, 999, "Demais Subfunções Organização Agrária", "122,631,632")
      subInsereDadosFuncao(22, 0, "Indústria", "")
      subInsereDadosFuncao(22, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(22, 661, "Promoção Industrial", "")
      subInsereDadosFuncao(22, 662, "Produção Industrial", "")
      subInsereDadosFuncao(22, 663, "Mineração", "")
      subInsereDadosFuncao(22, 664, "Propriedade Industrial", "")
      subInsereDadosFuncao(22, 665, "Normalização e Qualidade", "")
      subInsereDadosFuncao(22, 999, "Demais Subfunções Indústria", "122,661,662,663,664,665")
      subInsereDadosFuncao(23, 0, "Comércio e Serviços", "")
      subInsereDadosFuncao(23, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(23, 691, "Promoção Comercial", "")
      subInsereDadosFuncao(23, 692, "Comercialização", "")
      subInsereDadosFuncao(23, 693, "Comércio Exterior", "")
      subInsereDadosFuncao(23, 694, "Serviços Financeiros", "")
      subInsereDadosFuncao(23, 695, "Turismo", "")
      subInsereDadosFuncao(23, 999, "Demais Subfunções Comércio e Serviços", "122,691,692,693,694,695")
      subInsereDadosFuncao(24, 0, "Comunicações", "")
      subInsereDadosFuncao(24, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(24, 721, "Comunicações Postais", "")
      subInsereDadosFuncao(24, 722, "Telecomunicações", "")
      subInsereDadosFuncao(24, 999, "Demais Subfunções Comunicações", "122,721,722")
      subInsereDadosFuncao(25, 0, "Energia", "")
      subInsereDadosFuncao(25, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(25, 751, "Conservação de Energia", "")
      subInsereDadosFuncao(25, 752, "Energia Elétrica", "")
      subInsereDadosFuncao(25, 753, "Petróleo", "")
      subInsereDadosFuncao(25, 754, "Álcool", "")
      subInsereDadosFuncao(25, 999, "Demais Subfunções Energia", "122,751,752,753,754")
      subInsereDadosFuncao(26, 0, "Transporte", "")
      subInsereDadosFuncao(26, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(26, 781, "Transporte Áreo", "")
      subInsereDadosFuncao(26, 782, "Transporte Rodoviário", "")
      subInsereDadosFuncao(26, 783, "Transporte Ferroviário", "")
      subInsereDadosFuncao(26, 784, "Transporte Hidroviário", "")
      subInsereDadosFuncao(26, 785, "Transportes Especiais", "")
      subInsereDadosFuncao(26, 999, "Demais Subfunções Transporte", "122,781,782,783,784,785")
      subInsereDadosFuncao(27, 0, "Desporto e Lazer", "")
      subInsereDadosFuncao(27, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(27, 811, "Desporto de Rendimento", "")
      subInsereDadosFuncao(27, 812, "Desporto Comunitário", "")
      subInsereDadosFuncao(27, 813, "Lazer", "")
      subInsereDadosFuncao(27, 999, "Demais Subfunções Desporto e Lazer", "122,811,812,813")
      ' Encargos Especiais has no Administração Geral row, and its catch-all list has no 122, so
      ' amounts on 122 for function 28 fall into the 999 row.
      subInsereDadosFuncao(28, 0, "Encargos Especiais", "")
      subInsereDadosFuncao(28, 841, "Refinanciamento da Dívida Interna", "")
      subInsereDadosFuncao(28, 842, "Refinanciamento da Dívida Externa", "")
      subInsereDadosFuncao(28, 843, "Serviço da Dívida Interna", "")
      subInsereDadosFuncao(28, 844, "Serviço da Dívida Externa", "")
      subInsereDadosFuncao(28, 845, "Transferências", "")
      subInsereDadosFuncao(28, 846, "Outros Encargos Especiais", "")
      subInsereDadosFuncao(28, 847, "Transferências para a Educação Básica", "")
      subInsereDadosFuncao(28, 999, "Demais Subfunções Encargos Especiais", "841,842,843,844,845,846,847")
      ' Function 99 has no subfunction-0 row. Its 997 row is filtered to subfunction 997 like any
      ' regular subfunction.
      subInsereDadosFuncao(99, 997, "Reserva do RPPS", "")
      ' For function 99 the query skips the subfunction filter on a 999 row, so this row totals
      ' all of function 99, including what the 997 row also shows.
      subInsereDadosFuncao(99, 999, "Reserva de Contingência", "")

      'Chamar a função para limpar os registros conforme exercicio:
      subLimpaContainer()


      ' Pass 1 fills glfDespesasFuncao with natures whose level-3 code is not 91. Pass 2 fills
      ' glfDespesasFuncaoIntra with natures whose level-3 code is 91. The row filters are the same
      ' in both passes.
      For vlExercicio As Integer = 1 To 2

        ' Both cursors are rewound together so the row read from glfDespesasFuncao for filters
        ' matches the row written in the intra container.
        glfDespesasFuncao.MoveFirst()
        glfDespesasFuncaoIntra.MoveFirst()

        ' The loop ends on glfDespesasFuncao's EOF only; the intra cursor is not tested and relies
        ' on both containers having the same row count.
        While Not glfDespesasFuncao.EOF

          ' The query is rebuilt from scratch per row and pass. Only the WHERE filters and the
          ' code-91 test vary between iterations.
          strSQL = ""
          ' The outer SELECT nets payments against their reversals per bucket. For example, 320
          ' paid and 50 reversed in the processed bucket gives vlPagoProcessado 270. Its aliases
          ' match the container field names used in the copy step.
          strSQL = strSQL & " SELECT COALESCE(SUM(T.vlPagoProcessado - T.vlEstornoPagoProcessado), 0) vlPagoProcessado"
          strSQL = strSQL & "       ,COALESCE(SUM(T.vlPagoNaoProcessado - T.vlEstornoPagoNaoProcessado), 0) vlPagoNaoProcessado"
          strSQL = strSQL & "       ,COALESCE(SUM(T.vlCancelamentoProcessadoMenosEstorno), 0) vlCanceladoProcessado"
          strSQL = strSQL & "       ,COALESCE(SUM(T.vlCancelamentoNaoProcessadoMenosEstorno), 0) vlCanceladoNaoProcessado"
          strSQL = strSQL & "       ,COALESCE(SUM(T.vlLiquidadoNaoProcessado), 0) vlLiquidadoNaoProcessado"
          strSQL = strSQL & "       ,COALESCE(SUM(T.InscrProcExercAnt), 0) vlInscrProcExercAnt"
          strSQL = strSQL & "       ,COALESCE(SUM(T.InscrProcExercRef), 0) vlInscrProcExercRef"
          strSQL = strSQL & "       ,COALESCE(SUM(T.InscrNaoProcRef), 0) vlInscrNaoProcExercRef"
          strSQL = strSQL & "       ,COALESCE(SUM(T.InscrNaoProcAnt), 0) vlInscrNaoProcExercAnt"
          strSQL = strSQL & " FROM ("
          ' First branch: movements of the report year read from the commitment balance view,
          ' grouped by the carried-over function and subfunction codes.
          strSQL = strSQL & "       SELECT cdFuncaoRestos AS cdFuncao"
          strSQL = strSQL & "             ,cdProgramaRestos AS cdSubfuncao"
          strSQL = strSQL & "          ,SUM(CASE"
          strSQL = strSQL & "                WHEN ("
          ' A movement counts as a payment when either its net paid or net retained amount is
          ' positive. It lands in the processed bucket when Saldo.inMovimentoRestos is -1 and in
          ' the non-processed bucket when it is 0. Example: paid 300 and retained 20 add 320.
          strSQL = strSQL & "                      vlPagoMenosEstorno > 0"
          strSQL = strSQL & "                      OR vlRetencaoMenosEstorno > 0"
          strSQL = strSQL & "                      )"
          strSQL = strSQL & "                   AND Saldo.inMovimentoRestos = -1"
          strSQL = strSQL & "                   THEN vlPagoMenosEstorno + vlRetencaoMenosEstorno"
          strSQL = strSQL & "                ELSE 0"
          strSQL = strSQL & "                END) vlPagoProcessado"
          strSQL = strSQL & "          ,SUM(CASE"
          strSQL = strSQL & "                WHEN ("
          strSQL = strSQL & "                      vlPagoMenosEstorno > 0"
          strSQL = strSQL & "                      OR vlRetencaoMenosEstorno > 0"
          strSQL = strSQL & "                      )"
          strSQL = strSQL & "                   AND Saldo.inMovimentoRestos = 0"
          strSQL = strSQL & "                   THEN vlPagoMenosEstorno + vlRetencaoMenosEstorno"
          strSQL = strSQL & "                ELSE 0"
          strSQL = strSQL & "                END) vlPagoNaoProcessado"
          strSQL = strSQL & "          ,SUM(CASE"
          strSQL = strSQL & "                WHEN ("
          ' Reversals are negative movements turned positive: paid -50 and retained 0 give
          ' -1*(-50)-0 = 50. The bucket comes from the linked original movement, not from the
          ' balance row.
          strSQL = strSQL & "                      vlPagoMenosEstorno < 0"
          strSQL = strSQL & "                      OR vlRetencaoMenosEstorno < 0"
          strSQL = strSQL & "                      )"
          ' When the LEFT JOIN finds no original movement, COALESCE turns the flag into 0, so such
          ' reversals go to the non-processed bucket.
          strSQL = strSQL & "                   AND COALESCE(Principal.inMovimentoRestos, 0) = -1"
          strSQL = strSQL & "                   THEN -1 * vlPagoMenosEstorno - vlRetencaoMenosEstorno"
          strSQL = strSQL & "                ELSE 0"
          strSQL = strSQL & "                END) vlEstornoPagoProcessado"
          strSQL = strSQL & "          ,SUM(CASE"
          strSQL = strSQL & "                WHEN ("
          strSQL = strSQL & "                      vlPagoMenosEstorno < 0"
          strSQL = strSQL & "                      OR vlRetencaoMenosEstorno < 0"
          strSQL = strSQL & "                      )"
          strSQL = strSQL & "                   AND COALESCE(Principal.inMovimentoRestos, 0) = 0"
          strSQL = strSQL & "                   THEN - 1 * vlPagoMenosEstorno - vlRetencaoMenosEstorno"
          strSQL = strSQL & "                ELSE 0"
          strSQL = strSQL & "                END) vlEstornoPagoNaoProcessado"
          strSQL = strSQL & "          ,SUM(vlCancelamentoProcessadoMenosEstorno) vlCancelamentoProcessadoMenosEstorno"
          strSQL = strSQL & "          ,SUM(vlCancelamentoNaoProcessadoMenosEstorno) vlCancelamentoNaoProcessadoMenosEstorno"
          strSQL = strSQL & "          ,SUM(CASE"
          ' Liquidated amounts are kept only for balance rows whose inProcessado is 0; processed
          ' rows contribute 0 here.
          strSQL = strSQL & "                WHEN saldo.inProcessado = 0"
          strSQL = strSQL & "                   THEN vlLiquidadoMenosEstorno"
          strSQL = strSQL & "                ELSE 0"
          strSQL = strSQL & "                END) AS vlLiquidadoNaoProcessado"
          ' Zero placeholders keep this branch at thirteen columns so it lines up with the other
          ' UNION ALL branches.
          strSQL = strSQL & "          ,0 AS InscrProcExercAnt"
          strSQL = strSQL & "          ,0 AS InscrProcExercRef"
          strSQL = strSQL & "          ,0 AS InscrNaoProcRef"
          strSQL = strSQL & "          ,0 AS InscrNaoProcAnt"
          strSQL = strSQL & "       From EMPENHO"
          ' Inner join: a commitment with no balance row for its unit, emission year and number
          ' contributes nothing to this branch.
          strSQL = strSQL & "       INNER JOIN DATAVIEW_SALDO_EMPENHO_RESTOS Saldo ON Saldo.cdUnidadeGestora = EMPENHO.cdUnidadeGestora"
          strSQL = strSQL & "                                                     AND Saldo.dtAnoEmissao = EMPENHO.dtAnoEmissao"
          strSQL = strSQL & "                                                     AND Saldo.nrEmpenho = EMPENHO.nrEmpenho"
          ' The nature table lives in another database whose name is built from glbPrefixoPPA
          ' followed by "ppa", so that prefix must match the deployed database names.
          strSQL = strSQL & "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesa DND ON DND.idNaturezaDespesa = EMPENHO.idnaturezadespesarestos"
          ' Links each balance row to its originating non-reversal movement by unit, sequence,
          ' commitment and emission year, leaving out movement types 464 and 465. It is a LEFT
          ' JOIN, so unmatched rows keep their values with a NULL flag.
          strSQL = strSQL & "       LEFT JOIN Movimento Principal ON Principal.cdUnidadeGestora = Saldo.cdUnidadeGestora"
          strSQL = strSQL & "                                    AND Saldo.nrSequenciaSistema = Principal.nrSequencia"
          strSQL = strSQL & "                                    AND Principal.idEstorno = 0"
          strSQL = strSQL & "                                    AND Principal.nrEmpenho = Saldo.nrEmpenho"
          strSQL = strSQL & "                                    AND Principal.dtAnoEmissao = Saldo.dtAnoEmissao"
          strSQL = strSQL & "                                    AND Principal.cdTipoMovimento NOT IN (464, 465)"
          ' glbExercicio is concatenated as a number, so the text reads, for example, "= 2018".
          strSQL = strSQL & "       WHERE saldo.dtAnoMovimento = " & glbExercicio

          ' A consolidated report reads every unit. Otherwise the caller's list is parsed and
          ' rebuilt by funListaUnidadesGestoras before it is spliced into IN (...). A bad code
          ' throws, which ends up in this method's Catch.
          If Not parConsolidado Then
            strSQL = strSQL & "    AND Saldo.cdUnidadeGestora IN (" & funListaUnidadesGestoras(parInUnidadeGestora) & ")"
          End If

          ' vlMesFinal caps the month of the movement date, so a report up to month 6 ignores
          ' movements dated July onward.
          strSQL = strSQL & "          AND MONTH(Saldo.dtMovimento) <= " & vlMesFinal

          ' funRetornaNivel runs in the PPA database on the nature code. Comparing its level 3
          ' with 91 is the only thing that separates the two passes.
          If vlExercicio = 1 Then
            strSQL = strSQL & "    and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DND.cdnaturezadespesa,3) <> 91"
          Else
            strSQL = strSQL & "    and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DND.cdnaturezadespesa,3) = 91"
          End If

          ' Groups with zero net payment, cancellation and liquidation are dropped, so they add no
          ' all-zero rows to T.
          strSQL = strSQL & "       GROUP BY cdFuncaoRestos"
          strSQL = strSQL & "               ,cdProgramaRestos"
          strSQL = strSQL & "       HAVING SUM(vlPagoMenosEstorno + vlRetencaoMenosEstorno) <> 0"
          strSQL = strSQL & "          OR SUM(vlCancelamentoRestosMenosEstorno) <> 0"
          strSQL = strSQL & "          OR SUM(vlLiquidadoMenosEstorno) <> 0"
          ' UNION ALL stacks branches by column position; the names in T come from the first
          ' branch. Any new column must be added at the same position in all three branches.
          strSQL = strSQL & "   UNION ALL "
          ' Second branch: opening balances of commitments issued in the year before the report.
          ' With glbExercicio 2018, only emission year 2017 feeds InscrProcExercRef and
          ' InscrNaoProcRef.
          strSQL = strSQL & "       SELECT cdFuncaoRestos AS cdFuncao"
          strSQL = strSQL & "             ,cdProgramaRestos AS cdSubfuncao"
          strSQL = strSQL & "             ,0 AS vlPagoProcessado"
          strSQL = strSQL & "             ,0 AS vlPagoNaoProcessado"
          strSQL = strSQL & "             ,0 AS vlEstornoPagoProcessado"
          strSQL = strSQL & "             ,0 AS vlEstornoPagoNaoProcessado"
          strSQL = strSQL & "             ,0 AS vlCancelamentoProcessadoMenosEstorno"
          strSQL = strSQL & "             ,0 AS vlCancelamentoNaoProcessadoMenosEstorno"
          strSQL = strSQL & "             ,0 AS vlLiquidadoNaoProcessado"
          strSQL = strSQL & "             ,0 AS InscrProcExercAnt"
          strSQL = strSQL & "             ,SUM(CASE"
          ' Inside the concatenation the parentheses make the subtraction run first, so 2018 is
          ' written into the SQL as 2017.
          strSQL = strSQL & "                    WHEN VALORESEMPENHO.dtAnoEmissao = " & (glbExercicio - 1)
          strSQL = strSQL & "                       THEN vlInicialProcessado"
          strSQL = strSQL & "                    ELSE 0"
          strSQL = strSQL & "                    END) AS InscrProcExercRef"
          strSQL = strSQL & "             ,SUM(CASE"
          strSQL = strSQL & "                    WHEN VALORESEMPENHO.dtAnoEmissao = " & (glbExercicio - 1)
          strSQL = strSQL & "                       THEN vlInicialNaoProcessado"
          strSQL = strSQL & "                    ELSE 0"
          strSQL = strSQL & "                    END) AS InscrNaoProcRef"
          strSQL = strSQL & "             ,0 AS InscrNaoProcAnt"
          strSQL = strSQL & "       FROM EMPENHO"
          strSQL = strSQL & "       INNER JOIN VALORESEMPENHO ON VALORESEMPENHO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora"
          strSQL = strSQL & "                                AND VALORESEMPENHO.dtAnoEmissao = EMPENHO.dtAnoEmissao"
          strSQL = strSQL & "                                AND VALORESEMPENHO.nrEmpenho = EMPENHO.nrEmpenho"
          strSQL = strSQL & "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesa DND ON DND.idNaturezaDespesa = EMPENHO.idnaturezadespesarestos"
          ' Rows in this branch are limited by emission year and the code-91 test; the CASE then
          ' keeps only the previous year's amounts.
          strSQL = strSQL & "       WHERE EMPENHO.dtAnoEmissao < " & glbExercicio

          If vlExercicio = 1 Then
            strSQL = strSQL & "    and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DND.cdnaturezadespesa,3) <> 91"
          Else
            strSQL = strSQL & "    and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DND.cdnaturezadespesa,3) = 91"
          End If

          strSQL = strSQL & "       GROUP BY cdFuncaoRestos"
          strSQL = strSQL & "               ,cdProgramaRestos"
          strSQL = strSQL & "       UNION ALL   "
          ' Third branch: commitments issued two or more years back. For each group, liquidated
          ' minus paid gives InscrProcExercAnt, and net committed minus liquidated gives
          ' InscrNaoProcAnt. Example: committed 1000, liquidated 700, paid 500 gives 200 and 300.
          strSQL = strSQL & "         SELECT cdFuncaoRestos, cdProgramaRestos, "
          strSQL = strSQL & "                0 AS vlPagoProcessado, "
          strSQL = strSQL & "                0 AS vlPagoNaoProcessado, "
          strSQL = strSQL & "                0 AS vlEstornoPagoProcessado, "
          strSQL = strSQL & "                0 AS vlEstornoPagoNaoProcessado, "
          strSQL = strSQL & "                0 AS vlCancelamentoProcessadoMenosEstorno, "
          strSQL = strSQL & "                0 AS vlCancelamentoNaoProcessadoMenosEstorno, "
          strSQL = strSQL & "                0 AS vlLiquidadoNaoProcessado, "
          ' Position, not alias, decides where each value lands. This is the tenth column,
          ' InscrProcExercAnt of the first branch, and the last column maps to InscrNaoProcAnt.
          strSQL = strSQL & "                SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) AS InscrProcExercAnt, "
          strSQL = strSQL & "                0 AS InscrNaoProcRef, "
          strSQL = strSQL & "                0 AS InscrNaoProcRef, "
          strSQL = strSQL & "                SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno) AS InscrNaoProcAnt "
          strSQL = strSQL & "         FROM Empenho "
          strSQL = strSQL & "              JOIN DATAVIEW_SALDO_EMPENHO_RESTOS SALDO ON SALDO.cdUnidadeGestora = EMPENHO.cdUnidadeGestora "
          strSQL = strSQL & "                                                          AND SALDO.dtAnoEmissao = EMPENHO.dtAnoEmissao "
          strSQL = strSQL & "                                                          AND SALDO.nrEmpenho = EMPENHO.nrEmpenho "
          strSQL = strSQL & "               INNER JOIN  " & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesa DND ON DND.idNaturezaDespesa = EMPENHO.idnaturezadespesarestos"
          ' & binds more loosely than -, so glbExercicio - 1 is computed first. For 2018 the text
          ' becomes "< 2017".
          strSQL = strSQL & "         WHERE EMPENHO.dtAnoemissao < " & glbExercicio - 1
          ' Only balance rows from years before the report year are summed, so the report year's
          ' own movements stay in the first branch.
          strSQL = strSQL & "               AND SALDO.dtAnoMovimento < " & glbExercicio

          If vlExercicio = 1 Then
            strSQL = strSQL & "    and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DND.cdnaturezadespesa,3) <> 91"
          Else
            strSQL = strSQL & "    and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DND.cdnaturezadespesa,3) = 91"
          End If

          ' Groups whose two balances are both zero are dropped before the outer sum.
          strSQL = strSQL & "         GROUP BY cdFuncaoRestos, cdProgramaRestos "
          strSQL = strSQL & "         HAVING SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) <> 0 "
          strSQL = strSQL & "                OR SUM(vlEmpenhadoLiquido - vlLiquidadoMenosEstorno) <> 0 "
          ' Closes the derived table T; every filter after this point acts on the combined rows of
          ' all three branches.
          strSQL = strSQL & " ) T"
          ' The always-true condition lets the function and subfunction filters below be appended
          ' with AND, whether or not any are added.
          strSQL = strSQL & " WHERE 1 = 1" 'Funções passadas

          ' Filters come from the current row: cdFuncao 0 adds nothing and gives the grand total.
          ' A subfunction of 0 keeps the whole function. 999 excludes the dsNotIn codes, except
          ' for function 99 where no subfunction filter is added. Any other value matches that
          ' exact subfunction.
          If glfDespesasFuncao.FieldByName("cdFuncao").AsInteger <> 0 Then
            strSQL = strSQL & "   AND T.cdFuncao = " & glfDespesasFuncao.FieldByName("cdFuncao").AsInteger

            If glfDespesasFuncao.FieldByName("cdSubfuncao").AsInteger <> 0 Then

              If glfDespesasFuncao.FieldByName("cdSubfuncao").AsInteger <> 999 Then
                strSQL = strSQL & "   AND T.cdSubfuncao = " & glfDespesasFuncao.FieldByName("cdSubfuncao").AsInteger
              Else
                If glfDespesasFuncao.FieldByName("cdfuncao").AsInteger <> 99 Then
                  strSQL = strSQL & "   AND T.cdSubFuncao NOT IN (" & glfDespesasFuncao.FieldByName("dsnotin").AsString & ") "
                End If
              End If

            End If

          End If

          ' HAVING without GROUP BY treats all of T as one group, so the query returns at most one
          ' row. When every total is zero it returns none and the row keeps the zeros set at
          ' insert time.
          strSQL = strSQL & "    Having COALESCE(Sum(T.vlPagoProcessado - T.vlEstornoPagoProcessado), 0) <> 0"
          strSQL = strSQL & "       OR COALESCE(SUM(T.vlPagoNaoProcessado - T.vlEstornoPagoNaoProcessado), 0) <> 0"
          strSQL = strSQL & "       OR COALESCE(SUM(T.vlCancelamentoProcessadoMenosEstorno), 0) <> 0"
          strSQL = strSQL & "       OR COALESCE(SUM(T.vlCancelamentoNaoProcessadoMenosEstorno), 0) <> 0"
          strSQL = strSQL & "       OR COALESCE(SUM(T.vlLiquidadoNaoProcessado), 0) <> 0"
          strSQL = strSQL & "       OR COALESCE(SUM(T.InscrProcExercAnt), 0) <> 0"
          strSQL = strSQL & "       OR COALESCE(SUM(T.InscrProcExercRef), 0) <> 0"
          strSQL = strSQL & "       OR COALESCE(SUM(T.InscrNaoProcRef), 0) <> 0"
          strSQL = strSQL & "       OR COALESCE(SUM(T.InscrNaoProcAnt), 0) <> 0"

          ' Forward-only open on the movement database. On failure the method exits at once: the
          ' return value is Nothing, the containers stay partly filled, and the ByRef parameters
          ' are never assigned.
          If Not supCreateRecordset(strSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSQLOpenForwardOnly, glbPlataforma, glfDados) Then Exit Function

          ' The grand-total row gets a label that depends on the pass. Pass 1 labels the
          ' glfDespesasFuncao row and pass 2 the intra row, so each container ends with its own
          ' label.
          If glfDespesasFuncao.FieldByName("cdfuncao").AsInteger = 0 Then

            If vlExercicio = 1 Then
              glfDespesasFuncao.FieldByName("dsDescricao").Value = "Despesas (Exceto Intra-Orçamentárias)"
            Else
              glfDespesasFuncaoIntra.FieldByName("dsDescricao").Value = "Despesas (Intra-Orçamentárias)"
            End If

          End If

          ' Only the single aggregate row is read. An empty result leaves the values already in
          ' the row unchanged.
          If Not (glfDados.EOF) Then
            If vlExercicio = 1 Then
              glfDespesasFuncao.FieldByName("vlPagoProcessado").Value = glfDados("vlPagoProcessado").Value
              glfDespesasFuncao.FieldByName("vlPagoNaoProcessado").Value = glfDados("vlPagoNaoProcessado").Value
              glfDespesasFuncao.FieldByName("vlCanceladoProcessado").Value = glfDados("vlCanceladoProcessado").Value
              glfDespesasFuncao.FieldByName("vlCanceladoNaoProcessado").Value = glfDados("vlCanceladoNaoProcessado").Value
              glfDespesasFuncao.FieldByName("vlLiquidadoNaoProcessado").Value = glfDados("vlLiquidadoNaoProcessado").Value
              glfDespesasFuncao.FieldByName("vlInscrProcExercAnt").Value = glfDados("vlInscrProcExercAnt").Value
              glfDespesasFuncao.FieldByName("vlInscrProcExercRef").Value = glfDados("vlInscrProcExercRef").Value
              glfDespesasFuncao.FieldByName("vlInscrNaoProcExercRef").Value = glfDados("vlInscrNaoProcExercRef").Value
              glfDespesasFuncao.FieldByName("vlInscrNaoProcExercAnt").Value = glfDados("vlInscrNaoProcExercAnt").Value
            Else
              glfDespesasFuncaoIntra.FieldByName("vlPagoProcessado").Value = glfDados("vlPagoProcessado").Value
              glfDespesasFuncaoIntra.FieldByName("vlPagoNaoProcessado").Value = glfDados("vlPagoNaoProcessado").Value
              glfDespesasFuncaoIntra.FieldByName("vlCanceladoProcessado").Value = glfDados("vlCanceladoProcessado").Value
              glfDespesasFuncaoIntra.FieldByName("vlCanceladoNaoProcessado").Value = glfDados("vlCanceladoNaoProcessado").Value
              glfDespesasFuncaoIntra.FieldByName("vlLiquidadoNaoProcessado").Value = glfDados("vlLiquidadoNaoProcessado").Value
              glfDespesasFuncaoIntra.FieldByName("vlInscrProcExercAnt").Value = glfDados("vlInscrProcExercAnt").Value
              glfDespesasFuncaoIntra.FieldByName("vlInscrProcExercRef").Value = glfDados("vlInscrProcExercRef").Value
              glfDespesasFuncaoIntra.FieldByName("vlInscrNaoProcExercRef").Value = glfDados("vlInscrNaoProcExercRef").Value
              glfDespesasFuncaoIntra.FieldByName("vlInscrNaoProcExercAnt").Value = glfDados("vlInscrNaoProcExercAnt").Value
            End If
          End If

          ' Both cursors advance together to keep row i of each container on the same
          ' function/subfunction.
          glfDespesasFuncao.MoveNext()
          glfDespesasFuncaoIntra.MoveNext()

        End While

      Next

      ' The caller receives references to the same container objects this class keeps in its
      ' fields.
      parDespesasFuncao = glfDespesasFuncao
      parDespesasFuncaoIntra = glfDespesasFuncaoIntra

      ' Only the SQL of the last row of pass 2 is returned; the data itself travels through the
      ' ByRef containers.
      Return strSQL

    Catch ex As Exception

      ' Errors, including the ArgumentException from funListaUnidadesGestoras, are shown as a
      ' message with style 16. The function then returns Nothing and leaves the ByRef containers
      ' unassigned.
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Try

  End Function


  ''' <summary>
  ''' Same table, pruning and two-pass loop as ObterSQL_2017, but each query fills only four totals:
  ''' net processed and non-processed payments, and the two cancellation amounts. It has no
  ''' opening-balance branches, and the function filters go inside the subquery.
  ''' </summary>
  Public Function ObterSQL_2016(ByVal pardtMesFinal As Short, _
                                ByVal parConsolidado As Boolean, _
                                ByVal parInUnidadeGestora As String, _
                                ByVal parGeracaoArquivo As Boolean, _
                                ByRef parDespesasFuncao As clsContainer, _
                                ByRef parDespesasFuncaoIntra As clsContainer) As String

    Dim strSQL As String

    strSQL = ""

    Try
      Dim vlMesFinal As Integer

      ' Same month rule as the 2017 builder: month 12 becomes 14 when fugExercicioEncerradoUG is
      ' true for the unit Val reads from the start of the list.
      If pardtMesFinal = 12 And fugExercicioEncerradoUG(Val(parInUnidadeGestora), "") Then
        vlMesFinal = 14
      Else
        vlMesFinal = pardtMesFinal
      End If

      ' New containers each call, so containers returned by a previous call are not overwritten.
      glfDespesasFuncao = Nothing
      glfDespesasFuncao = New clsContainer
      glfDespesasFuncaoIntra = Nothing
      glfDespesasFuncaoIntra = New clsContainer

      glfDespesasFuncao.AddField("cdFuncao", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("cdSubfuncao", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("dsDescricao", enuContainerDataType.cagString)
      glfDespesasFuncao.AddField("dsNotIn", enuContainerDataType.cagString)
      glfDespesasFuncao.AddField("exercicio", enuContainerDataType.cagInteger)

      ' The opening-balance and liquidation fields exist so the schema matches the 2017 builder,
      ' but this builder never writes query results into them.
      glfDespesasFuncao.AddField("vlEmpenhado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlLiquidado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlPago", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlALiquidar", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlAPagar", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlPagoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlPagoNaoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlCanceladoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlCanceladoNaoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlLiquidadoNaoProcessado", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlInscrProcExercAnt", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlInscrProcExercRef", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlInscrNaoProcExercRef", enuContainerDataType.cagInteger)
      glfDespesasFuncao.AddField("vlInscrNaoProcExercAnt", enuContainerDataType.cagInteger)

      ' Must follow the last AddField call so the intra container gets the full field list before
      ' any insert.
      glfDespesasFuncaoIntra.LoadFieldsFromContainer(glfDespesasFuncao)

      ' Same table as the 2017 builder, including the (0,0) grand-total row and the 999 catch-all
      ' rows whose dsNotIn lists go verbatim into NOT IN.
      subInsereDadosFuncao(0, 0, "", "")
      subInsereDadosFuncao(1, 0, "Legislativa", "")
      subInsereDadosFuncao(1, 31, "Ação Legislativa", "")
      subInsereDadosFuncao(1, 32, "Controle Externo", "")
      subInsereDadosFuncao(1, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(1, 999, "Demais Subfunções Legislativa", "31,32,122")
      subInsereDadosFuncao(2, 0, "Judiciária", "")
      subInsereDadosFuncao(2, 61, "Ação Judiciária", "")
      subInsereDadosFuncao(2, 62, "Defesa do Interesse Público no Processo Judiciário", "")
      subInsereDadosFuncao(2, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(2, 999, "Demais Subfunções Judiciária", "61,62")
      subInsereDadosFuncao(3, 0, "Essencial à Justiça", "")
      subInsereDadosFuncao(3, 91, "Defesa da Ordem Jurídica", "")
      subInsereDadosFuncao(3, 92, "Representação Judicial e Extrajudicial", "")
      subInsereDadosFuncao(3, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(3, 999, "Demais Subfunções Essencial à Justiça", "91,92,122")
      subInsereDadosFuncao(4, 0, "Administração", "")
      subInsereDadosFuncao(4, 121, "Planejamento e Orçamento", "")
      subInsereDadosFuncao(4, 122, "Administração Geral", "")
      subInsereDadosFuncao(4, 123, "Administração Financeira", "")
      subInsereDadosFuncao(4, 124, "Controle Interno", "")
      subInsereDadosFuncao(4, 125, "Normatização e Fiscalização", "")
      subInsereDadosFuncao(4, 126, "Tecnologia da Informação", "")
      subInsereDadosFuncao(4, 127, "Ordenamento Territorial", "")
      subInsereDadosFuncao(4, 128, "Formação de Recursos Humanos", "")
      subInsereDadosFuncao(4, 129, "Administração de Receitas", "")
      subInsereDadosFuncao(4, 130, "Administração de Concessões", "")
      subInsereDadosFuncao(4, 131, "Comunicação Social", "")
      subInsereDadosFuncao(4, 999, "Demais Subfunções Administração", "121,122,123,124,125,126,127,128,129,130,131")
      subInsereDadosFuncao(5, 0, "Defesa Nacional", "")
      subInsereDadosFuncao(5, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(5, 151, "Defesa Área", "")
      subInsereDadosFuncao(5, 152, "Defesa Naval", "")
      subInsereDadosFuncao(5, 153, "Defesa Terrestre", "")
      subInsereDadosFuncao(5, 999, "Demais Subfunções Defesa Nacional", "122,151,152,153")

      subInsereDadosFuncao(6, 0, "Segurança Pública", "")
      subInsereDadosFuncao(6, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(6, 181, "Policiamento", "")
      subInsereDadosFuncao(6, 182, "Defesa Civil", "")
      subInsereDadosFuncao(6, 183, "Informação e Inteligência", "")
      subInsereDadosFuncao(6, 999, "Demais Subfunções Segurança Pública", "122,181,182,183")
      subInsereDadosFuncao(7, 0, "Relações Exteriores", "")
      subInsereDadosFuncao(7, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(7, 211, "Relações Diplomáticas", "")
      subInsereDadosFuncao(7, 212, "Cooperação Internacional", "")
      subInsereDadosFuncao(7, 999, "Demais Subfunções Relações Exteriores", "122,211,212")
      subInsereDadosFuncao(8, 0, "Assistência Social", "")
      subInsereDadosFuncao(8, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(8, 241, "Assistência ao Idoso", "")
      subInsereDadosFuncao(8, 242, "Assistência ao Portador de Deficiência", "")
      subInsereDadosFuncao(8, 243, "Assistência à Criança e ao Adolescente", "")
      subInsereDadosFuncao(8, 244, "Assistência Comunitária", "")
      subInsereDadosFuncao(8, 999, "Demais Subfunções Assistência Social", "122,241,242,243,244")
      subInsereDadosFuncao(9, 0, "Previdência Social", "")
      subInsereDadosFuncao(9, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(9, 271, "Previdência Básica", "")
      subInsereDadosFuncao(9, 272, "Previdência do Regime Estatutário", "")
      subInsereDadosFuncao(9, 273, "Previdência Complementar", "")
      subInsereDadosFuncao(9, 274, "Previdência Especial", "")
      subInsereDadosFuncao(9, 999, "Demais Subfunções Previdência Social", "122,271,272,273,274")
      subInsereDadosFuncao(10, 0, "Saúde", "")
      subInsereDadosFuncao(10, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(10, 301, "Atenção Básica", "")
      subInsereDadosFuncao(10, 302, "Assistência Hospitalar e Ambulatorial", "")
      subInsereDadosFuncao(10, 303, "Suporte Profilático e Terapêutico", "")
      subInsereDadosFuncao(10, 304, "Vigilância Sanitária", "")
      subInsereDadosFuncao(10, 305, "Vigilância Epidemiológica", "")
      subInsereDadosFuncao(10, 306, "Alimentação e Nutrição", "")
      subInsereDadosFuncao(10, 999, "Demais Subfunções Saúde", "122,301,302,303,304,305,306")
      subInsereDadosFuncao(11, 0, "Trabalho", "")
      subInsereDadosFuncao(11, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(11, 331, "Proteção e Benefícios ao Trabalhador", "")
      subInsereDadosFuncao(11, 332, "Relações de Trabalho", "")
      subInsereDadosFuncao(11, 333, "Empregabilidade", "")
      subInsereDadosFuncao(11, 334, "Fomento ao Trabalho", "")
      subInsereDadosFuncao(11, 999, "Demais Subfunções Trabalho", "122,331,332,333,334")
      subInsereDadosFuncao(12, 0, "Educação", "")
      subInsereDadosFuncao(12, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(12, 361, "Ensino Fundamental", "")
      subInsereDadosFuncao(12, 362, "Ensino Médio", "")
      subInsereDadosFuncao(12, 363, "Ensino Profissional", "")
      subInsereDadosFuncao(12, 364, "Ensino Superior", "")
      subInsereDadosFuncao(12, 365, "Educação Infantil", "")
      subInsereDadosFuncao(12, 366, "Educação de Jovens e Adultos", "")
      subInsereDadosFuncao(12, 367, "Educação Especial", "")
      subInsereDadosFuncao(12, 368, "Educação Básica", "")
      subInsereDadosFuncao(12, 999, "Demais Subfunções Educação", "122,361,362,363,364,365,366,367,368")
      subInsereDadosFuncao(13, 0, "Cultura", "")
      subInsereDadosFuncao(13, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(13, 391, "Patrimônio Histórico, Artístico e Arqueológico", "")
      subInsereDadosFuncao(13, 392, "Difusão Cultural", "")
      subInsereDadosFuncao(13, 999, "Demais Subfunções Cultura", "122,391,392")
      subInsereDadosFuncao(14, 0, "Direitos da Cidadania", "")
      subInsereDadosFuncao(14, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(14, 421, "Custódia e Reintegração Social", "")
      subInsereDadosFuncao(14, 422, "Direitos Individuais, Coletivos e Difusos", "")
      subInsereDadosFuncao(14, 423, "Assistência aos Povos Indígenas", "")
      subInsereDadosFuncao(14, 999, "Demais Subfunções Direitos da Cidadania", "122,421,422,423")
      subInsereDadosFuncao(15, 0, "Urbanismo", "")
      subInsereDadosFuncao(15, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(15, 451, "Infra-Estrutura Urbana", "")
      subInsereDadosFuncao(15, 452, "Serviços Urbanos", "")
      subInsereDadosFuncao(15, 453, "Transportes Coletivos Urbanos", "")
      subInsereDadosFuncao(15, 999, "Demais Subfunções Urbanismo", "122,451,452,453")
      subInsereDadosFuncao(16, 0, "Habitação", "")
      subInsereDadosFuncao(16, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(16, 481, "Habitação Rural", "")
      subInsereDadosFuncao(16, 482, "Habitação Urbana", "")
      subInsereDadosFuncao(16, 999, "Demais Subfunções Habitação", "122,481,482")
      subInsereDadosFuncao(17, 0, "Saneamento", "")
      subInsereDadosFuncao(17, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(17, 511, "Saneamento Básico Rural", "")
      subInsereDadosFuncao(17, 512, "Saneamento Básico Urbano", "")
      subInsereDadosFuncao(17, 999, "Demais Subfunções Saneamento", "122,511,512")
      subInsereDadosFuncao(18, 0, "Gestão Ambiental", "")
      subInsereDadosFuncao(18, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(18, 541, "Preservação e Conservação Ambiental", "")
      subInsereDadosFuncao(18, 542, "Controle Ambiental", "")
      subInsereDadosFuncao(18, 543, "Recuperação de Áreas Degradadas", "")
      subInsereDadosFuncao(18, 544, "Recursos Hídricos", "")
      subInsereDadosFuncao(18, 545, "Meteorologia", "")
      subInsereDadosFuncao(18, 999, "Demais Subfunções Gestão Ambiental", "122,541,542,543,544,545")
      subInsereDadosFuncao(19, 0, "Ciência e Tecnologia", "")
      subInsereDadosFuncao(19, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(19, 571, "Desenvolvimento Científico", "")
      subInsereDadosFuncao(19, 572, "Desenvolvimento Tecnológico e Engenharia", "")
      subInsereDadosFuncao(19, 573, "Difusão do Conhecimento Científico e Tecnológico", "")
      subInsereDadosFuncao(19, 999, "Demais Subfunções Ciência e Tecnologia", "122,571,572,573")
      subInsereDadosFuncao(20, 0, "Agricultura", "")
      subInsereDadosFuncao(20, 122, "Administração Geral", "", 2016)
      ' Subfunctions 601–604 exist only for years up to 2015, and the catch-all list below changes
      ' with them.
      If glbExercicio <= 2015 Then
        subInsereDadosFuncao(20, 601, "Promoção da Produção Vegetal", "")
        subInsereDadosFuncao(20, 602, "Promoção da Produção Animal", "")
        subInsereDadosFuncao(20, 603, "Defesa Sanitária Vegetal", "")
        subInsereDadosFuncao(20, 604, "Defesa Sanitária Animal", "")
      End If
      subInsereDadosFuncao(20, 605, "Abastecimento", "")
      subInsereDadosFuncao(20, 606, "Extensão Rural", "")
      subInsereDadosFuncao(20, 607, "Irrigação", "")
      subInsereDadosFuncao(20, 608, "Promoção da Produção Agropecuária", "", 2017)
      subInsereDadosFuncao(20, 609, "Defesa Agropecuária", "", 2017)
      If glbExercicio <= 2015 Then
        subInsereDadosFuncao(20, 999, "Demais Subfunções Agricultura", "601,602,603,604,605,606,607")
      Else
        subInsereDadosFuncao(20, 999, "Demais Subfunções Agricultura", "122,605,606,607,608,609")
      End If
      subInsereDadosFuncao(21, 0, "Organização Agrária", "")
      subInsereDadosFuncao(21, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(21, 631, "Reforma Agrária", "")
      subInsereDadosFuncao(21, 632, "Colonização", "")
      subInsereDadosFuncao(21, 999, "Demais Subfunções Organização Agrária", "122,631,632")
      subInsereDadosFuncao(22, 0, "Indústria", "")
      subInsereDadosFuncao(22, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(22, 661, "Promoção Industrial", "")
      subInsereDadosFuncao(22, 662, "Produção Industrial", "")
      subInsereDadosFuncao(22, 663, "Mineração", "")
      subInsereDadosFuncao(22, 664, "Propriedade Industrial", "")
      subInsereDadosFuncao(22, 665, "Normalização e Qualidade", "")
      subInsereDadosFuncao(22, 999, "Demais Subfunções Indústria", "122,661,662,663,664,665")
      subInsereDadosFuncao(23, 0, "Comércio e Serviços", "")
      subInsereDadosFuncao(23, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(23, 691, "Promoção Comercial", "")
      subInsereDadosFuncao(23, 692, "Comercialização", "")
      subInsereDadosFuncao(23, 693, "Comércio Exterior", "")
      subInsereDadosFuncao(23, 694, "Serviços Financeiros", "")
      subInsereDadosFuncao(23, 695, "Turismo", "")
      subInsereDadosFuncao(23, 999, "Demais Subfunções Comércio e Serviços", "122,691,692,693,694,695")
      subInsereDadosFuncao(24, 0, "Comunicações", "")
      subInsereDadosFuncao(24, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(24, 721, "Comunicações Postais", "")
      subInsereDadosFuncao(24, 722, "Telecomunicações", "")
      subInsereDadosFuncao(24, 999, "Demais Subfunções Comunicações", "122,721,722")
      subInsereDadosFuncao(25, 0, "Energia", "")
      subInsereDadosFuncao(25, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(25, 751, "Conservação de Energia", "")
      subInsereDadosFuncao(25, 752, "Energia Elétrica", "")
      subInsereDadosFuncao(25, 753, "Petróleo", "")
      subInsereDadosFuncao(25, 754, "Álcool", "")
      subInsereDadosFuncao(25, 999, "Demais Subfunções Energia", "122,751,752,753,754")
      subInsereDadosFuncao(26, 0, "Transporte", "")
      subInsereDadosFuncao(26, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(26, 781, "Transporte Áreo", "")
      subInsereDadosFuncao(26, 782, "Transporte Rodoviário", "")
      subInsereDadosFuncao(26, 783, "Transporte Ferroviário", "")
      subInsereDadosFuncao(26, 784, "Transporte Hidroviário", "")
      subInsereDadosFuncao(26, 785, "Transportes Especiais", "")
      subInsereDadosFuncao(26, 999, "Demais Subfunções Transporte", "122,781,782,783,784,785")
      subInsereDadosFuncao(27, 0, "Desporto e Lazer", "")
      subInsereDadosFuncao(27, 122, "Administração Geral", "", 2016)
      subInsereDadosFuncao(27, 811, "Desporto de Rendimento", "")
      subInsereDadosFuncao(27, 812, "Desporto Comunitário", "")
      subInsereDadosFuncao(27, 813, "Lazer", "")
      subInsereDadosFuncao(27, 999, "Demais Subfunções Desporto e Lazer", "122,811,812,813")
      subInsereDadosFuncao(28, 0, "Encargos Especiais", "")
      subInsereDadosFuncao(28, 841, "Refinanciamento da Dívida Interna", "")
      subInsereDadosFuncao(28, 842, "Refinanciamento da Dívida Externa", "")
      subInsereDadosFuncao(28, 843, "Serviço da Dívida Interna", "")
      subInsereDadosFuncao(28, 844, "Serviço da Dívida Externa", "")
      subInsereDadosFuncao(28, 845, "Transferências", "")
      subInsereDadosFuncao(28, 846, "Outros Encargos Especiais", "")
      subInsereDadosFuncao(28, 847, "Transferências para a Educação Básica", "")
      subInsereDadosFuncao(28, 999, "Demais Subfunções Encargos Especiais", "841,842,843,844,845,846,847")
      subInsereDadosFuncao(99, 997, "Reserva do RPPS", "")
      ' Function 99's 999 row gets no subfunction filter in the query, so it totals the whole
      ' function.
      subInsereDadosFuncao(99, 999, "Reserva de Contingência", "")

      'Chamar a função para limpar os registros conforme exercicio:
      subLimpaContainer()


      ' Pass 1 is non-91 natures into glfDespesasFuncao; pass 2 is level-3 code 91 into
      ' glfDespesasFuncaoIntra.
      For vlExercicio As Integer = 1 To 2

        glfDespesasFuncao.MoveFirst()
        glfDespesasFuncaoIntra.MoveFirst()

        While Not glfDespesasFuncao.EOF

          strSQL = ""
          ' The outer SELECT nets payments against reversals. For example, 320 paid and 50
          ' reversed gives 270.
          strSQL = strSQL & " SELECT"
          strSQL = strSQL & "        COALESCE(SUM(res.vlPagoProcessado-res.vlEstornoPagoProcessado),0) vlPagoProcessado,"
          strSQL = strSQL & "        COALESCE(SUM(res.vlPagoNaoProcessado-res.vlEstornoPagoNaoProcessado),0) vlPagoNaoProcessado,"
          strSQL = strSQL & "        COALESCE(SUM(res.vlCancelamentoProcessadoMenosEstorno),0) vlCanceladoProcessado,"
          strSQL = strSQL & "        COALESCE(SUM(res.vlCancelamentoNaoProcessadoMenosEstorno),0) vlCanceladoNaoProcessado"
          strSQL = strSQL & " FROM ("
          strSQL = strSQL & "    SELECT cdFuncaoRestos as cdFuncao, cdProgramaRestos as cdSubfuncao,"
          ' Positive paid or retained amounts count as payments, bucketed by
          ' Saldo.inMovimentoRestos: -1 processed, 0 non-processed.
          strSQL = strSQL & "          SUM(CASE WHEN (vlPagoMenosEstorno > 0 OR vlRetencaoMenosEstorno > 0) AND Saldo.inMovimentoRestos = -1 THEN vlPagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END) vlPagoProcessado,"
          strSQL = strSQL & "          SUM(CASE WHEN (vlPagoMenosEstorno > 0 OR vlRetencaoMenosEstorno > 0) AND Saldo.inMovimentoRestos = 0  THEN vlPagoMenosEstorno+vlRetencaoMenosEstorno ELSE 0 END) vlPagoNaoProcessado,"
          ' Negative amounts become positive reversals bucketed by the linked original movement. A
          ' missing link counts as 0, the non-processed bucket.
          strSQL = strSQL & "          SUM(CASE WHEN (vlPagoMenosEstorno < 0 OR vlRetencaoMenosEstorno < 0) AND COALESCE(Principal.inMovimentoRestos,0) = -1 THEN -1*vlPagoMenosEstorno-vlRetencaoMenosEstorno ELSE 0 END) vlEstornoPagoProcessado,"
          strSQL = strSQL & "          SUM(CASE WHEN (vlPagoMenosEstorno < 0 OR vlRetencaoMenosEstorno < 0) AND COALESCE(Principal.inMovimentoRestos,0) =  0 THEN -1*vlPagoMenosEstorno-vlRetencaoMenosEstorno ELSE 0 END) vlEstornoPagoNaoProcessado,"
          strSQL = strSQL & "          SUM(vlCancelamentoProcessadoMenosEstorno) vlCancelamentoProcessadoMenosEstorno,"
          strSQL = strSQL & "          SUM(vlCancelamentoNaoProcessadoMenosEstorno) vlCancelamentoNaoProcessadoMenosEstorno"
          strSQL = strSQL & "    FROM EMPENHO Emp"
          strSQL = strSQL & "    INNER JOIN DATAVIEW_SALDO_EMPENHO_RESTOS Saldo on Saldo.cdUnidadeGestora = Emp.cdUnidadeGestora"
          strSQL = strSQL & "                                                      AND Saldo.dtAnoEmissao = Emp.dtAnoEmissao"
          strSQL = strSQL & "                                                      AND Saldo.nrEmpenho = Emp.nrEmpenho"
          strSQL = strSQL & "    INNER JOIN " & glbPrefixoPPA & "ppa.dbo.PPANaturezaDespesa DND ON DND.idNaturezaDespesa = Emp.idnaturezadespesarestos"
          ' Links each balance row to its original non-reversal movement, leaving out types 464
          ' and 465. The LEFT JOIN keeps rows with no match.
          strSQL = strSQL & "    LEFT JOIN Movimento Principal ON Principal.cdUnidadeGestora = Saldo.cdUnidadeGestora AND Saldo.nrSequenciaSistema = Principal.nrSequencia AND Principal.idEstorno = 0 AND Principal.nrEmpenho = Saldo.nrEmpenho AND Principal.dtAnoEmissao = Saldo.dtAnoEmissao AND Principal.cdTipoMovimento NOT IN (464,465)"
          ' Only movements of the report year are read.
          strSQL = strSQL & "    Where Saldo.dtAnoMovimento = " & glbExercicio

          ' Without consolidation the unit list is rebuilt from parsed integers before being
          ' spliced in; a bad code throws into this method's Catch.
          If Not parConsolidado Then
            strSQL = strSQL & "    AND Saldo.cdUnidadeGestora IN (" & funListaUnidadesGestoras(parInUnidadeGestora) & ")"
          End If

          strSQL = strSQL & "    and Month(Saldo.dtMovimento) <= " & vlMesFinal

          ' funRetornaNivel level 3 compared with 91 is the only difference between the two
          ' passes.
          If vlExercicio = 1 Then
            strSQL = strSQL & "    and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DND.cdnaturezadespesa,3) <> 91"
          Else
            strSQL = strSQL & "    and " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(DND.cdnaturezadespesa,3) = 91"
          End If

          ' Here the row filters apply to Emp columns inside the subquery, before grouping. The
          ' rules match the 2017 builder: 0 adds nothing, 999 uses NOT IN, and function 99 gets no
          ' subfunction filter.
          If glfDespesasFuncao.FieldByName("cdFuncao").AsInteger <> 0 Then
            strSQL = strSQL & "   and Emp.cdfuncaorestos = " & glfDespesasFuncao.FieldByName("cdFuncao").AsInteger

            If glfDespesasFuncao.FieldByName("cdSubfuncao").AsInteger <> 0 Then

              If glfDespesasFuncao.FieldByName("cdSubfuncao").AsInteger <> 999 Then
                strSQL = strSQL & "   and Emp.cdprogramarestos = " & glfDespesasFuncao.FieldByName("cdSubfuncao").AsInteger
              Else
                If glfDespesasFuncao.FieldByName("cdfuncao").AsInteger <> 99 Then
                  strSQL = strSQL & "   and Emp.cdprogramarestos not in (" & glfDespesasFuncao.FieldByName("dsnotin").AsString & ") "
                End If
              End If

            End If

          End If

          ' Groups with zero net payment and zero cancellation are dropped.
          strSQL = strSQL & "    GROUP BY cdFuncaoRestos, cdProgramaRestos"
          strSQL = strSQL & "    HAVING SUM(vlPagoMenosEstorno+vlRetencaoMenosEstorno) <> 0 OR"
          strSQL = strSQL & "          Sum (vlCancelamentoRestosMenosEstorno) <> 0"
          ' Closes the derived table res. No further filters are appended to the always-true WHERE
          ' in this builder.
          strSQL = strSQL & " ) res"
          strSQL = strSQL & " Where 1 = 1" 'Funções passadas

          ' HAVING over all of res returns at most one row, and none when the four totals are
          ' zero, so the row keeps its zeros.
          strSQL = strSQL & " HAVING COALESCE(SUM(res.vlPagoProcessado-res.vlEstornoPagoProcessado),0) <> 0 OR"
          strSQL = strSQL & "        COALESCE(SUM(res.vlPagoNaoProcessado-res.vlEstornoPagoNaoProcessado),0) <> 0 OR"
          strSQL = strSQL & "        COALESCE(SUM(res.vlCancelamentoProcessadoMenosEstorno),0) <> 0 OR"
          strSQL = strSQL & "        COALESCE(SUM(res.vlCancelamentoNaoProcessadoMenosEstorno),0) <> 0"
          strSQL = strSQL & ""

          ' Failure exits with Nothing and leaves the ByRef containers unassigned, as in the 2017
          ' builder.
          If Not supCreateRecordset(strSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSQLOpenForwardOnly, glbPlataforma, glfDados) Then Exit Function

          If glfDespesasFuncao.FieldByName("cdfuncao").AsInteger = 0 Then

            If vlExercicio = 1 Then
              glfDespesasFuncao.FieldByName("dsDescricao").Value = "Despesas (Exceto Intra-Orçamentárias)"
            Else
              glfDespesasFuncaoIntra.FieldByName("dsDescricao").Value = "Despesas (Intra-Orçamentárias)"
            End If

          End If

          ' Only the four payment and cancellation fields are copied; the other value fields keep
          ' what the insert set.
          If Not (glfDados.EOF) Then
            If vlExercicio = 1 Then
              glfDespesasFuncao.FieldByName("vlPagoProcessado").Value = glfDados("vlPagoProcessado").Value
              glfDespesasFuncao.FieldByName("vlPagoNaoProcessado").Value = glfDados("vlPagoNaoProcessado").Value
              glfDespesasFuncao.FieldByName("vlCanceladoProcessado").Value = glfDados("vlCanceladoProcessado").Value
              glfDespesasFuncao.FieldByName("vlCanceladoNaoProcessado").Value = glfDados("vlCanceladoNaoProcessado").Value
            Else
              glfDespesasFuncaoIntra.FieldByName("vlPagoProcessado").Value = glfDados("vlPagoProcessado").Value
              glfDespesasFuncaoIntra.FieldByName("vlPagoNaoProcessado").Value = glfDados("vlPagoNaoProcessado").Value
              glfDespesasFuncaoIntra.FieldByName("vlCanceladoProcessado").Value = glfDados("vlCanceladoProcessado").Value
              glfDespesasFuncaoIntra.FieldByName("vlCanceladoNaoProcessado").Value = glfDados("vlCanceladoNaoProcessado").Value
            End If
          End If

          ' Advancing both cursors together keeps the two containers row-aligned.
          glfDespesasFuncao.MoveNext()
          glfDespesasFuncaoIntra.MoveNext()

        End While

      Next

      ' The caller gets references to this class's current containers.
      parDespesasFuncao = glfDespesasFuncao
      parDespesasFuncaoIntra = glfDespesasFuncaoIntra

      ' Returns only the last query built, the one for the final row of pass 2.
      Return strSQL

    Catch ex As Exception

      ' Shows the translated error with style 16; the function returns Nothing.
      supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Try

  End Function

  ''' <summary>
  ''' Entry point: chooses the query builder by report year and passes every argument through
  ''' unchanged. The filled containers come back through the ByRef parameters and the text of the
  ''' last query as the result.
  ''' </summary>
  Public Function funMontarSQL(ByVal pardtMesFinal As Short, _
                               ByVal parConsolidado As Boolean, _
                               ByVal parInUnidadeGestora As String, _
                               ByVal parGeracaoArquivo As Boolean, _
                               ByRef parDespesasFuncao As clsContainer, _
                               ByRef parDespesasFuncaoIntra As clsContainer) As String

    Dim strSQL As String
    ' With glbExercicio 2017 or later the builder with the opening-balance branches runs; with
    ' 2016 or earlier the four-total builder runs.
    If glbExercicio >= 2017 Then
      strSQL = ObterSQL_2017(pardtMesFinal, parConsolidado, parInUnidadeGestora, parGeracaoArquivo, parDespesasFuncao, parDespesasFuncaoIntra)
    Else
      strSQL = ObterSQL_2016(pardtMesFinal, parConsolidado, parInUnidadeGestora, parGeracaoArquivo, parDespesasFuncao, parDespesasFuncaoIntra)
    End If

    Return strSQL

  End Function

  ''' <summary>
  ''' Appends one function/subfunction row to both containers at the same position.
  ''' parApartirDeExercicio is stored as exercicio for subLimpaContainer; leaving it out stores 0.
  ''' </summary>
  Private Sub subInsereDadosFuncao(ByVal parcdFuncao As Integer, _
                                   ByVal parcdSubFuncao As Integer, _
                                   ByVal pardsDescricao As String, _
                                   ByVal pardsNotIn As String, _
                                   Optional ByVal parApartirDeExercicio As Short = 0)

    'Preencher sempre a função e subfunção primeiro
    With glfDespesasFuncao
      ' Insert adds the row that the following FieldByName assignments fill.
      .Insert()
      .FieldByName("cdFuncao").Value = parcdFuncao
      .FieldByName("cdSubfuncao").Value = parcdSubFuncao
      .FieldByName("dsDescricao").Value = pardsDescricao
      .FieldByName("dsNotIn").Value = pardsNotIn
      .FieldByName("exercicio").Value = parApartirDeExercicio

      ' In glfDespesasFuncao every value field starts at zero, so a row whose query returns
      ' nothing reports zeros.
      .FieldByName("vlEmpenhado").Value = 0
      .FieldByName("vlLiquidado").Value = 0
      .FieldByName("vlPago").Value = 0
      .FieldByName("vlALiquidar").Value = 0
      .FieldByName("vlAPagar").Value = 0
      .FieldByName("vlPagoProcessado").Value = 0
      .FieldByName("vlPagoNaoProcessado").Value = 0
      .FieldByName("vlCanceladoProcessado").Value = 0
      .FieldByName("vlCanceladoNaoProcessado").Value = 0
      .FieldByName("vlLiquidadoNaoProcessado").Value = 0
      .FieldByName("vlInscrProcExercAnt").Value = 0
      .FieldByName("vlInscrProcExercRef").Value = 0
      .FieldByName("vlInscrNaoProcExercRef").Value = 0
      .FieldByName("vlInscrNaoProcExercAnt").Value = 0


    End With

    ' The intra row must be inserted in the same call and order as the main row, because later
    ' code pairs the two containers by position.
    With glfDespesasFuncaoIntra
      .Insert()
      .FieldByName("cdFuncao").Value = parcdFuncao
      .FieldByName("cdSubfuncao").Value = parcdSubFuncao
      .FieldByName("dsDescricao").Value = pardsDescricao
      .FieldByName("dsNotIn").Value = pardsNotIn
      .FieldByName("exercicio").Value = parApartirDeExercicio

      ' For the intra container only these five value fields are set to zero here; its payment,
      ' cancellation and balance fields are written only when a pass-2 query returns a row.
      .FieldByName("vlEmpenhado").Value = 0
      .FieldByName("vlLiquidado").Value = 0
      .FieldByName("vlPago").Value = 0
      .FieldByName("vlALiquidar").Value = 0
      .FieldByName("vlAPagar").Value = 0

    End With

    Exit Sub

  End Sub

  ''' <summary>
  ''' Turns a comma-separated list of unit codes into canonical integer text for an SQL IN (...)
  ''' list. Each item is trimmed and parsed with invariant culture. Example: " 12, 007" becomes
  ''' "12,7".
  ''' </summary>
  Private Function funListaUnidadesGestoras(ByVal parInUnidadeGestora As String) As String

    Dim vlCodigos As New List(Of String)

    ' A null list is treated as empty text. Splitting empty text still yields one empty item,
    ' which fails to parse and throws.
    For Each strCodigo As String In If(parInUnidadeGestora, "").Split(","c)
      Dim vlCodigo As Long
      ' Any item that is not a plain integer, such as "12a" or an empty item from "12,,7", raises
      ' ArgumentException instead of reaching the SQL text.
      If Not Long.TryParse(strCodigo.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, vlCodigo) Then
        Throw New ArgumentException("Código de unidade gestora inválido.", "parInUnidadeGestora")
      End If
      ' The parsed number is written back instead of the original text, so leading zeros and
      ' spaces disappear and only digits and a sign reach the query.
      vlCodigos.Add(vlCodigo.ToString(CultureInfo.InvariantCulture))
    Next

    ' Rejoins with commas only; the caller supplies the surrounding parentheses.
    Return String.Join(",", vlCodigos)

  End Function

  ''' <summary>
  ''' Walks both containers in step and deletes the paired row whenever its exercicio value, checked
  ''' against glbExercicio, marks it for removal. It must run after all inserts and before the query
  ''' loop, which reads whatever rows remain.
  ''' </summary>
  Private Sub subLimpaContainer()

    ' Both cursors start at the first row so the deletes hit matching rows.
    glfDespesasFuncao.MoveFirst()
    glfDespesasFuncaoIntra.MoveFirst()

    Do While Not glfDespesasFuncao.EOF
      If (glfDespesasFuncao.FieldByName("exercicio").Value <> 0 And glfDespesasFuncao.FieldByName("exercicio").Value) > glbExercicio Then

        ' Deleting from both containers at the same position keeps them the same length and
        ' row-aligned.
        glfDespesasFuncao.Delete()
        glfDespesasFuncaoIntra.Delete()
      End If

      ' Both cursors move on after every row, deleted or not, so they stay on matching positions.
      glfDespesasFuncao.MoveNext()
      glfDespesasFuncaoIntra.MoveNext()

    Loop

  End Sub

End Class
