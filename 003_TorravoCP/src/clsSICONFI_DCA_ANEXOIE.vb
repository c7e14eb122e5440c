' Builds and runs a SQL query that totals expense balances by function, subfunction and modality
' up to a cutoff month. It then spreads those totals over two parallel containers of report rows:
' one for every modality except 91, and one for modality 91 alone. funMontarSQL first resets both
' containers and fills them, through subInsereDadosFuncao, with a fixed catalogue of function
' header rows, named subfunction rows and catch-all 999 rows; the catalogue depends on
' glbExercicio. It then walks the catch-all rows to generate a CASE that maps each expense's
' cdPrograma to a listed subfunction or to 999, plus the list of functions the query may return.
' After the query runs, its rows are loaded into a local container and summed into each catalogue
' row, and both containers are handed back through the ByRef parameters.
Option Strict Off
Option Explicit On

Imports CP.Relatorios.modConstantesGerais
Imports SULibrary.modSUSQL
Imports VBLibrary.modDeclaracoesIA
Imports VBLibrary.modODBC
<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_DCA_ANEXOIE")> _
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)> _
<VBLibrary.VB6ObjectAttribute("CPRel.clsSICONFI_DCA_ANEXOIE")> Public Class clsSICONFI_DCA_ANEXOIE

    ''' <summary>
    ''' Helper instance created with the class; InitDatabase is the only member that uses it.
    ''' </summary>
    Dim objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Report rows for expenses whose modality is not 91. It is recreated on each funMontarSQL call
    ''' and filled by subInsereDadosFuncao, so its fields must exist before the first insert.
    ''' </summary>
    Dim glfDespesasFuncao As SULibrary.clsContainer
    ''' <summary>
    ''' Twin of glfDespesasFuncao for modality 91. It receives the same rows in the same order, and
    ''' the summing loop relies on that to step both containers together.
    ''' </summary>
    Dim glfDespesasFuncaoIntra As SULibrary.clsContainer
    ''' <summary>
    ''' Recordset that supCreateRecordset fills with the aggregated query result; it is read once
    ''' into a local container before summing.
    ''' </summary>
    Dim glfDados As VBLibrary.DAORecordset

    ''' <summary>
    ''' Forwards the INI path to InitDatabaseGlobal with fixed flags and the system value esNenhum.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String) As Object
        objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.esNenhum, True)
    End Function
    ''' <summary>
    ''' On success returns an empty string; the real output is the two filled containers assigned to
    ''' parDespesasFuncao and parDespesasFuncaoIntra. The query is shaped by pardtMesFinal and
    ''' parInUnidadeGestora, and the row catalogue by glbExercicio.
    ''' </summary>
    Public Function funMontarSQL(ByVal pardtMesFinal As Short, ByVal parConsolidado As Boolean, ByVal parInUnidadeGestora As String, ByVal parGeracaoArquivo As Boolean, ByRef parDespesasFuncao As SULibrary.clsContainer, ByRef parDespesasFuncaoIntra As SULibrary.clsContainer) As String

        Dim slsSQLBase As String
        slsSQLBase = ""

        Dim intMesCalculado As Integer
        Dim strCdFuncao As String
        strCdFuncao = ""
        Dim strCaseSubFuncao As String
        strCaseSubFuncao = ""


        'Se o exercicio está encerrado deve-se ir até o mês 13
        Dim flDados As New SULibrary.clsContainer

        ' Val reads only the leading number of the unit list, so for "12,15" the closed-exercise
        ' check runs for unit 12. When the final month is 12 and that check passes, the cutoff
        ' becomes 14.
        If pardtMesFinal = 12 And fugExercicioEncerradoUG(Val(parInUnidadeGestora), "") Then
            intMesCalculado = 14
        Else
            ' Otherwise the cutoff is the requested month itself, e.g. 6 keeps movements from
            ' months 1 to 6.
            intMesCalculado = pardtMesFinal
        End If

        'Setando as funções
        glfDespesasFuncao = Nothing
        ' Both containers are replaced on every call, so rows from an earlier call never
        ' accumulate here.
        glfDespesasFuncao = New SULibrary.clsContainer
        glfDespesasFuncaoIntra = Nothing
        glfDespesasFuncaoIntra = New SULibrary.clsContainer


        ' Key and label fields. dsNotIn carries a comma list of the subfunction codes that have
        ' their own row, and it is non-empty only on the 999 rows of functions 1 to 28.
        glfDespesasFuncao.AddField("cdFuncao", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("cdSubfuncao", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("dsDescricao", SULibrary.enuContainerDataType.ecdVariant)
        glfDespesasFuncao.AddField("dsNotIn", SULibrary.enuContainerDataType.ecdVariant)

        ' All amount fields start at zero in subInsereDadosFuncao. The summing loop below fills
        ' only the first five; the last four stay zero.
        glfDespesasFuncao.AddField("vlEmpenhado", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("vlLiquidado", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("vlPago", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("vlALiquidar", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("vlAPagar", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("vlPagoProcessado", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("vlPagoNaoProcessado", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("vlCanceladoProcessado", SULibrary.enuContainerDataType.ecdInteger)
        glfDespesasFuncao.AddField("vlCanceladoNaoProcessado", SULibrary.enuContainerDataType.ecdInteger)

        ' Gives the intra container the same field layout, so one subInsereDadosFuncao call can
        ' write identical keys to both containers.
        glfDespesasFuncaoIntra.LoadFieldsFromContainer(glfDespesasFuncao)

        'subInsereDadosFuncao(FUNCAO, SUBFUNCAO, DESCRICAO, NOT IN PROGRAMAS)
        subInsereDadosFuncao(0, 0, "", "")
        'Legislativa
        subInsereDadosFuncao(1, 0, "Legislativa", "")
        ' Every function follows the same pattern: a header row with subfunction 0, one row per
        ' named subfunction, then a 999 row whose dsNotIn lists the named codes. Any expense of
        ' that function under another code is totalled in its 999 row.
        subInsereDadosFuncao(1, 31, "Ação Legislativa", "")
        subInsereDadosFuncao(1, 32, "Controle Externo", "")
        ' From exercise 2016 on, subfunction 122 gets its own row under this function and joins
        ' the 999 exclusion list. A 122 expense of function 1 therefore lands in row 999 for 2015
        ' and in row 122 for 2016.
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(1, 122, "Administração Geral", "")
            subInsereDadosFuncao(1, 999, "Demais Subfunções Legislativa", "31,32,122")
        Else
            subInsereDadosFuncao(1, 999, "Demais Subfunções Legislativa", "31,32")
        End If


        'Judiciária
        subInsereDadosFuncao(2, 0, "Judiciária", "")
        subInsereDadosFuncao(2, 61, "Ação Judiciária", "")
        subInsereDadosFuncao(2, 62, "Defesa do Interesse Público no Processo Judiciário", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(2, 122, "Administração Geral", "")
            subInsereDadosFuncao(2, 999, "Demais Subfunções Judiciária", "61,62,122")
        Else
            subInsereDadosFuncao(2, 999, "Demais Subfunções Judiciária", "61,62")
        End If

        'Essencial à Justiça
        subInsereDadosFuncao(3, 0, "Essencial à Justiça", "")
        subInsereDadosFuncao(3, 91, "Defesa da Ordem Jurídica", "")
        subInsereDadosFuncao(3, 92, "Representação Judicial e Extrajudicial", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(3, 122, "Administração Geral", "")
            subInsereDadosFuncao(3, 999, "Demais Subfunções Essencial à Justiça", "91,92,122")
        Else
            subInsereDadosFuncao(3, 999, "Demais Subfunções Essencial à Justiça", "91,92")
        End If


        'Administração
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
        ' Administração lists 122 in every exercise, so unlike functions 1 to 27 it has no year
        ' branch.
        subInsereDadosFuncao(4, 999, "Demais Subfunções Administração", "121,122,123,124,125,126,127,128,129,130,131")


        'Defesa Nacional
        subInsereDadosFuncao(5, 0, "Defesa Nacional", "")
        subInsereDadosFuncao(5, 151, "Defesa Área", "")
        subInsereDadosFuncao(5, 152, "Defesa Naval", "")
        subInsereDadosFuncao(5, 153, "Defesa Terrestre", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(5, 122, "Administração Geral", "")
            subInsereDadosFuncao(5, 999, "Demais Subfunções Defesa Nacional", "122,151,152,153")
        Else
            subInsereDadosFuncao(5, 999, "Demais Subfunções Defesa Nacional", "151,152,153")
        End If


        'Segurança Pública
        subInsereDadosFuncao(6, 0, "Segurança Pública", "")
        subInsereDadosFuncao(6, 181, "Policiamento", "")
        subInsereDadosFuncao(6, 182, "Defesa Civil", "")
        subInsereDadosFuncao(6, 183, "Informação e Inteligência", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(6, 122, "Administração Geral", "")
            subInsereDadosFuncao(6, 999, "Demais Subfunções Segurança Pública", "122,181,182,183")
        Else
            subInsereDadosFuncao(6, 999, "Demais Subfunções Segurança Pública", "181,182,183")
        End If


        'Relações Exteriores
        subInsereDadosFuncao(7, 0, "Relações Exteriores", "")
        subInsereDadosFuncao(7, 211, "Relações Diplomáticas", "")
        subInsereDadosFuncao(7, 212, "Cooperação Internacional", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(7, 122, "Administração Geral", "")
            subInsereDadosFuncao(7, 999, "Demais Subfunções Relações Exteriores", "122,211,212")
        Else
            subInsereDadosFuncao(7, 999, "Demais Subfunções Relações Exteriores", "211,212")
        End If


        'Assistência Social
        subInsereDadosFuncao(8, 0, "Assistência Social", "")
        subInsereDadosFuncao(8, 241, "Assistência ao Idoso", "")
        subInsereDadosFuncao(8, 242, "Assistência ao Portador de Deficiência", "")
        subInsereDadosFuncao(8, 243, "Assistência à Criança e ao Adolescente", "")
        subInsereDadosFuncao(8, 244, "Assistência Comunitária", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(8, 122, "Administração Geral", "")
            subInsereDadosFuncao(8, 999, "Demais Subfunções Assistência Social", "122,241,242,243,244")
        Else
            subInsereDadosFuncao(8, 999, "Demais Subfunções Assistência Social", "241,242,243,244")
        End If


        'Previdência Social
        subInsereDadosFuncao(9, 0, "Previdência Social", "")
        subInsereDadosFuncao(9, 271, "Previdência Básica", "")
        subInsereDadosFuncao(9, 272, "Previdência do Regime Estatutário", "")
        subInsereDadosFuncao(9, 273, "Previdência Complementar", "")
        subInsereDadosFuncao(9, 274, "Previdência Especial", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(9, 122, "Administração Geral", "")
            subInsereDadosFuncao(9, 999, "Demais Subfunções Previdência Social", "122,271,272,273,274")
        Else
            subInsereDadosFuncao(9, 999, "Demais Subfunções Previdência Social", "271,272,273,274")
        End If


        'Saúde
        subInsereDadosFuncao(10, 0, "Saúde", "")
        subInsereDadosFuncao(10, 301, "Atenção Básica", "")
        subInsereDadosFuncao(10, 302, "Assistência Hospitalar e Ambulatorial", "")
        subInsereDadosFuncao(10, 303, "Suporte Profilático e Terapêutico", "")
        subInsereDadosFuncao(10, 304, "Vigilância Sanitária", "")
        subInsereDadosFuncao(10, 305, "Vigilância Epidemiológica", "")
        subInsereDadosFuncao(10, 306, "Alimentação e Nutrição", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(10, 122, "Administração Geral", "")
            subInsereDadosFuncao(10, 999, "Demais Subfunções Saúde", "122,301,302,303,304,305,306")
        Else
            subInsereDadosFuncao(10, 999, "Demais Subfunções Saúde", "301,302,303,304,305,306")
        End If

        'Trabalho
        subInsereDadosFuncao(11, 0, "Trabalho", "")
        subInsereDadosFuncao(11, 331, "Proteção e Benefícios ao Trabalhador", "")
        subInsereDadosFuncao(11, 332, "Relações de Trabalho", "")
        subInsereDadosFuncao(11, 333, "Empregabilidade", "")
        subInsereDadosFuncao(11, 334, "Fomento ao Trabalho", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(11, 122, "Administração Geral", "")
            subInsereDadosFuncao(11, 999, "Demais Subfunções Trabalho", "122,331,332,333,334")
        Else
            subInsereDadosFuncao(11, 999, "Demais Subfunções Trabalho", "331,332,333,334")
        End If

        'Educação
        subInsereDadosFuncao(12, 0, "Educação", "")
        subInsereDadosFuncao(12, 361, "Ensino Fundamental", "")
        subInsereDadosFuncao(12, 362, "Ensino Médio", "")
        subInsereDadosFuncao(12, 363, "Ensino Profissional", "")
        subInsereDadosFuncao(12, 364, "Ensino Superior", "")
        subInsereDadosFuncao(12, 365, "Educação Infantil", "")
        subInsereDadosFuncao(12, 366, "Educação de Jovens e Adultos", "")
        subInsereDadosFuncao(12, 367, "Educação Especial", "")
        subInsereDadosFuncao(12, 368, "Educação Básica", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(12, 122, "Administração Geral", "")
            subInsereDadosFuncao(12, 999, "Demais Subfunções Educação", "122,361,362,363,364,365,366,367,368")
        Else
            subInsereDadosFuncao(12, 999, "Demais Subfunções Educação", "361,362,363,364,365,366,367,368")
        End If

        'Cultura
        subInsereDadosFuncao(13, 0, "Cultura", "")
        subInsereDadosFuncao(13, 391, "Patrimônio Histórico, Artístico e Arqueológico", "")
        subInsereDadosFuncao(13, 392, "Difusão Cultural", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(13, 122, "Administração Geral", "")
            subInsereDadosFuncao(13, 999, "Demais Subfunções Cultura", "122,391,392")
        Else
            subInsereDadosFuncao(13, 999, "Demais Subfunções Cultura", "391,392")
        End If

        'Direitos da Cidadania
        subInsereDadosFuncao(14, 0, "Direitos da Cidadania", "")
        subInsereDadosFuncao(14, 421, "Custódia e Reintegração Social", "")
        subInsereDadosFuncao(14, 422, "Direitos Individuais, Coletivos e Difusos", "")
        subInsereDadosFuncao(14, 423, "Assistência aos Povos Indígenas", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(14, 122, "Administração Geral", "")
            subInsereDadosFuncao(14, 999, "Demais Subfunções Direitos da Cidadania", "122,421,422,423")
        Else
            subInsereDadosFuncao(14, 999, "Demais Subfunções Direitos da Cidadania", "421,422,423")
        End If

        'Urbanismo
        subInsereDadosFuncao(15, 0, "Urbanismo", "")
        subInsereDadosFuncao(15, 451, "Infra-Estrutura Urbana", "")
        subInsereDadosFuncao(15, 452, "Serviços Urbanos", "")
        subInsereDadosFuncao(15, 453, "Transportes Coletivos Urbanos", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(15, 122, "Administração Geral", "")
            subInsereDadosFuncao(15, 999, "Demais Subfunções Urbanismo", "122,451,452,453")
        Else
            subInsereDadosFuncao(15, 999, "Demais Subfunções Urbanismo", "451,452,453")
        End If


        'Habitação
        subInsereDadosFuncao(16, 0, "Habitação", "")
        subInsereDadosFuncao(16, 481, "Habitação Rural", "")
        subInsereDadosFuncao(16, 482, "Habitação Urbana", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(16, 122, "Administração Geral", "")
            subInsereDadosFuncao(16, 999, "Demais Subfunções Habitação", "122,481,482")
        Else
            subInsereDadosFuncao(16, 999, "Demais Subfunções Habitação", "481,482")
        End If

        'Saneamento
        subInsereDadosFuncao(17, 0, "Saneamento", "")
        subInsereDadosFuncao(17, 511, "Saneamento Básico Rural", "")
        subInsereDadosFuncao(17, 512, "Saneamento Básico Urbano", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(17, 122, "Administração Geral", "")
            subInsereDadosFuncao(17, 999, "Demais Subfunções Saneamento", "122,511,512")
        Else
            subInsereDadosFuncao(17, 999, "Demais Subfunções Saneamento", "511,512")
        End If

        'Gestão Ambiental
        subInsereDadosFuncao(18, 0, "Gestão Ambiental", "")
        subInsereDadosFuncao(18, 541, "Preservação e Conservação Ambiental", "")
        subInsereDadosFuncao(18, 542, "Controle Ambiental", "")
        subInsereDadosFuncao(18, 543, "Recuperação de Áreas Degradadas", "")
        subInsereDadosFuncao(18, 544, "Recursos Hídricos", "")
        subInsereDadosFuncao(18, 545, "Meteorologia", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(18, 122, "Administração Geral", "")
            subInsereDadosFuncao(18, 999, "Demais Subfunções Gestão Ambiental", "122,541,542,543,544,545")
        Else
            subInsereDadosFuncao(18, 999, "Demais Subfunções Gestão Ambiental", "541,542,543,544,545")
        End If


        'Ciência e Tecnologia
        subInsereDadosFuncao(19, 0, "Ciência e Tecnologia", "")
        subInsereDadosFuncao(19, 571, "Desenvolvimento Científico", "")
        subInsereDadosFuncao(19, 572, "Desenvolvimento Tecnológico e Engenharia", "")
        subInsereDadosFuncao(19, 573, "Difusão do Conhecimento Científico e Tecnológico", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(19, 122, "Administração Geral", "")
            subInsereDadosFuncao(19, 999, "Demais Subfunções Ciência e Tecnologia", "122,571,572,573")
        Else
            subInsereDadosFuncao(19, 999, "Demais Subfunções Ciência e Tecnologia", "571,572,573")
        End If


        'Agricultura
        subInsereDadosFuncao(20, 0, "Agricultura", "")
        ' Up to 2015 the codes 601 to 604 get rows. From 2016 they give way to 608, 609 and 122,
        ' and the 999 exclusion list changes to match.
        If glbExercicio <= 2015 Then
            subInsereDadosFuncao(20, 601, "Promoção da Produção Vegetal", "")
            subInsereDadosFuncao(20, 602, "Promoção da Produção Animal", "")
            subInsereDadosFuncao(20, 603, "Defesa Sanitária Vegetal", "")
            subInsereDadosFuncao(20, 604, "Defesa Sanitária Animal", "")
        End If
        subInsereDadosFuncao(20, 605, "Abastecimento", "")
        subInsereDadosFuncao(20, 606, "Extensão Rural", "")
        subInsereDadosFuncao(20, 607, "Irrigação", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(20, 608, "Promoção da Produção Agropecuária", "")
            subInsereDadosFuncao(20, 609, "Defesa Agropecuária", "")
            subInsereDadosFuncao(20, 122, "Administração Geral", "")
            subInsereDadosFuncao(20, 999, "Demais Subfunções Agricultura", "122,605,606,607,608,609")
        Else
            subInsereDadosFuncao(20, 999, "Demais Subfunções Agricultura", "601,602,603,604,605,606,607")
        End If


        'Organização Agrária
        subInsereDadosFuncao(21, 0, "Organização Agrária", "")
        subInsereDadosFuncao(21, 631, "Reforma Agrária", "")
        subInsereDadosFuncao(21, 632, "Colonização", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(21, 122, "Administração Geral", "")
            subInsereDadosFuncao(21, 999, "Demais Subfunções Organização Agrária", "122,631,632")
        Else
            subInsereDadosFuncao(21, 999, "Demais Subfunções Organização Agrária", "631,632")
        End If

        'Indústria
        subInsereDadosFuncao(22, 0, "Indústria", "")
        subInsereDadosFuncao(22, 661, "Promoção Industrial", "")
        subInsereDadosFuncao(22, 662, "Produção Industrial", "")
        subInsereDadosFuncao(22, 663, "Mineração", "")
        subInsereDadosFuncao(22, 664, "Propriedade Industrial", "")
        subInsereDadosFuncao(22, 665, "Normalização e Qualidade", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(22, 122, "Administração Geral", "")
            subInsereDadosFuncao(22, 999, "Demais Subfunções Indústria", "122,661,662,663,664,665")
        Else
            subInsereDadosFuncao(22, 999, "Demais Subfunções Indústria", "661,662,663,664,665")
        End If

        'Comércio e Serviços
        subInsereDadosFuncao(23, 0, "Comércio e Serviços", "")
        subInsereDadosFuncao(23, 691, "Promoção Comercial", "")
        subInsereDadosFuncao(23, 692, "Comercialização", "")
        subInsereDadosFuncao(23, 693, "Comércio Exterior", "")
        subInsereDadosFuncao(23, 694, "Serviços Financeiros", "")
        subInsereDadosFuncao(23, 695, "Turismo", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(23, 122, "Administração Geral", "")
            subInsereDadosFuncao(23, 999, "Demais Subfunções Comércio e Serviços", "122,691,692,693,694,695")
        Else
            subInsereDadosFuncao(23, 999, "Demais Subfunções Comércio e Serviços", "691,692,693,694,695")
        End If

        'Comunicações
        subInsereDadosFuncao(24, 0, "Comunicações", "")
        subInsereDadosFuncao(24, 721, "Comunicações Postais", "")
        subInsereDadosFuncao(24, 722, "Telecomunicações", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(24, 122, "Administração Geral", "")
            subInsereDadosFuncao(24, 999, "Demais Subfunções Comunicações", "122,721,722")
        Else
            subInsereDadosFuncao(24, 999, "Demais Subfunções Comunicações", "721,722")
        End If

        'Energia
        subInsereDadosFuncao(25, 0, "Energia", "")
        subInsereDadosFuncao(25, 751, "Conservação de Energia", "")
        subInsereDadosFuncao(25, 752, "Energia Elétrica", "")
        subInsereDadosFuncao(25, 753, "Petróleo", "")
        subInsereDadosFuncao(25, 754, "Álcool", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(25, 122, "Administração Geral", "")
            subInsereDadosFuncao(25, 999, "Demais Subfunções Energia", "122,751,752,753,754")
        Else
            subInsereDadosFuncao(25, 999, "Demais Subfunções Energia", "751,752,753,754")
        End If


        'Transporte
        subInsereDadosFuncao(26, 0, "Transporte", "")
        subInsereDadosFuncao(26, 781, "Transporte Áreo", "")
        subInsereDadosFuncao(26, 782, "Transporte Rodoviário", "")
        subInsereDadosFuncao(26, 783, "Transporte Ferroviário", "")
        subInsereDadosFuncao(26, 784, "Transporte Hidroviário", "")
        subInsereDadosFuncao(26, 785, "Transportes Especiais", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(26, 122, "Administração Geral", "")
            subInsereDadosFuncao(26, 999, "Demais Subfunções Transporte", "122,781,782,783,784,785")
        Else
            subInsereDadosFuncao(26, 999, "Demais Subfunções Transporte", "781,782,783,784,785")
        End If

        'Desporto e Lazer
        subInsereDadosFuncao(27, 0, "Desporto e Lazer", "")
        subInsereDadosFuncao(27, 811, "Desporto de Rendimento", "")
        subInsereDadosFuncao(27, 812, "Desporto Comunitário", "")
        subInsereDadosFuncao(27, 813, "Lazer", "")
        If glbExercicio >= 2016 Then
            subInsereDadosFuncao(27, 122, "Administração Geral", "")
            subInsereDadosFuncao(27, 999, "Demais Subfunções Desporto e Lazer", "122,811,812,813")
        Else
            subInsereDadosFuncao(27, 999, "Demais Subfunções Desporto e Lazer", "811,812,813")
        End If

        'Encargos Especiais
        subInsereDadosFuncao(28, 0, "Encargos Especiais", "")
        subInsereDadosFuncao(28, 841, "Refinanciamento da Dívida Interna", "")
        subInsereDadosFuncao(28, 842, "Refinanciamento da Dívida Externa", "")
        subInsereDadosFuncao(28, 843, "Serviço da Dívida Interna", "")
        subInsereDadosFuncao(28, 844, "Serviço da Dívida Externa", "")
        subInsereDadosFuncao(28, 845, "Transferências", "")
        subInsereDadosFuncao(28, 846, "Outros Encargos Especiais", "")
        subInsereDadosFuncao(28, 847, "Transferências para a Educação Básica", "")
        ' Encargos Especiais has no year branch and no 122 row, so a 122 expense under function 28
        ' is totalled in its 999 row in every exercise.
        subInsereDadosFuncao(28, 999, "Demais Subfunções Encargos Especiais", "841,842,843,844,845,846,847")

        '----------------------------------------------------------------------------------------------
        '| Passo a restrição das subfunções para serem utilizadas no CASE da QUERY
        '| strCaseSubFuncao: condição que será utilizada para montar o case da subfunção 
        '|     Ex. " when d.cdFuncao = 1 and d.cdPrograma in ( 31,32) then d.cdPrograma "
        '|        " when ... and ... then ... "
        '| strCdFuncao: lista das funções utilizadas na condição da QUERY
        '----------------------------------------------------------------------------------------------
        subInsereDadosFuncao(99, 997, "Reserva do RPPS", "")
        ' Function 99 gets no header row, and its 999 row has an empty dsNotIn. The build loop
        ' below skips it and adds a fixed clause for 997 and 999 instead.
        subInsereDadosFuncao(99, 999, "Reserva de Contingência", "")

        ' Both strings are rebuilt from the filled catalogue. Only 999 rows outside function 99
        ' contribute, so the 0/0 row, the header rows and the named subfunction rows add nothing.
        strCdFuncao = ""
        strCaseSubFuncao = ""
        glfDespesasFuncao.MoveFirst()
        Do While Not glfDespesasFuncao.EOF
            If glfDespesasFuncao.FieldByName("cdSubfuncao").AsInteger = 999 Then
                If Not glfDespesasFuncao.FieldByName("cdFuncao").AsInteger = 99 Then

                    ' For function 10 before 2016 this appends " when d.cdFuncao = 10 and
                    ' d.cdPrograma in ( 301,302,303,304,305,306) then d.cdPrograma ". An expense
                    ' with cdPrograma 302 keeps 302, while one with 128 falls to the else branch
                    ' and becomes 999.
                    strCaseSubFuncao = strCaseSubFuncao & " when d.cdFuncao = " & _
                                        glfDespesasFuncao.FieldByName("cdFuncao").AsString & " and d.cdPrograma in ( " & _
                                        glfDespesasFuncao.FieldByName("dsnotin").AsString & ") then d.cdPrograma "

                    ' Joins the function codes with commas in catalogue order, e.g. "1", then
                    ' "1,2", and "1,...,28" after the loop.
                    strCdFuncao = strCdFuncao & If(strCdFuncao = "", "", ",") & _
                                 glfDespesasFuncao.FieldByName("cdFuncao").AsString
                End If
            End If

            glfDespesasFuncao.MoveNext()
        Loop
        ' Function 99 is appended last, giving "1,...,28,99". The If avoids a leading comma if no
        ' function contributed.
        strCdFuncao = strCdFuncao & If(strCdFuncao = "", "", ",") & "99"
        ' Function 99 keeps cdPrograma 997 or 999 as its subfunction; any other program under
        ' function 99 becomes 999 through the else branch.
        strCaseSubFuncao = strCaseSubFuncao + " when d.cdFuncao = 99 and d.cdPrograma in ( 997,999 ) then d.cdPrograma "

        slsSQLBase = ""

        ' Outer query: sums the per-expense amounts of the inner query into one row per
        ' combination of function, derived subfunction and modality.
        slsSQLBase = slsSQLBase & "   select res.cdFuncao, res.cdSubfuncao, res.cdModalidade, "
        slsSQLBase = slsSQLBase & "   SUM(res.vlEmpenhado) As vlEmpenhado"
        slsSQLBase = slsSQLBase & "   , SUM(res.vlLiquidado) as vlliquidado"
        slsSQLBase = slsSQLBase & "   , SUM(res.vlPago) as vlpago"
        slsSQLBase = slsSQLBase & "   , SUM(res.vlALiquidar) as vlaliquidar"
        slsSQLBase = slsSQLBase & "   , SUM(res.vlAPagar) as vlapagar"
        slsSQLBase = slsSQLBase & "   FROM ("
        ' Inner query: one row per balance record, with the subfunction derived from the CASE
        ' built above.
        slsSQLBase = slsSQLBase & "    SELECT d.cdFuncao, "
        slsSQLBase = slsSQLBase & "       case"
        slsSQLBase = slsSQLBase & "     " & strCaseSubFuncao
        ' An expense is placed under subfunction 999 when no when-clause matches its function, or
        ' when its program is not in that function's list.
        slsSQLBase = slsSQLBase & "       else 999 end as cdSubfuncao"
        ' Modality is level 3 of the nature code, as returned by funRetornaNivel in the database
        ' named from glbPrefixoPPA. Value 91 later decides which container a row feeds.
        slsSQLBase = slsSQLBase & ", " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(n.cdnaturezadespesa,3) as cdModalidade "

        ' Per-expense amounts are taken from the balance view and renamed to the names the outer
        ' query sums.
        slsSQLBase = slsSQLBase & "    , vlempenhadoliquido as vlEmpenhado"
        slsSQLBase = slsSQLBase & "    , vlliquidadomenosestorno as vlLiquidado"
        slsSQLBase = slsSQLBase & "    , vlpagomenosestorno as vlPago"
        ' vlALiquidar is vlempenhadoliquido minus vlliquidadomenosestorno, e.g. 1000 and 600 give
        ' 400.
        slsSQLBase = slsSQLBase & "    , vlempenhadoliquido-vlliquidadomenosestorno as vlALiquidar"
        slsSQLBase = slsSQLBase & "    , vlAPagarProcessado as vlAPagar"
        ' The balance view drives the query; despesa and the nature view are left-joined onto it.
        slsSQLBase = slsSQLBase & "   FROM dataview_saldo_despesa s "

        'INCLUÍDO DATAVIEW_SALDO_DESPESA
        slsSQLBase = slsSQLBase & "    left join despesa D on d.cddespesa = s.cddespesa"

        ' Supplies cdnaturezadespesa for the modality. A balance without a matching expense gets a
        ' null function, so the IN filter on cdFuncao excludes it.
        slsSQLBase = slsSQLBase & "    left join dataview_natureza_despesa n on n.idnaturezadespesa = d.idnaturezadespesa"


        ' 1 = 1 lets each filter added below begin with AND.
        slsSQLBase = slsSQLBase & "    Where 1 = 1"
        ' An empty unit list or "9999" leaves the query unfiltered by unit.
        If (Not parInUnidadeGestora = "" And Not parInUnidadeGestora = "9999") Then
            ' Keeps only digits and commas before the list is pasted into the IN clause, e.g.
            ' "001, 002" becomes "001,002".
            Dim strUnidadesGestoras As String = New String(parInUnidadeGestora.Where(Function(chrCaractere) Char.IsDigit(chrCaractere) OrElse chrCaractere = ","c).ToArray())
            slsSQLBase = slsSQLBase & " AND s.cdUnidadeGestora IN (" & strUnidadesGestoras & ")"
        End If
        ' The cutoff compares only the month of dtMovimento, not its year.
        slsSQLBase = slsSQLBase & " and month(s.dtMovimento) <= " & intMesCalculado
        ' Restricts rows to the catalogue's functions, including 99. Functions outside this list
        ' never reach the containers.
        slsSQLBase = slsSQLBase & " and d.cdFuncao in ( " & strCdFuncao & ")"

        slsSQLBase = slsSQLBase & "   ) res"
        ' Drops inner rows whose amounts are all zero before grouping.
        slsSQLBase = slsSQLBase & "   where res.vlempenhado <> 0 or res.vlempenhado <> 0 or res.vlliquidado <> 0 or res.vlpago <> 0 or res.vlaliquidar <> 0 or res.vlapagar <> 0"
        slsSQLBase = slsSQLBase & "      group by res.cdfuncao, res.cdsubfuncao, res.cdmodalidade"
        ' The summing step looks rows up by key, so it does not depend on this order.
        slsSQLBase = slsSQLBase & "      order by res.cdfuncao, res.cdsubfuncao"
        slsSQLBase = slsSQLBase & ""


        ' The catalogue is summed and handed back only when this check on the supCreateRecordset
        ' result holds. Otherwise the ByRef containers keep what the caller passed and no result
        ' is assigned.
        If (Not supCreateRecordset(slsSQLBase, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ActiveX, glbPlataforma, glfDados)) = 0 Then

            ' Copies the query result into a local container so that SumWhere can filter it with
            ' simple field expressions.
            flDados.LoadFromRecordset(glfDados, False)
            Dim slsWhere As String
            slsWhere = ""
            ' Both cursors start together and advance together below. They stay aligned because
            ' subInsereDadosFuncao inserted every row into both containers in the same order.
            glfDespesasFuncao.MoveFirst()
            glfDespesasFuncaoIntra.MoveFirst()

            Do While Not glfDespesasFuncao.EOF
                ' Row 0/0 was inserted with an empty label. Here it becomes each container's grand
                ' total and gets a label per container; an empty slsWhere leaves only the modality
                ' test as the filter.
                If glfDespesasFuncao.FieldByName("cdfuncao").AsInteger = 0 And glfDespesasFuncao.FieldByName("cdsubfuncao").AsInteger = 0 Then
                    glfDespesasFuncao.FieldByName("dsDescricao").Value = "Despesas (Exceto Intra-Orçamentárias)"
                    glfDespesasFuncaoIntra.FieldByName("dsDescricao").Value = "Despesas (Intra-Orçamentárias)"
                    slsWhere = ""
                ElseIf glfDespesasFuncao.FieldByName("cdsubfuncao").AsInteger = 0 Then
                    ' Header row: only the function filters, so the row totals all of that
                    ' function's subfunctions, 999 included.
                    slsWhere = "cdFuncao = " & glfDespesasFuncao.FieldByName("cdfuncao").AsString & " and "
                Else
                    ' Named or 999 row: both function and subfunction filter, e.g. "cdFuncao = 10
                    ' and cdSubfuncao = 301 and cdModalidade <> 91".
                    slsWhere = "cdFuncao = " & glfDespesasFuncao.FieldByName("cdfuncao").AsString & " and cdSubfuncao = " & glfDespesasFuncao.FieldByName("cdsubfuncao").AsString & " and "
                End If

                ' Every modality other than 91 counts here, so the two containers split each key's
                ' total between them.
                glfDespesasFuncao.FieldByName("vlEmpenhado").Value = flDados.SumWhere("vlEmpenhado", slsWhere & "cdModalidade <> 91")
                glfDespesasFuncao.FieldByName("vlLiquidado").Value = flDados.SumWhere("vlLiquidado", slsWhere & "cdModalidade <> 91")
                glfDespesasFuncao.FieldByName("vlPago").Value = flDados.SumWhere("vlPago", slsWhere & "cdModalidade <> 91")
                glfDespesasFuncao.FieldByName("vlALiquidar").Value = flDados.SumWhere("vlALiquidar", slsWhere & "cdModalidade <> 91")
                glfDespesasFuncao.FieldByName("vlAPagar").Value = flDados.SumWhere("vlAPagar", slsWhere & "cdModalidade <> 91")

                ' Modality 91 alone feeds the intra container, using the same key filter as the
                ' lines above.
                glfDespesasFuncaoIntra.FieldByName("vlEmpenhado").Value = flDados.SumWhere("vlEmpenhado", slsWhere & "cdModalidade = 91")
                glfDespesasFuncaoIntra.FieldByName("vlLiquidado").Value = flDados.SumWhere("vlLiquidado", slsWhere & "cdModalidade = 91")
                glfDespesasFuncaoIntra.FieldByName("vlPago").Value = flDados.SumWhere("vlPago", slsWhere & "cdModalidade = 91")
                glfDespesasFuncaoIntra.FieldByName("vlALiquidar").Value = flDados.SumWhere("vlALiquidar", slsWhere & "cdModalidade = 91")
                glfDespesasFuncaoIntra.FieldByName("vlAPagar").Value = flDados.SumWhere("vlAPagar", slsWhere & "cdModalidade = 91")

                ' Advancing both cursors keeps the intra row on the same key that built slsWhere.
                glfDespesasFuncao.MoveNext()
                glfDespesasFuncaoIntra.MoveNext()
            Loop
            ' The containers are handed back only after every catalogue row has been summed.
            parDespesasFuncao = glfDespesasFuncao
            parDespesasFuncaoIntra = glfDespesasFuncaoIntra

            ' An empty string marks success; the SQL text itself is not returned.
            funMontarSQL = ""
        End If

    End Function
    ''' <summary>
    ''' Appends one catalogue row with the same key and label to both containers and zeroes its
    ''' amounts. The untyped parameters are Object under Option Strict Off, so values are written as
    ''' passed.
    ''' </summary>
    Private Sub subInsereDadosFuncao(ByVal parcdFuncao, ByVal parcdSubFuncao, ByVal pardsDescricao, ByVal pardsNotIn)

        glfDespesasFuncao.Insert()
        glfDespesasFuncao.FieldByName("cdFuncao").Value = parcdFuncao
        glfDespesasFuncao.FieldByName("cdSubfuncao").Value = parcdSubFuncao
        glfDespesasFuncao.FieldByName("dsDescricao").Value = pardsDescricao
        glfDespesasFuncao.FieldByName("dsNotIn").Value = pardsNotIn

        glfDespesasFuncao.FieldByName("vlEmpenhado").Value = 0
        glfDespesasFuncao.FieldByName("vlLiquidado").Value = 0
        glfDespesasFuncao.FieldByName("vlPago").Value = 0
        glfDespesasFuncao.FieldByName("vlALiquidar").Value = 0
        glfDespesasFuncao.FieldByName("vlAPagar").Value = 0
        glfDespesasFuncao.FieldByName("vlPagoProcessado").Value = 0
        glfDespesasFuncao.FieldByName("vlPagoNaoProcessado").Value = 0
        glfDespesasFuncao.FieldByName("vlCanceladoProcessado").Value = 0
        glfDespesasFuncao.FieldByName("vlCanceladoNaoProcessado").Value = 0

        ' In the intra container only the five fields that the summing loop fills are zeroed.
        glfDespesasFuncaoIntra.Insert()
        glfDespesasFuncaoIntra.FieldByName("cdFuncao").Value = parcdFuncao
        glfDespesasFuncaoIntra.FieldByName("cdSubfuncao").Value = parcdSubFuncao
        glfDespesasFuncaoIntra.FieldByName("dsDescricao").Value = pardsDescricao
        glfDespesasFuncaoIntra.FieldByName("dsNotIn").Value = pardsNotIn

        glfDespesasFuncaoIntra.FieldByName("vlEmpenhado").Value = 0
        glfDespesasFuncaoIntra.FieldByName("vlLiquidado").Value = 0
        glfDespesasFuncaoIntra.FieldByName("vlPago").Value = 0
        glfDespesasFuncaoIntra.FieldByName("vlALiquidar").Value = 0
        glfDespesasFuncaoIntra.FieldByName("vlAPagar").Value = 0
    End Sub
End Class
