' Defines, as shared Friend fields of a partial module, the configuration tables behind an
' education-spending report split into sixteen quadros. Quadro 1 and the quadro 16 auxiliary table
' also have separate 2022 variants. Each quadro follows one pattern: a column array of
' DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC entries (field name, sign 1 or -1, key
' strings, code string); a row dictionary keyed by integer id, whose entries carry display number,
' label, formatting, level and the ids of other rows; a rule dictionary filled through
' funCriaListaRegra; and a matching _Subtrair rule dictionary. Row ids never collide between
' quadros, except that each 2022 variant reuses its base ids. The tables are built once when the
' module initializes and are neither ReadOnly nor immutable, so any run-time change is seen by
' every later reader in the process.
Partial Public Module ConstantesSiconfi_RREO_Anexo08_Sem_MSC

    'Parametros Quadro 1 - Receita Resultante de Impostos
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroReceitaResultanteImpostos_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlReceitaPrevistaAtualizada", 1, New String() {"RECEITA PREVISTA"}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlReceitaArrecadadaLiquidaTotal", 1, New String() {"RECEITA ARRECADADA"}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroReceitaResultanteImpostos_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {20, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1", "1- RECEITA DE IMPOSTOS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {21, 22, 23, 24})},
        {21, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1.1", "1.1- Receita Resultante do Imposto sobre a Propriedade Predial e Territorial Urbana – IPTU", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {22, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1.2", "1.2- Receita Resultante do Imposto sobre Transmissão Inter Vivos – ITBI", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {23, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1.3", "1.3- Receita Resultante do Imposto sobre Serviços de Qualquer Natureza – ISS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {24, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1.4", "1.4- Receita Resultante do Imposto de Renda Retido na Fonte – IRRF", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {25, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2", "2- RECEITA DE TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {26, 29, 30, 31, 32, 33, 34})},
        {26, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.1", "2.1- Cota-Parte FPM", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {27, 28})},
        {27, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.1.1", "2.1.1- Parcela referente à CF, art. 159, I, alínea b", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {28, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.1.2", "2.1.2- Parcela referente à CF, art. 159, I, alíneas d e e", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {29, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.2", "2.2- Cota-Parte ICMS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {30, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.3", "2.3- Cota-Parte IPI-Exportação", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {31, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.4", "2.4- Cota-Parte ITR", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {32, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.5", "2.5- Cota-Parte IPVA", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {33, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.6", "2.6- Cota-Parte IOF-Ouro ", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {34, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.7", "2.7- Compensações Financeiras Provenientes de Impostos e Transferências Constitucionais", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {35, 36, 37})},
        {35, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("3", "3- TOTAL DA RECEITA RESULTANTE DE IMPOSTOS (1 + 2)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.LinhaDestacada, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {20, 25})},
        {36, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("4", "4- TOTAL DESTINADO AO FUNDEB - 20% DE ((2.1.1) + (2.2) + (2.3) + (2.4) + (2.5))", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.LinhaDestacada, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {37, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("5", "5- VALOR MÍNIMO A SER APLICADO EM MDE ALÉM DO VALOR DESTINADO AO FUNDEB - 5% DE ((2.1.1) + (2.2) + (2.3) + (2.4) + (2.5)) + 25% DE ((1.1) + (1.2) + (1.3) + (1.4) + (2.1.2)+ (2.6)+ (2.7))", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.LinhaDestacada, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
    }

    ''' <summary>
    ''' Rules for quadro 1, keyed by the same integer ids as the row dictionary above. Rows 21 to 24
    ''' and 27 to 33 have empty child lists and get a rule here. Each passes pairs of a dotted code
    ''' and an empty string, an empty second array, zero for both integers, "0.00.00", and the same
    ''' three-code string "1.01.00 1.02.00 1.08.00". Parents 20, 25 and 26 and total 35 list child
    ''' ids instead. Rows 36 and 37 have neither, so nothing in this file supplies them. Row 34 has
    ''' both a child list {35, 36, 37} and a rule, the lone pattern "X" with "0.00.00" in both
    ''' string slots.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroReceitaResultanteImpostos_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {21, funCriaListaRegra({"1.1.1.8.01.1.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {22, funCriaListaRegra({"1.1.1.8.01.4.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {23, funCriaListaRegra({"1.1.1.8.02.3.", "", "1.1.1.8.02.4.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {24, funCriaListaRegra({"1.1.1.3.03.1.", "", "1.1.1.3.03.4.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {27, funCriaListaRegra({"1.7.1.8.01.2.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {28, funCriaListaRegra({"1.7.1.8.01.3.", "", "1.7.1.8.01.4.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {29, funCriaListaRegra({"1.7.2.8.01.1.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {30, funCriaListaRegra({"1.7.2.8.01.3.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {31, funCriaListaRegra({"1.7.1.8.01.5.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {32, funCriaListaRegra({"1.7.2.8.01.2.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {33, funCriaListaRegra({"1.7.1.8.01.8.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {34, funCriaListaRegra({"X", ""}, {}, 0, 0, "0.00.00", "0.00.00")}
            }
    ''' <summary>
    ''' Subtract table for quadro 1. It is created without a From initializer, so it holds zero
    ''' entries. Reading it with TryGetValue or ContainsKey gives False for every row id, and
    ''' reading it through the indexer raises KeyNotFoundException. A reader of any _Subtrair table
    ''' therefore has to tolerate absent keys. Because this is a Friend field and not ReadOnly, both
    ''' the dictionary's contents and the field reference can be changed by any code in the
    ''' assembly, and such a change lasts for the rest of the process.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    ''' <summary>
    ''' 2022 variant of the quadro 1 columns. It has the same two entries as the base array:
    ''' identical field names, sign 1, the single labels "RECEITA PREVISTA" and "RECEITA
    ''' ARRECADADA", and code "012". The row dictionary that follows also repeats ids 20 to 37 of
    ''' the base version entry for entry, including labels, formatting, levels and child lists. Only
    ''' the rule dictionary below differs from the base tables. Nothing here derives one copy from
    ''' the other, so a layout change to quadro 1 has to be written into both the base and the _2022
    ''' tables to keep them aligned.
    ''' </summary>
    Friend cntListaRelColComContaQuadroReceitaResultanteImpostos_Sem_MSC_2022() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
    New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlReceitaPrevistaAtualizada", 1, New String() {"RECEITA PREVISTA"}, "012"),
    New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlReceitaArrecadadaLiquidaTotal", 1, New String() {"RECEITA ARRECADADA"}, "012")
}

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroReceitaResultanteImpostos_Sem_MSC_2022 As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
                    New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
                    {20, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1", "1- RECEITA DE IMPOSTOS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {21, 22, 23, 24})},
                    {21, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1.1", "1.1- Receita Resultante do Imposto sobre a Propriedade Predial e Territorial Urbana – IPTU", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
                    {22, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1.2", "1.2- Receita Resultante do Imposto sobre Transmissão Inter Vivos – ITBI", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
                    {23, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1.3", "1.3- Receita Resultante do Imposto sobre Serviços de Qualquer Natureza – ISS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
                    {24, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("1.4", "1.4- Receita Resultante do Imposto de Renda Retido na Fonte – IRRF", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
                    {25, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2", "2- RECEITA DE TRANSFERÊNCIAS CONSTITUCIONAIS E LEGAIS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {26, 29, 30, 31, 32, 33, 34})},
                    {26, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.1", "2.1- Cota-Parte FPM", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {27, 28})},
                    {27, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.1.1", "2.1.1- Parcela referente à CF, art. 159, I, alínea b", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
                    {28, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.1.2", "2.1.2- Parcela referente à CF, art. 159, I, alíneas d e e", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
                    {29, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.2", "2.2- Cota-Parte ICMS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
                    {30, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.3", "2.3- Cota-Parte IPI-Exportação", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
                    {31, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.4", "2.4- Cota-Parte ITR", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
                    {32, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.5", "2.5- Cota-Parte IPVA", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
                    {33, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.6", "2.6- Cota-Parte IOF-Ouro ", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
                    {34, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("2.7", "2.7- Compensações Financeiras Provenientes de Impostos e Transferências Constitucionais", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {35, 36, 37})},
                    {35, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("3", "3- TOTAL DA RECEITA RESULTANTE DE IMPOSTOS (1 + 2)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.LinhaDestacada, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {20, 25})},
                    {36, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("4", "4- TOTAL DESTINADO AO FUNDEB - 20% DE ((2.1.1) + (2.2) + (2.3) + (2.4) + (2.5))", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.LinhaDestacada, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
                    {37, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("5", "5- VALOR MÍNIMO A SER APLICADO EM MDE ALÉM DO VALOR DESTINADO AO FUNDEB - 5% DE ((2.1.1) + (2.2) + (2.3) + (2.4) + (2.5)) + 25% DE ((1.1) + (1.2) + (1.3) + (1.4) + (2.1.2)+ (2.6)+ (2.7))", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.LinhaDestacada, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
                }

    ''' <summary>
    ''' 2022 rules for quadro 1. Every base id is present with the same second array, integers and
    ''' strings; only the first array changes. Rows 21, 22, 27, 29, 30, 31, 32 and 33 each gain one
    ''' extra pattern pair after the base code. For example, row 21 goes from {"1.1.1.8.01.1.", ""}
    ''' to that pair followed by {"1.1.1.2.50.", ""}. Rows 23 and 28 gain two pairs each, so row 23
    ''' grows from two codes to four. Rows 24 and 34 are unchanged, so row 34 still carries the
    ''' single "X" pattern with "0.00.00" in both string slots.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroReceitaResultanteImpostos_Sem_MSC_2022 As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {21, funCriaListaRegra({"1.1.1.8.01.1.", "", "1.1.1.2.50.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {22, funCriaListaRegra({"1.1.1.8.01.4.", "", "1.1.1.2.53.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {23, funCriaListaRegra({"1.1.1.8.02.3.", "", "1.1.1.8.02.4.", "", "1.1.1.4.51.1.", "", "1.1.1.4.51.2.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {24, funCriaListaRegra({"1.1.1.3.03.1.", "", "1.1.1.3.03.4.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {27, funCriaListaRegra({"1.7.1.8.01.2.", "", "1.7.1.1.51.1.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {28, funCriaListaRegra({"1.7.1.8.01.3.", "", "1.7.1.8.01.4.", "", "1.7.1.1.51.2.", "", "1.7.1.1.51.3.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {29, funCriaListaRegra({"1.7.2.8.01.1.", "", "1.7.2.1.50.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {30, funCriaListaRegra({"1.7.2.8.01.3.", "", "1.7.2.1.52.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {31, funCriaListaRegra({"1.7.1.8.01.5.", "", "1.7.1.1.52.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {32, funCriaListaRegra({"1.7.2.8.01.2.", "", "1.7.2.1.51.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {33, funCriaListaRegra({"1.7.1.8.01.8.", "", "1.7.1.1.55.", ""}, {}, 0, 0, "0.00.00", "1.01.00 1.02.00 1.08.00")},
                {34, funCriaListaRegra({"X", ""}, {}, 0, 0, "0.00.00", "0.00.00")}
            }
    ''' <summary>
    ''' 2022 subtract table for quadro 1, empty like its base counterpart. Since both quadro 1
    ''' subtract tables hold no entries, the two variants differ only in the additive patterns of
    ''' the table above, and neither variant supplies any exclusion for rows 20 to 37. The two
    ''' dictionaries are separate instances that share no entries. A subtraction rule meant for a
    ''' 2022 row therefore has to be placed in this dictionary, not in the base _Subtrair table, or
    ''' it will only be seen through the base variant.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair_Sem_MSC_2022 As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Parametros Quadro 2 - Receitas Recebidas do FUNDEB
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroReceitasRecebidasDoFUNDEB_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlReceitaPrevistaAtualizada", 1, New String() {"RECEITA PREV SEM FUNDEB"}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlReceitaArrecadadaLiquidaTotal", 1, New String() {"RECEITA ARREC SEM FUNDEB"}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroReceitasRecebidasDoFUNDEB_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {40, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6", "6- RECEITAS RECEBIDAS DO FUNDEB", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {41, 44, 47})},
        {41, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6.1", "6.1- FUNDEB - Impostos e Transferências de Impostos", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {42, 43})},
        {42, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6.1.1", "6.1.1- Principal", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {43, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6.1.2", "6.1.2- Rendimentos de Aplicação Financeira", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {44, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6.2", "6.2- FUNDEB - Complementação da União - VAAF", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {45, 46})},
        {45, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6.2.1", "6.2.1- Principal", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {46, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6.2.2", "6.2.2- Rendimentos de Aplicação Financeira", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {47, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6.3", "6.3- FUNDEB - Complementação da União - VAAT", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {48, 49})},
        {48, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6.3.1", "6.3.1- Principal", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {49, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("6.3.2", "6.3.2- Rendimentos de Aplicação Financeira", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {50, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("7", "7- RESULTADO LÍQUIDO DAS TRANSFERÊNCIAS DO FUNDEB (6.1.1 – 4)¹", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
    }

    ''' <summary>
    ''' Rules for quadro 2, the FUNDEB receipts. The column array above uses the labels "RECEITA
    ''' PREV SEM FUNDEB" and "RECEITA ARREC SEM FUNDEB", which quadro 13 also uses. Only the six
    ''' leaf rows 42, 43, 45, 46, 48 and 49 get rules. Parents 40, 41, 44 and 47 list child ids, and
    ''' row 50 has neither. The six calls are identical except for the last string: 7.01.00 and
    ''' 7.02.00 for the first Principal/Rendimentos pair, 7.03.00 and 7.05.00 for the second, and
    ''' 7.06.00 and 7.07.00 for the third. Moving a row to another code means editing only that last
    ''' argument.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {42, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "7.01.00")},
                {43, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "7.02.00")},
                {45, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "7.03.00")},
                {46, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "7.05.00")},
                {48, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "7.06.00")},
                {49, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "7.07.00")}
            }
    ''' <summary>
    ''' Subtract table for quadro 2, empty. None of the FUNDEB receipt rows, leaves 42 to 49
    ''' included, carries an exclusion. Their values rest only on the shared patterns "1." and "2."
    ''' and the row-specific code string above. Row 50's label reads "6.1.1 – 4", but it has no rule
    ''' in either table and no child list. That link to row 36 of quadro 1 exists only in the label
    ''' text, not in any id, child list or rule held by this module.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Parametros Quadro 3 - Recursos Recebidos em Exercícios Anteriores e não Utilizados - Superávit
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroRecursosRecebidosExerciciosAnteriores_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlRecebidoExercicioAnterior", 1, New String() {"SUPERAVIT"}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroRecursosRecebidosExerciciosAnteriores_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {60, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("8", "8- TOTAL DOS RECURSOS DE SUPERÁVIT", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {61, 62})},
        {61, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("8.1", "8.1- SUPERÁVIT DO EXERCÍCIO IMEDIATAMENTE ANTERIOR", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {}, False)},
        {62, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("8.2", "8.2- SUPERÁVIT RESIDUAL DE OUTROS EXERCÍCIOS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {}, False)},
        {63, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("9", "9- TOTAL DOS RECURSOS DO FUNDEB DISPONÍVEIS PARA UTILIZAÇÃO (6 + 8)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Totalizadora, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
    }

    ''' <summary>
    ''' Rules for quadro 3, the prior-year surplus. Its column array has one column,
    ''' "vlRecebidoExercicioAnterior", keyed by the label "SUPERAVIT". Rows 61 and 62 are the only
    ''' row definitions here whose constructor takes a sixth argument, False in both cases. Their
    ''' rules use a text pattern instead of a dotted code, "SUPERAVIT ANTERIOR" and "SUPERAVIT
    ''' RESIDUAL", with no second-array codes and "0.00.00" in both string slots. Row 60 lists 61
    ''' and 62 as children. Row 63 is formatted Totalizadora yet has an empty child list and no
    ''' rule, so nothing in these tables feeds it.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {61, funCriaListaRegra({"SUPERAVIT ANTERIOR", ""}, {}, 0, 0, "0.00.00", "0.00.00")},
                {62, funCriaListaRegra({"SUPERAVIT RESIDUAL", ""}, {}, 0, 0, "0.00.00", "0.00.00")}
            }
    ''' <summary>
    ''' Subtract table for quadro 3, empty. Neither surplus row has an exclusion, so the two text
    ''' patterns above are the whole rule definition of rows 61 and 62. As with the other empty
    ''' _Subtrair tables, TryGetValue returns False for ids 60 to 63 alike, and the indexer throws
    ''' KeyNotFoundException for any of them. Quadro 3 is the only quadro whose additive rules match
    ''' text patterns alone, with no dotted code in any first array.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Parametros Quadro 4 - Despesas com Recursos do FUNDEB
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroDespesasRecursosFUNDEB_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDotacaoAtualizada", 1, New String() {"DOTACAO ATUALIZADA", "7.5.3.1."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasEmpenhadas", -1, New String() {"DESPESA EMPENHADA", "8.5.3.2."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasLiquidadas", -1, New String() {"DESPESA LIQUIDADA", "8.5.3.2.3.", "8.5.3.2.4.", "8.5.3.2.7."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasPagas", -1, New String() {"DESPESA PAGA", "8.5.3.2.4."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoProcessado", -1, New String() {"A PAGAR NAO PROCESSADO", "8.5.3.2.5.", "8.5.3.2.6."}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroDespesasRecursosFUNDEB_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {70, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("10", "10- PROFISSIONAIS DA EDUCAÇÃO BÁSICA", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {71, 74})},
        {71, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("10.1", "10.1- Educação Infantil", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {72, 73})},
        {72, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("10.1.1", "10.1.1- Creche", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {73, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("10.1.2", "10.1.2- Pré-escola", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {74, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("10.2", "10.2- Ensino Fundamental", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {75, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("11", "11- OUTRAS DESPESAS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {76, 79})},
        {76, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("11.1", "11.1- Educação Infantil", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {77, 78})},
        {77, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("11.1.1", "11.1.1- Creche", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {78, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("11.1.2", "11.1.2- Pré-escola", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {79, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("11.2", "11.2- Ensino Fundamental", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {80, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("12", "12- TOTAL DAS DESPESAS COM RECURSOS DO FUNDEB (10 + 11)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Totalizadora, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {70, 75})}
    }

    ''' <summary>
    ''' Rules for quadro 4, FUNDEB expenses. "vlDotacaoAtualizada" has sign 1 and the four execution
    ''' columns have -1. "8.5.3.2.4." appears under both the liquidated and the paid column. Rules
    ''' exist only for leaves 72 to 74 and 77 to 79; rows 70, 71, 75 and 76 list children, and row
    ''' 80 lists 70 and 75. Rows 72 to 74 use the "3.1." pattern with codes ending "0060", and rows
    ''' 77 to 79 use "3." and "4." with codes ending "0040". The last string repeats a triple twice,
    ''' and its suffix follows the row: .02 Creche, .03 Pré-escola, .01 Ensino Fundamental. For
    ''' example, row 73 gives "4.19.03 5.25.03 6.27.03".
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {72, funCriaListaRegra({"3.1.", "", "DESPESA", "", "P_ATIVO", "", "P_INATIVO", "", "D_CORR_TRANSF", "", "D_CORR_OUTROS", "", "D_CAPIT_TRANSF", "", "D_CAPIT_OUTROS", ""}, {".112.", ".114.", ".118.", "1.116.0060", "2.116.0060", "1.117.0060", "2.117.0060", "1.129.0060", "2.129.0060", "GASTOS.EDU"}, 0, 0, "0.00.00", "4.19.02 5.25.02 6.27.02 4.19.02 5.25.02 6.27.02")},
                {73, funCriaListaRegra({"3.1.", "", "DESPESA", "", "P_ATIVO", "", "P_INATIVO", "", "D_CORR_TRANSF", "", "D_CORR_OUTROS", "", "D_CAPIT_TRANSF", "", "D_CAPIT_OUTROS", ""}, {".112.", ".114.", ".118.", "1.116.0060", "2.116.0060", "1.117.0060", "2.117.0060", "1.129.0060", "2.129.0060", "GASTOS.EDU"}, 0, 0, "0.00.00", "4.19.03 5.25.03 6.27.03 4.19.03 5.25.03 6.27.03")},
                {74, funCriaListaRegra({"3.1.", "", "DESPESA", "", "P_ATIVO", "", "P_INATIVO", "", "D_CORR_TRANSF", "", "D_CORR_OUTROS", "", "D_CAPIT_TRANSF", "", "D_CAPIT_OUTROS", ""}, {".112.", ".114.", ".118.", "1.116.0060", "2.116.0060", "1.117.0060", "2.117.0060", "1.129.0060", "2.129.0060", "GASTOS.EDU"}, 0, 0, "0.00.00", "4.19.01 5.25.01 6.27.01 4.19.01 5.25.01 6.27.01")},
                {77, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", "", "P_ATIVO", "", "P_INATIVO", "", "D_CORR_TRANSF", "", "D_CORR_OUTROS", "", "D_CAPIT_TRANSF", "", "D_CAPIT_OUTROS", ""}, {".113.", ".115.", ".119.", ".151.", ".152.", "1.116.0040", "2.116.0040", "1.117.0040", "2.117.0040", "1.129.0040", "2.129.0040", "GASTOS.EDU"}, 0, 0, "0.00.00", "4.18.02 5.26.02 6.28.02 4.18.02 5.26.02 6.28.02")},
                {78, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", "", "P_ATIVO", "", "P_INATIVO", "", "D_CORR_TRANSF", "", "D_CORR_OUTROS", "", "D_CAPIT_TRANSF", "", "D_CAPIT_OUTROS", ""}, {".113.", ".115.", ".119.", ".151.", ".152.", "1.116.0040", "2.116.0040", "1.117.0040", "2.117.0040", "1.129.0040", "2.129.0040", "GASTOS.EDU"}, 0, 0, "0.00.00", "4.18.03 5.26.03 6.28.03 4.18.03 5.26.03 6.28.03")},
                {79, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", "", "P_ATIVO", "", "P_INATIVO", "", "D_CORR_TRANSF", "", "D_CORR_OUTROS", "", "D_CAPIT_TRANSF", "", "D_CAPIT_OUTROS", ""}, {".113.", ".115.", ".119.", ".151.", ".152.", "1.116.0040", "2.116.0040", "1.117.0040", "2.117.0040", "1.129.0040", "2.129.0040", "GASTOS.EDU"}, 0, 0, "0.00.00", "4.18.01 5.26.01 6.28.01 4.18.01 5.26.01 6.28.01")}
            }
    ''' <summary>
    ''' Subtract rules for quadro 4, for the same six leaves. Rows 72 to 74 exclude only "3.1.71.",
    ''' while rows 77 to 79 exclude the six codes "3.1.71." through "4.6.71.". Each second array is
    ''' the additive one without "GASTOS.EDU". The row triple changes position: here it is the first
    ''' string argument and appears once, and the second string is "0.00.00". For example, row 72
    ''' adds with ("0.00.00", "4.19.02 5.25.02 6.27.02 4.19.02 5.25.02 6.27.02") and subtracts with
    ''' ("4.19.02 5.25.02 6.27.02", "0.00.00"). An edit to a triple therefore has to be repeated in
    ''' both places.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {72, funCriaListaRegra({"3.1.71.", ""}, {".112.", ".114.", ".118.", "1.116.0060", "2.116.0060", "1.117.0060", "2.117.0060", "1.129.0060", "2.129.0060"}, 0, 0, "4.19.02 5.25.02 6.27.02", "0.00.00")},
                {73, funCriaListaRegra({"3.1.71.", ""}, {".112.", ".114.", ".118.", "1.116.0060", "2.116.0060", "1.117.0060", "2.117.0060", "1.129.0060", "2.129.0060"}, 0, 0, "4.19.03 5.25.03 6.27.03", "0.00.00")},
                {74, funCriaListaRegra({"3.1.71.", ""}, {".112.", ".114.", ".118.", "1.116.0060", "2.116.0060", "1.117.0060", "2.117.0060", "1.129.0060", "2.129.0060"}, 0, 0, "4.19.01 5.25.01 6.27.01", "0.00.00")},
                {77, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {".113.", ".115.", ".119.", ".151.", ".152.", "1.116.0040", "2.116.0040", "1.117.0040", "2.117.0040", "1.129.0040", "2.129.0040"}, 0, 0, "4.18.02 5.26.02 6.28.02", "0.00.00")},
                {78, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {".113.", ".115.", ".119.", ".151.", ".152.", "1.116.0040", "2.116.0040", "1.117.0040", "2.117.0040", "1.129.0040", "2.129.0040"}, 0, 0, "4.18.03 5.26.03 6.28.03", "0.00.00")},
                {79, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {".113.", ".115.", ".119.", ".151.", ".152.", "1.116.0040", "2.116.0040", "1.117.0040", "2.117.0040", "1.129.0040", "2.129.0040"}, 0, 0, "4.18.01 5.26.01 6.28.01", "0.00.00")}
            }

    'Parametros Quadro 5 - Despesas do FUNDEB custeadas com Impostos e Complementação da União
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroDespesasCusteadasRecursosFUNDEB_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasEmpenhadas", -1, New String() {"DESPESA EMPENHADA", "8.5.3.2."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasLiquidadas", -1, New String() {"DESPESA LIQUIDADA", "8.5.3.2.3.", "8.5.3.2.4.", "8.5.3.2.7."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasPagas", -1, New String() {"DESPESA PAGA", "8.5.3.2.4."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoProcessado", -1, New String() {"A PAGAR NAO PROCESSADO", "8.5.3.2.5.", "8.5.3.2.6."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoProcessadoSemDisponibilidade", -1, New String() {"8.5.3.2.5.", "8.5.3.2.6."}, "0")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroDespesasCusteadasRecursosFUNDEB_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {81, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("13", "13- Total das Despesas do FUNDEB com Profissionais da Educação Básica", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {82, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("14", "14- Total das Despesas custeadas com FUNDEB - Impostos e Transferências de Impostos", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {83, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("15", "15- Total das Despesas custeadas com FUNDEB - Complementação da União - VAAF", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {84, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("16", "16- Total das Despesas custeadas com FUNDEB - Complementação da União - VAAT", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {85, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("17", "17- Total das Despesas custeadas com FUNDEB - Complementação da União - VAAT Aplicadas na Educação Infantil", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {86, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("18", "18- Total das Despesas custeadas com FUNDEB - Complementação da União - VAAT Aplicadas em Despesa de Capital", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.NormalComBordaInferior, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
    }

    ''' <summary>
    ''' Rules for quadro 5. Its column array adds "vlNaoProcessadoSemDisponibilidade", whose key
    ''' list has dotted codes but no text label and whose code string is "0" instead of "012". Rows
    ''' 81 to 86 are all level 1 with no children, so each has its own rule. Row 81 uses only
    ''' "3.1.". Rows 82 to 84 split by group: .112/.113/.116/.151 with 4.19 and 4.18;
    ''' .114/.115/.117/.152 with 5.25 and 5.26; and .118/.119/.129 with 6.27 and 6.28. Row 85 copies
    ''' row 84 but passes 365 as its second integer and keeps only the .02 and .03 codes. Row 86
    ''' uses "4." and "DESPESA.4".
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {81, funCriaListaRegra({"3.1.", "", "DESPESA", ""}, {"1.112.", "1.114.", "1.118.", "1.116.0060", "1.117.0060", "1.129.0060", "GASTOS.EDU"}, 0, 0, "0.00.00", "4.19.01 4.19.02 4.19.03 5.25.01 5.25.02 5.25.03 6.27.01 6.27.02 6.27.03")},
                {82, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"1.112.", "1.113.", "1.116.", "1.151.", "GASTOS.EDU"}, 0, 0, "0.00.00", "4.19.01 4.19.02 4.19.03 4.18.01 4.18.02 4.18.03")},
                {83, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"1.114.", "1.115.", "1.117.", "1.152.", "GASTOS.EDU"}, 0, 0, "0.00.00", "5.25.01 5.25.02 5.25.03 5.26.01 5.26.02 5.26.03")},
                {84, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"1.118.", "1.119.", "1.129.", "GASTOS.EDU"}, 0, 0, "0.00.00", "6.27.01 6.27.02 6.27.03 6.28.01 6.28.02 6.28.03")},
                {85, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"1.118.", "1.119.", "1.129.", "GASTOS.EDU"}, 0, 365, "0.00.00", "6.27.02 6.27.03 6.28.02 6.28.03")},
                {86, funCriaListaRegra({"4.", "", "DESPESA.4", ""}, {"1.118.", "1.119.", "1.129.", "GASTOS.EDU"}, 0, 0, "0.00.00", "6.28.02 6.28.03")}
            }
    ''' <summary>
    ''' Subtract rules for quadro 5, one per row 81 to 86. Row 81 excludes only "3.1.71."; the
    ''' others exclude all six ".71." codes. Each second array is the additive one without
    ''' "GASTOS.EDU", except row 86, which keeps it. Row 85 repeats the 365 of its additive rule, so
    ''' an edit to that value belongs on both sides. Row 86 is the only entry here with codes in a
    ''' string slot ("6.28.02 6.28.03" in the second). It also lists the three capital ".71." codes
    ''' both bare and prefixed "DESPESA.". Rows 81 to 85 pass "0.00.00" for both strings.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {81, funCriaListaRegra({"3.1.71.", ""}, {"1.112.", "1.114.", "1.118.", "1.116.0060", "1.117.0060", "1.129.0060"}, 0, 0, "0.00.00", "0.00.00")},
                {82, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"1.112.", "1.113.", "1.116.", "1.151."}, 0, 0, "0.00.00", "0.00.00")},
                {83, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"1.114.", "1.115.", "1.117.", "1.152."}, 0, 0, "0.00.00", "0.00.00")},
                {84, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"1.118.", "1.119.", "1.129."}, 0, 0, "0.00.00", "0.00.00")},
                {85, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"1.118.", "1.119.", "1.129."}, 0, 365, "0.00.00", "0.00.00")},
                {86, funCriaListaRegra({"4.4.71.", "", "4.5.71.", "", "4.6.71.", "", "DESPESA.4.4.71.", "", "DESPESA.4.5.71.", "", "DESPESA.4.6.71.", ""}, {"1.118.", "1.119.", "1.129.", "GASTOS.EDU"}, 0, 0, "0.00.00", "6.28.02 6.28.03")}
            }

    'Parametros Quadro 6 - Indicador de Constituição Federal
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroIndicadorConstituicaoFederal_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlExigido", 1, New String() {}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlAplicado", 1, New String() {}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlConsideradoAposDeducao", 1, New String() {}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("pcAplicado", 1, New String() {}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroIndicadorConstituicaoFederal_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {90, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("19", "19- Mínimo de 70% do FUNDEB na Remuneração dos Profissionais da Educação Básica", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {91, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("20", "20 - Percentual de 50% da Complementação da União ao FUNDEB (VAAT) na Educação Infantil", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {92, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("21", "21- Mínimo de 15% da Complementação da União ao FUNDEB - VAAT em Despesas de Capital", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.NormalComBordaInferior, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
    }

    ''' <summary>
    ''' Rule table for quadro 6, built empty. The four columns above, "vlExigido", "vlAplicado",
    ''' "vlConsideradoAposDeducao" and "pcAplicado", all have empty key lists. Rows 90, 91 and 92
    ''' have no children. Neither the columns nor the rows give this quadro anything to match
    ''' against, so its figures cannot come from rules in this module. The percentages 70%, 50% and
    ''' 15% appear only inside the row labels, and no numeric field here carries them.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    ''' <summary>
    ''' Subtract table for quadro 6, also empty, so quadro 6 has no rule entries on either side. A
    ''' reader of this pair sees zero entries in both dictionaries, and an indexer lookup for 90, 91
    ''' or 92 throws KeyNotFoundException in either one. Row 92, the quadro's last row, is the one
    ''' formatted NormalComBordaInferior.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Parametros Quadro 7 - Receita não aplicada no Exercício
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroIndicadorMaximo_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlMaximoPermitido", 1, New String() {}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoAplicado", 1, New String() {}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoAplicadoAposAjuste", 1, New String() {}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("pcNaoAplicado", 1, New String() {}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroIndicadorMaximo_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
    New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
    {100, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("22", "22- Total da Receita Recebida e não Aplicada no Exercício", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.NormalComBordaInferior, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}}

    'Não possui Regra pois é apenas a coluna calculada que apresenta valor
    Friend cntDicListaNaturezaQuadroIndicadorMaximo_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))
    ''' <summary>
    ''' Subtract table for quadro 7, empty like the rule table just above it. Quadro 7 has four
    ''' columns with empty key lists: "vlMaximoPermitido", "vlNaoAplicado",
    ''' "vlNaoAplicadoAposAjuste" and "pcNaoAplicado". It has a single row, id 100 with display
    ''' number 22, formatted NormalComBordaInferior and without children. With no keys on the
    ''' columns and no entries in either rule table, nothing in this module ties that row to source
    ''' data.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroIndicadorMaximo_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Parametros Quadro 8 - Despesas do FUNDEB com Profissionais da Educação Básica
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroIndicadorAplicacaoSuperavit_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlSuperavitPermitido", 1, New String() {"SUPERAVIT PERMITIDO ANT"}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoAplicadoExercicioAnterior", 1, New String() {"SUPERAVIT NAO APLICADO ANT"}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlSuperavitAplicadoAtePrimeiroQuadrimestre", -1, New String() {"8.5.3.2.3.", "8.5.3.2.4.", "8.5.3.2.7.", "DESPESA LIQUIDADA"}, "012", 1, 4),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional", 1, New String() {"CALCULADO"}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlAplicadoAposPrimeiroQuadrimestre", -1, New String() {"DESPESA LIQUIDADA"}, "012", 5, 12),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoAplicado", 1, New String() {"CALCULADO"}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroIndicadorAplicacaoSuperavit_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {110, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("23", "23- Total das Despesas do FUNDEB com Profissionais da Educação Básica", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {111, 112})},
        {111, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("23.1", "23.1- Total das Despesas custeadas com FUNDEB - Impostos e Transferências de Impostos", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {112, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("23.2", "23.2- Total das Despesas custeadas com FUNDEB - Complementação da União - VAAF", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.NormalComBordaInferior, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})}
    }

    ''' <summary>
    ''' Rules for quadro 8. Two columns pass two extra integers: 1 and 4 for
    ''' "vlSuperavitAplicadoAtePrimeiroQuadrimestre", and 5 and 12 for
    ''' "vlAplicadoAposPrimeiroQuadrimestre". These are the only seven-argument column entries here.
    ''' Two other columns are keyed only by the text "CALCULADO". Row 110 lists 111 and 112, and
    ''' those leaves carry the rules. Unlike quadros 4 and 5, these rules match "SUPERAVIT" rather
    ''' than "DESPESA" and use codes prefixed "2." plus "SUPVIT.EDU" and "GASTOS.EDU". Their last
    ''' string opens with words, "FUNDEB" for row 111 and "VAAT VAAF" for row 112, before the 4.xx,
    ''' 5.xx and 6.xx codes.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {111, funCriaListaRegra({"3.", "", "4.", "", "SUPERAVIT", "", "P_ATIVO", "", "P_INATIVO", "", "D_CORR_TRANSF", "", "D_CORR_OUTROS", "", "D_CAPIT_TRANSF", "", "D_CAPIT_OUTROS", ""}, {"2.112.", "2.113.", "2.116.", "2.151.", "SUPVIT.EDU", "GASTOS.EDU"}, 0, 0, "0.00.00", "FUNDEB 4.19.01 4.19.02 4.19.03 4.18.01 4.18.02 4.18.03")},
                {112, funCriaListaRegra({"3.", "", "4.", "", "SUPERAVIT", "", "P_ATIVO", "", "P_INATIVO", "", "D_CORR_TRANSF", "", "D_CORR_OUTROS", "", "D_CAPIT_TRANSF", "", "D_CAPIT_OUTROS", ""}, {"2.114.", "2.115.", "2.117.", "2.118.", "2.119.", "2.129.", "2.152", "SUPVIT.EDU", "GASTOS.EDU"}, 0, 0, "0.00.00", "VAAT VAAF 5.25.01 5.25.02 5.25.03 5.26.01 5.26.02 5.26.03 6.27.01 6.27.02 6.27.03 6.28.01 6.28.02 6.28.03")}
        }

    ''' <summary>
    ''' Subtract rules for quadro 8 rows 111 and 112. Both exclude the six ".71." codes and pass
    ''' "0.00.00" in both string slots. Their second arrays equal the additive ones with
    ''' "SUPVIT.EDU" and "GASTOS.EDU" removed: four codes for row 111 ("2.112.", "2.113.", "2.116.",
    ''' "2.151.") and seven for row 112. The leading words "FUNDEB" and "VAAT VAAF" of the additive
    ''' strings have no counterpart on this side, since both strings here are "0.00.00".
    ''' </summary>
    Friend cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {111, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"2.112.", "2.113.", "2.116.", "2.151."}, 0, 0, "0.00.00", "0.00.00")},
                {112, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"2.114.", "2.115.", "2.117.", "2.118.", "2.119.", "2.129.", "2.152"}, 0, 0, "0.00.00", "0.00.00")}
        }

    'Parametros Quadro 9 - Despesas com Ações Típicas de MDE
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroDespesasAcoesTipicasExcetoFUNDEB_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDotacaoAtualizada", 1, New String() {"DOTACAO ATUALIZADA", "7.5.3.1."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasEmpenhadas", -1, New String() {"DESPESA EMPENHADA", "8.5.3.2."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasLiquidadas", -1, New String() {"DESPESA LIQUIDADA", "8.5.3.2.3.", "8.5.3.2.4.", "8.5.3.2.7."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasPagas", -1, New String() {"DESPESA PAGA", "8.5.3.2.4."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoProcessado", -1, New String() {"A PAGAR NAO PROCESSADO", "8.5.3.2.5.", "8.5.3.2.6."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoProcessadoSemDisponibilidade", -1, New String() {"8.5.3.2.5.", "8.5.3.2.6."}, "0")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroDespesasAcoesTipicasExcetoFUNDEB_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {120, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("24", "24- EDUCAÇÃO INFANTIL", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {121, 122})},
        {121, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("24.1", "24.1- Creche", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {122, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("24.2", "24.2- Pré-escola", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {123, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("25", "25- ENSINO FUNDAMENTAL", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {124, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("26", "26- TOTAL DAS DESPESAS COM AÇÕES TÍPICAS DE MDE (24 + 25)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Totalizadora, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {120, 123})}
    }

    ''' <summary>
    ''' Rules for quadro 9, typical MDE actions. Its six columns are those of quadro 5 with
    ''' "vlDotacaoAtualizada" placed first. Rows 121, 122 and 123 have rules. Row 120 lists 121 and
    ''' 122, and row 124, formatted Totalizadora, lists 120 and 123. The three calls share every
    ''' argument except the two strings, which hold the same single code in both slots: "1.02.00"
    ''' for Creche, "1.03.00" for Pré-escola and "1.01.00" for Ensino Fundamental. The shared second
    ''' array holds "1.1.001.", the 0.1 and 1.1 forms of ".111." and ".150.", and "GASTOS.EDU".
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {121, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"1.1.001.", "0.1.111.", "1.1.111.", "0.1.150.", "1.1.150.", "GASTOS.EDU"}, 0, 0, "1.02.00", "1.02.00")},
                {122, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"1.1.001.", "0.1.111.", "1.1.111.", "0.1.150.", "1.1.150.", "GASTOS.EDU"}, 0, 0, "1.03.00", "1.03.00")},
                {123, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"1.1.001.", "0.1.111.", "1.1.111.", "0.1.150.", "1.1.150.", "GASTOS.EDU"}, 0, 0, "1.01.00", "1.01.00")}
            }

    ''' <summary>
    ''' Subtract rules for quadro 9, one per leaf. Each excludes the six ".71." codes, repeats the
    ''' row's code in the first string slot, and passes "0.00.00" as the second. The second array is
    ''' wider than the additive one. It keeps the five additive codes, drops "GASTOS.EDU", and adds
    ''' the ".2." forms "1.2.001.", "0.2.111.", "1.2.111.", "0.2.150." and "1.2.150.", for ten in
    ''' all. So for row 121 the additive rule names five codes plus "GASTOS.EDU", while the
    ''' exclusion names ten, five of which never appear on the additive side.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {121, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"1.1.001.", "1.2.001.", "0.1.111.", "1.1.111.", "0.2.111.", "1.2.111.", "0.1.150.", "1.1.150.", "0.2.150.", "1.2.150."}, 0, 0, "1.02.00", "0.00.00")},
                {122, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"1.1.001.", "1.2.001.", "0.1.111.", "1.1.111.", "0.2.111.", "1.2.111.", "0.1.150.", "1.1.150.", "0.2.150.", "1.2.150."}, 0, 0, "1.03.00", "0.00.00")},
                {123, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"1.1.001.", "1.2.001.", "0.1.111.", "1.1.111.", "0.2.111.", "1.2.111.", "0.1.150.", "1.1.150.", "0.2.150.", "1.2.150."}, 0, 0, "1.01.00", "0.00.00")}
            }

    'Parametros Quadro 10 - Limite Mínimo Constitucional
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroDespesasLimiteMinimoConstitucional_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlLimiteMinimoConstitucional", 1, New String() {}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroDespesasLimiteMinimoConstitucional_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {130, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("27", "27- TOTAL DAS DESPESAS DE MDE CUSTEADAS COM RECURSOS DE IMPOSTOS (FUNDEB E RECEITA DE IMPOSTOS) = (L14(d ou e) + L26(d ou e) + L23.1(t))", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {131, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("28", "28 (-) RESULTADO LÍQUIDO DAS TRANSFERÊNCIAS DO FUNDEB = (L7)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {132, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("29", "29 (-) RESTOS A PAGAR NÃO PROCESSADOS INSCRITOS NO EXERCÍCIO SEM DISPONIBILIDADE FINANCEIRA DE RECURSOS DO FUNDEB IMPOSTOS⁴ = (L14h)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {133, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("30", "30 (-) RESTOS A PAGAR NÃO PROCESSADOS INSCRITOS NO EXERCÍCIO SEM DISPONIBILIDADE FINANCEIRA DE RECURSOS DE IMPOSTOS⁴ ᵉ ⁷", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {134, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("31", "31 (-) CANCELAMENTO, NO EXERCÍCIO, DE RESTOS A PAGAR INSCRITOS COM DISPONIBILIDADE FINANCEIRA DE RECURSOS DE IMPOSTOS VINCULADOS AO ENSINO ", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {135, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("32", "32- TOTAL DAS DESPESAS PARA FINS DE LIMITE  (27 – (28 + 29 + 30 + 31))", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Totalizadora, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
    }

    ''' <summary>
    ''' Rule table for quadro 10, built empty. Its lone column, "vlLimiteMinimoConstitucional", has
    ''' no key list. Rows 130 to 135 have no children, including row 135, which is formatted
    ''' Totalizadora and whose label spells out 27 – (28 + 29 + 30 + 31). The labels also cite lines
    ''' of other quadros (L14, L26, L23.1, L7, L14h). These links exist only as text: no row id,
    ''' child list or rule here connects rows 130 to 135 to rows of quadros 2, 5, 8 or 9.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))
    ''' <summary>
    ''' Subtract table for quadro 10, empty, so neither of the quadro's rule dictionaries
    ''' contributes an entry for rows 130 to 135. The quadro 11 tables that follow have nearly the
    ''' same field names, lacking only "Despesas". They are distinct dictionary instances, so an
    ''' edit meant for one quadro has to be made on the correctly named field, or it changes the
    ''' other quadro.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Parametros Quadro 11 - Cálculo do Limite Constitucional
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroLimiteMinimoConstitucional_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlExigido", 1, New String() {}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlAplicado", 1, New String() {}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("pcAplicado", 1, New String() {}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroLimiteMinimoConstitucional_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {140, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("33", "33- APLICAÇÃO EM MDE SOBRE A RECEITA RESULTANTE DE IMPOSTOS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.NormalComBordaInferior, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
    }

    ''' <summary>
    ''' Rule table for quadro 11, empty. The quadro has three columns without keys, "vlExigido",
    ''' "vlAplicado" and "pcAplicado". These are the same names as three of quadro 6's columns, but
    ''' they live in a separate array. It has one row, id 140 with display number 33, formatted
    ''' NormalComBordaInferior. With no keyed columns and no rules, nothing in this module ties this
    ''' quadro's values to source data.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))
    ''' <summary>
    ''' Subtract table for quadro 11, empty. Quadros 6, 7, 10 and 11, together with the main quadro
    ''' 16 table, are the ones whose additive and subtractive rule tables are both empty. Their rows
    ''' are defined purely by layout data: display number, label, formatting and level. For each of
    ''' them, a lookup by any row id finds no entry in either dictionary.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Parametros Quadro 12 - Restos a Pagar de Despesas Custeadas com Recursos de Impostos
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroRestosAPagarInscritos_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlSaldoInicial", 1, New String() {"SALDO INICIAL", "7.5.3.3.", "7.5.3.4."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlRPLiquidados", -1, New String() {"RP LIQUIDADOS", "8.5.3.3.3.", "8.5.3.3.4.", "8.5.3.4.1.", "8.5.3.4.2."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlRPPagos", -1, New String() {"RP PAGOS", "8.5.3.3.4.", "8.5.3.4.2."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlRPCancelados", -1, New String() {"RP CANCELADOS", "8.5.3.3.8.", "8.5.3.4.5."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlSaldoFinal", 1, New String() {"SALDO FINAL"}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroRestosAPagarInscritos_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {150, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("34", "34- RESTOS A PAGAR DE DESPESAS COM MDE", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {151, 152, 153})},
        {151, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("34.1", "34.1 - Executadas com Recursos de Impostos e Transferências de Impostos", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {152, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("34.2", "34.2 - Executadas com Recursos do FUNDEB - Impostos", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.ValorDestacado, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {153, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("34.3", "34.3 - Executadas com Recursos do FUNDEB - Complementação da União (VAAT + VAAF)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.NormalComBordaInferior, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})}
    }

    ''' <summary>
    ''' Rules for quadro 12, prior-year unpaid commitments. Columns: "vlSaldoInicial" (sign 1, codes
    ''' 7.5.3.3. and 7.5.3.4.), three -1 columns for liquidated, paid and cancelled, and
    ''' "vlSaldoFinal", keyed only by its label. "8.5.3.3.4." and "8.5.3.4.2." sit under both the
    ''' liquidated and the paid column. Row 150 lists 151 to 153, and row 152 is the only row here
    ''' formatted ValorDestacado. Rows 151 and 152 add the text pattern "RESTOS" to the six ".71."
    ''' codes, end their second array with "GASTOS.EDU", and pass 9.xx codes last. Row 153 has none
    ''' of these and passes "0.00.00" twice.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroRestosAPagarInscritos_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {151, funCriaListaRegra({"RESTOS", "", "3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"1.1.001.", "1.2.001.", "0.1.111.", "0.2.111.", "1.1.111.", "1.2.111.", "0.1.150.", "0.2.150.", "1.1.150.", "1.2.150.", "GASTOS.EDU"}, 0, 0, "0.00.00", "9.01.00 9.02.00 9.31.00")},
                {152, funCriaListaRegra({"RESTOS", "", "3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {".112.", ".113.", ".116.", ".151.", "GASTOS.EDU"}, 0, 0, "0.00.00", "9.17.00 9.18.00 9.29.00 9.19.00 9.20.00 9.30.00")},
                {153, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {".114.", ".115.", ".117.", ".118.", ".119.", ".129.", ".152."}, 0, 0, "0.00.00", "0.00.00")}
            }
    ''' <summary>
    ''' Subtract rules for quadro 12, one per leaf. Each has the six ".71." patterns, no "RESTOS",
    ''' and "0.00.00" twice. Rows 151 and 152 reuse their additive second arrays without
    ''' "GASTOS.EDU". Row 153's subtract call passes exactly the same arguments as its additive
    ''' call: the same patterns, the same seven codes ".114." through ".152.", the same zeros and
    ''' the same strings. The two row 153 entries are therefore built from identical inputs.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroRestosAPagarInscritos_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {151, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"1.1.001.", "1.2.001.", "0.1.111.", "0.2.111.", "1.1.111.", "1.2.111.", "0.1.150.", "0.2.150.", "1.1.150.", "1.2.150."}, 0, 0, "0.00.00", "0.00.00")},
                {152, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {".112.", ".113.", ".116.", ".151."}, 0, 0, "0.00.00", "0.00.00")},
                {153, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {".114.", ".115.", ".117.", ".118.", ".119.", ".129.", ".152."}, 0, 0, "0.00.00", "0.00.00")}
            }

    'Parametros Quadro 13 - Receitas Adicionais para Financiamento do Ensino
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlReceitaPrevistaAtualizada", 1, New String() {"RECEITA PREV SEM FUNDEB"}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlReceitaArrecadadaLiquidaTotal", 1, New String() {"RECEITA ARREC SEM FUNDEB"}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {200, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("35", "35- RECEITA DE TRANSFERÊNCIAS DO FNDE (INCLUINDO RENDIMENTOS DE APLICAÇÃO FINANCEIRA)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {201, 202, 203, 204, 205})},
        {201, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("35.1", "35.1- Salário-Educação", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {202, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("35.2", "35.2- PDDE", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {203, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("35.3", "35.3- PNAE", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {204, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("35.4", "35.4- PNATE", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {205, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("35.5", "35.5- Outras Transferências do FNDE", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {206, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("36", "36- RECEITA DE TRANSFERÊNCIAS DE CONVÊNIOS", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {207, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("37", "37- RECEITA DE ROYALTIES DESTINADOS À EDUCAÇÃO", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {208, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("38", "38- RECEITA DE OPERAÇÕES DE CRÉDITO VINCULADAS À EDUCAÇÃO", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {209, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("39", "39- OUTRAS RECEITAS PARA FINANCIAMENTO DO ENSINO", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {210, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("40", "40- TOTAL DAS RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO = (35 + 36 + 37 +38 + 39)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Totalizadora, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {200, 206, 207, 208, 209})}
    }

    ''' <summary>
    ''' Rules for quadro 13, additional education receipts, which reuses quadro 2's column labels.
    ''' Nine rows carry rules: the five children 201 to 205 of row 200 and the standalone rows 206
    ''' to 209. Row 210, formatted Totalizadora, lists 200 and 206 to 209. All nine calls pass
    ''' {"1.", "", "2.", ""}, an empty second array, zeros and "0.00.00", and differ only in the
    ''' last string. Most pair a .01 code with a .02 code; for example, row 202 ends "1.12.01
    ''' 1.12.02". Rows 201, 205, 206 and 209 name two such pairs, and row 208 names three codes,
    ''' 1.06.01 to 1.06.03.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {201, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "1.03.01 1.03.02 1.15.01 1.15.02")},
                {202, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "1.12.01 1.12.02")},
                {203, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "1.13.01 1.13.02")},
                {204, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "1.14.01 1.14.02")},
                {205, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "1.04.01 1.04.02 1.09.01 1.09.02")},
                {206, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "1.05.01 1.05.02 1.10.01 1.10.02")},
                {207, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "1.16.01 1.16.02")},
                {208, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "1.06.01 1.06.02 1.06.03")},
                {209, funCriaListaRegra({"1.", "", "2.", ""}, {}, 0, 0, "0.00.00", "1.07.01 1.07.02 1.11.01 1.11.02")}
            }
    ''' <summary>
    ''' Subtract table for quadro 13, empty, so the nine receipt rows are defined only by their code
    ''' strings above. The same holds for the other receipt quadros, 1 and 2, none of which has a
    ''' subtraction entry. By contrast, every expense quadro with additive rules here (4, 5, 8, 9,
    ''' 12, 14 and 15) also has a non-empty _Subtrair table.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Parametros Quadro 14 - Despesas Custeadas com Receitas Adicionais para Financiamento do Ensino
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroDespesasCusteadasReceitasAdicionais_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDotacaoAtualizada", 1, New String() {"DOTACAO ATUALIZADA", "7.5.3.1."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasEmpenhadas", -1, New String() {"DESPESA EMPENHADA", "8.5.3.2."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasLiquidadas", -1, New String() {"DESPESA LIQUIDADA", "8.5.3.2.3.", "8.5.3.2.4.", "8.5.3.2.7."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasPagas", -1, New String() {"DESPESA PAGA", "8.5.3.2.4."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoProcessado", -1, New String() {"A PAGAR NAO PROCESSADO", "8.5.3.2.5.", "8.5.3.2.6."}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroDespesasCusteadasReceitasAdicionais_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {220, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("41", "41- EDUCAÇÃO INFANTIL", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {221, 222})},
        {221, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("41.1", "41.1- Creche", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {222, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("41.2", "41.2- Pré-escola", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {})},
        {223, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("42", "42- ENSINO FUNDAMENTAL", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {224, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("43", "43- ENSINO MÉDIO", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {225, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("44", "44- ENSINO SUPERIOR", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {226, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("45", "45- ENSINO PROFISSIONAL NÃO INTEGRADO AO ENSINO REGULAR", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {227, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("46", "46- TOTAL DAS DESPESAS CUSTEADAS COM RECEITAS ADICIONAIS PARA FINANCIAMENTO DO ENSINO (41+42+43+44+45)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Totalizadora, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {220, 223, 224, 225, 226})}
    }

    ''' <summary>
    ''' Rules for quadro 14, expenses funded by additional receipts, which pass 12 as the first
    ''' integer, as quadro 15 also does. All rows share the first array and a 33-entry second array:
    ''' fifteen "0.1." codes, seventeen "0.2." codes (the extra two being .111. and .150.), and
    ''' "GASTOS.EDU". The first string lists 3.08 to 3.16 codes with a row suffix. The second
    ''' repeats it and appends a 3.24 code and one or two 2.xx.00 codes. Suffixes are .02 Creche,
    ''' .03 Pré-escola, .01 Fundamental, .04 Médio, .06 Superior (only 3.14 to 3.16) and .05
    ''' Profissional. Row 227 totals 220 and 223 to 226.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {221, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                        "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                        "GASTOS.EDU"}, 12, 0, "3.08.02 3.09.02 3.10.02 3.11.02 3.12.02 3.13.02 3.14.02 3.15.02 3.16.02", "3.08.02 3.09.02 3.10.02 3.11.02 3.12.02 3.13.02 3.14.02 3.15.02 3.16.02 3.24.02 2.22.00")},
                {222, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                        "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                        "GASTOS.EDU"}, 12, 0, "3.08.03 3.09.03 3.10.03 3.11.03 3.12.03 3.13.03 3.14.03 3.15.03 3.16.03", "3.08.03 3.09.03 3.10.03 3.11.03 3.12.03 3.13.03 3.14.03 3.15.03 3.16.03 3.24.03 2.23.00")},
                {223, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                        "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                        "GASTOS.EDU"}, 12, 0, "3.08.01 3.09.01 3.10.01 3.11.01 3.12.01 3.13.01 3.14.01 3.15.01 3.16.01", "3.08.01 3.09.01 3.10.01 3.11.01 3.12.01 3.13.01 3.14.01 3.15.01 3.16.01 3.24.01 2.21.00")},
                {224, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                        "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                        "GASTOS.EDU"}, 12, 0, "3.08.04 3.09.04 3.10.04 3.11.04 3.12.04 3.13.04 3.14.04 3.15.04 3.16.04", "3.08.04 3.09.04 3.10.04 3.11.04 3.12.04 3.13.04 3.14.04 3.15.04 3.16.04 3.24.04 2.05.00")},
                {225, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                        "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                        "GASTOS.EDU"}, 12, 0, "3.14.06 3.15.06 3.16.06", "3.14.06 3.15.06 3.16.06 3.24.06 2.06.00")},
                {226, funCriaListaRegra({"3.", "", "4.", "", "DESPESA", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                        "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                        "GASTOS.EDU"}, 12, 0, "3.08.05 3.09.05 3.10.05 3.11.05 3.12.05 3.13.05 3.14.05 3.15.05 3.16.05", "3.08.05 3.09.05 3.10.05 3.11.05 3.12.05 3.13.05 3.14.05 3.15.05 3.16.05 3.24.05 2.07.00 2.20.00")}
            }

    ''' <summary>
    ''' Subtract rules for quadro 14, one per leaf 221 to 226. Only the first array differs from the
    ''' additive rules: the six ".71." codes replace "3.", "4." and "DESPESA". The second array
    ''' (including "GASTOS.EDU"), the integer 12 and both string arguments are copied unchanged. So
    ''' row 224 still carries "3.08.04" through "3.16.04", followed by "3.24.04 2.05.00". This
    ''' differs from quadros 4 and 9, where the exclusions move or drop string codes. An edit to a
    ''' row's code strings here therefore has to be repeated in two places.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {221, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                         "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                         "GASTOS.EDU"}, 12, 0, "3.08.02 3.09.02 3.10.02 3.11.02 3.12.02 3.13.02 3.14.02 3.15.02 3.16.02", "3.08.02 3.09.02 3.10.02 3.11.02 3.12.02 3.13.02 3.14.02 3.15.02 3.16.02 3.24.02 2.22.00")},
                {222, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                         "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                         "GASTOS.EDU"}, 12, 0, "3.08.03 3.09.03 3.10.03 3.11.03 3.12.03 3.13.03 3.14.03 3.15.03 3.16.03", "3.08.03 3.09.03 3.10.03 3.11.03 3.12.03 3.13.03 3.14.03 3.15.03 3.16.03 3.24.03 2.23.00")},
                {223, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                         "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                         "GASTOS.EDU"}, 12, 0, "3.08.01 3.09.01 3.10.01 3.11.01 3.12.01 3.13.01 3.14.01 3.15.01 3.16.01", "3.08.01 3.09.01 3.10.01 3.11.01 3.12.01 3.13.01 3.14.01 3.15.01 3.16.01 3.24.01 2.21.00")},
                {224, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                         "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                         "GASTOS.EDU"}, 12, 0, "3.08.04 3.09.04 3.10.04 3.11.04 3.12.04 3.13.04 3.14.04 3.15.04 3.16.04", "3.08.04 3.09.04 3.10.04 3.11.04 3.12.04 3.13.04 3.14.04 3.15.04 3.16.04 3.24.04 2.05.00")},
                {225, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                         "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                         "GASTOS.EDU"}, 12, 0, "3.14.06 3.15.06 3.16.06", "3.14.06 3.15.06 3.16.06 3.24.06 2.06.00")},
                {226, funCriaListaRegra({"3.1.71.", "", "3.2.71.", "", "3.3.71.", "", "4.4.71.", "", "4.5.71.", "", "4.6.71.", ""}, {"0.1.001.", "0.1.120.", "0.1.121.", "0.1.122.", "0.1.123.", "0.1.124.", "0.1.125.", "0.1.130.", "0.1.140.", "0.1.190.", "0.1.530.", "0.1.540.", "0.1.550.", "0.1.920.", "0.1.990.",
                                                                                                                                         "0.2.001.", "0.2.111.", "0.2.120.", "0.2.121.", "0.2.122.", "0.2.123.", "0.2.124.", "0.2.125.", "0.2.130.", "0.2.140.", "0.2.150.", "0.2.190.", "0.2.530.", "0.2.540.", "0.2.550.", "0.2.920.", "0.2.990.",
                                                                                                                                         "GASTOS.EDU"}, 12, 0, "3.08.05 3.09.05 3.10.05 3.11.05 3.12.05 3.13.05 3.14.05 3.15.05 3.16.05", "3.08.05 3.09.05 3.10.05 3.11.05 3.12.05 3.13.05 3.14.05 3.15.05 3.16.05 3.24.05 2.07.00 2.20.00")}
            }

    'Parametros Quadro 15 - Total Geral das Despesas com Educação
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroTotalGeralDespesasEducacao_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDotacaoAtualizada", 1, New String() {"DOTACAO ATUALIZADA", "7.5.3.1."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasEmpenhadas", -1, New String() {"DESPESA EMPENHADA", "8.5.3.2."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasLiquidadas", -1, New String() {"DESPESA LIQUIDADA", "8.5.3.2.3.", "8.5.3.2.4.", "8.5.3.2.7."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDespesasPagas", -1, New String() {"DESPESA PAGA", "8.5.3.2.4."}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlNaoProcessado", -1, New String() {"A PAGAR NAO PROCESSADO", "8.5.3.2.5.", "8.5.3.2.6."}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroTotalGeralDespesasEducacao_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {230, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("47", "47- TOTAL GERAL DAS DESPESAS COM EDUCAÇÃO (12 + 26 + 46)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {231, 236})},
        {231, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("47.1", "47.1- Despesas Correntes", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {232, 233, 234, 235})},
        {232, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("47.1.1", "47.1.1- Pessoal Ativo", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {233, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("47.1.2", "47.1.2- Pessoal Inativo", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {234, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("47.1.3", "47.1.3-Transferências às instituições comunitárias, confessionais ou filantrópicas sem fins lucrativos", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {235, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("47.1.4", "47.1.4- Outras Despesas Correntes", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {236, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("47.2", "47.2- Despesas de Capital", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel2, {237, 238})},
        {237, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("47.2.1", "47.2.1- Transferências às instituições comunitárias, confessionais ou filantrópicas sem fins lucrativos", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})},
        {238, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("47.2.2", "47.2.2- Outras Despesas de Capital", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.NormalComBordaInferior, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel3, {})}
    }

    ''' <summary>
    ''' Rules for quadro 15, total education expenses. It splits into current expenses (row 231,
    ''' with rows 232 to 235) and capital expenses (row 236, with rows 237 and 238). Row 230 lists
    ''' 231 and 236 as children, while its label reads (12 + 26 + 46). Each leaf starts with a
    ''' category word, the same words used in the quadro 4 and quadro 8 patterns: P_ATIVO,
    ''' P_INATIVO, D_CORR_TRANSF, D_CORR_OUTROS, D_CAPIT_TRANSF or D_CAPIT_OUTROS. Dotted codes
    ''' follow, each given once bare and once prefixed "DESPESA.". All six pass an empty second
    ''' array, 12, and "0.00.00" twice, so the codes alone separate the rows.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {232, funCriaListaRegra({"P_ATIVO", "", "3.1.", "", "DESPESA.3.1.", ""}, {}, 12, 0, "0.00.00", "0.00.00")},
                {233, funCriaListaRegra({"P_INATIVO", "", "3.1.90.01.", "", "3.1.90.03.", "", "3.1.90.91.09.", "", "3.1.90.91.10.", "", "3.1.90.91.12.", "", "3.1.90.91.13.", "", "3.1.90.91.15.", "", "3.1.90.91.16.", "", "3.1.90.91.18.", "", "3.1.90.91.19.", "",
                                                                                                                                        "3.1.90.91.23.", "", "3.1.90.91.24.", "", "3.1.90.91.28.", "", "3.1.90.91.29.", "", "3.1.90.91.30.", "", "3.1.90.91.31.", "", "3.1.90.91.36.", "", "3.1.90.91.37.", "", "3.1.90.92.01.", "", "3.1.90.92.03.", "", "3.1.90.92.59.", "",
                                                                                                                                        "3.1.90.94.03.", "", "3.1.90.94.04.", "", "3.1.90.94.06.", "", "3.1.90.94.13.", "", "3.1.91.92.06.", "", "3.1.91.92.08.", "", "3.1.91.92.10.", "", "3.1.91.92.12.", "",
                                                                                                                                        "DESPESA.3.1.90.01.", "", "DESPESA.3.1.90.03.", "", "DESPESA.3.1.90.91.09.", "", "DESPESA.3.1.90.91.10.", "", "DESPESA.3.1.90.91.12.", "", "DESPESA.3.1.90.91.13.", "", "DESPESA.3.1.90.91.15.", "", "DESPESA.3.1.90.91.16.", "", "DESPESA.3.1.90.91.18.", "", "DESPESA.3.1.90.91.19.", "",
                                                                                                                                        "DESPESA.3.1.90.91.23.", "", "DESPESA.3.1.90.91.24.", "", "DESPESA.3.1.90.91.28.", "", "DESPESA.3.1.90.91.29.", "", "DESPESA.3.1.90.91.30.", "", "DESPESA.3.1.90.91.31.", "", "DESPESA.3.1.90.91.36.", "", "DESPESA.3.1.90.91.37.", "", "DESPESA.3.1.90.92.01.", "", "DESPESA.3.1.90.92.03.", "", "DESPESA.3.1.90.92.59.", "",
                                                                                                                                        "DESPESA.3.1.90.94.03.", "", "DESPESA.3.1.90.94.04.", "", "DESPESA.3.1.90.94.06.", "", "DESPESA.3.1.90.94.13.", "", "DESPESA.3.1.91.92.06.", "", "DESPESA.3.1.91.92.08.", "", "DESPESA.3.1.91.92.10.", "", "DESPESA.3.1.91.92.12.", ""}, {}, 12, 0, "0.00.00", "0.00.00")},
                {234, funCriaListaRegra({"D_CORR_TRANSF", "", "3.3.50.", "", "DESPESA.3.3.50.", ""}, {}, 12, 0, "0.00.00", "0.00.00")},
                {235, funCriaListaRegra({"D_CORR_OUTROS", "", "3.", "", "DESPESA.3.", ""}, {}, 12, 0, "0.00.00", "0.00.00")},
                {237, funCriaListaRegra({"D_CAPIT_TRANSF", "", "4.4.50.", "", "4.5.50.", "", "DESPESA.4.4.50.", "", "DESPESA.4.5.50.", ""}, {}, 12, 0, "0.00.00", "0.00.00")},
                {238, funCriaListaRegra({"D_CAPIT_OUTROS", "", "4.", "", "DESPESA.4.", ""}, {}, 12, 0, "0.00.00", "0.00.00")}
            }

    ''' <summary>
    ''' Subtract rules for quadro 15, present only for rows 232, 235 and 238; rows 233, 234 and 237
    ''' have none. Row 235 adds "3." and its _Subtrair entry names "3.1." (added by row 232) and
    ''' "3.3.50." (added by row 234), plus "3.2.71." and "3.3.71.". Row 238 adds "4." and names
    ''' "4.4.50." and "4.5.50." (added by row 237), plus the capital ".71." codes. Row 232 names
    ''' "3.1.71." and the four "3.1.91.92." codes that row 233 adds. Each code again appears both
    ''' bare and behind "DESPESA.".
    ''' </summary>
    Friend cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {232, funCriaListaRegra({"3.1.71.", "", "3.1.91.92.06.", "", "3.1.91.92.08.", "", "3.1.91.92.10", "", "3.1.91.92.12", "", "DESPESA.3.1.71.", "", "DESPESA.3.1.91.92.06.", "", "DESPESA.3.1.91.92.08.", "", "DESPESA.3.1.91.92.10", "", "DESPESA.3.1.91.92.12", ""}, {}, 12, 0, "0.00.00", "0.00.00")},
                {235, funCriaListaRegra({"3.1.", "", "3.2.71.", "", "3.3.71.", "", "3.3.50.", "", "DESPESA.3.1.", "", "DESPESA.3.2.71.", "", "DESPESA.3.3.71.", "", "DESPESA.3.3.50.", ""}, {}, 12, 0, "0.00.00", "0.00.00")},
                {238, funCriaListaRegra({"4.4.71.", "", "4.5.71.", "", "4.6.71.", "", "4.4.50.", "", "4.5.50.", "", "DESPESA.4.4.71.", "", "DESPESA.4.5.71.", "", "DESPESA.4.6.71.", "", "DESPESA.4.4.50.", "", "DESPESA.4.5.50.", ""}, {}, 12, 0, "0.00.00", "0.00.00")}
            }
    'Parametros Quadro 16 - Disponibilidades por Fonte
    '--------------------------------------------------------------------------------------------------------------------------------------------------------------
    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDisponibilidadeFinanceira", 1, New String() {"DISPONIBILIDADE FINANCEIRA"}, "012"),
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlIngressoRecursos", -1, New String() {}, "012"),
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlPagamentosEfetuados", -1, New String() {"DESPESA PAGA", "RP PAGOS"}, "012"),
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlAjustesPositivos", 1, New String() {"AJUSTE POSITIVO"}, "012"),
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlAjustesNegativos", 1, New String() {"AJUSTE NEGATIVO"}, "012")
        }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
       New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
            {240, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("FUNDEB", "FUNDEB", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
            {241, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("SE", "SALÁRIO EDUCAÇÃO", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
        }

    ''' <summary>
    ''' Rules for quadro 16's auxiliary table. Its rows are keyed 240 and 241, with the text display
    ''' codes "FUNDEB" and "SE" instead of numbers. Row 240 matches the pattern "0" with the eleven
    ''' codes ".112." through ".152.", the groups found across quadros 4, 5 and 12, and passes
    ''' "0.00.00" twice. Row 241 adds "DESPESA." and "RESTOS" patterns and the codes ".120." and
    ''' "GASTOS.EDU". It is the only rule here whose first string is "X.XX.XX", and its second
    ''' string lists five 3.08 codes and five 9.xx codes. Among the columns, "vlIngressoRecursos"
    ''' has no keys, and both adjustment columns carry sign 1.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {240, funCriaListaRegra({"0", ""}, {".112.", ".113.", ".114.", ".115.", ".116.", ".117.", ".118.", ".119.", ".129.", ".151.", ".152."}, 0, 0, "0.00.00", "0.00.00")},
                {241, funCriaListaRegra({"0", "", "DESPESA.", "", "RESTOS", ""}, {".120.", "GASTOS.EDU"}, 0, 0, "X.XX.XX", "3.08.01 3.08.02 3.08.03 3.08.04 3.08.05 9.07.00 9.08.00 9.23.00 9.41.00 9.42.00")}
            }

    ''' <summary>
    ''' Subtract table for the base auxiliary rules, empty. Rows 240 and 241 therefore have no
    ''' exclusions: unlike the expense quadros, no ".71." code is excluded for either row. Lookups
    ''' by 240 or 241 return no entry, and the indexer would throw KeyNotFoundException for both.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC_2022() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlDisponibilidadeFinanceira", 1, New String() {"DISPONIBILIDADE FINANCEIRA"}, "012"),
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlIngressoRecursos", -1, New String() {}, "012"),
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlPagamentosEfetuados", -1, New String() {"DESPESA PAGA", "RP PAGOS"}, "012"),
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlAjustesPositivos", 1, New String() {"AJUSTE POSITIVO"}, "012"),
            New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlAjustesNegativos", 1, New String() {"AJUSTE NEGATIVO"}, "012")
        }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC_2022 As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
       New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
            {240, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("FUNDEB", "FUNDEB", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
            {241, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("SE", "SALÁRIO EDUCAÇÃO", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
        }

    ''' <summary>
    ''' 2022 rules for the auxiliary table. The column array and row dictionary above repeat the
    ''' base ones exactly, so only these rules differ. Row 240 replaces the eleven base codes with
    ''' four: ".540.", ".541.", ".542." and ".543.". Row 241 swaps ".120." for ".550.", so its
    ''' second array goes from {".120.", "GASTOS.EDU"} to {".550.", "GASTOS.EDU"}. Every other
    ''' argument is unchanged, including "X.XX.XX" and the ten-code last string. These and the
    ''' quadro 1 tables are the only _2022 variants, and the ids 240 and 241 are shared with the
    ''' base version.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Sem_MSC_2022 As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) From
            {   {240, funCriaListaRegra({"0", ""}, {".540.", ".541.", ".542.", ".543."}, 0, 0, "0.00.00", "0.00.00")},
                {241, funCriaListaRegra({"0", "", "DESPESA.", "", "RESTOS", ""}, {".550.", "GASTOS.EDU"}, 0, 0, "X.XX.XX", "3.08.01 3.08.02 3.08.03 3.08.04 3.08.05 9.07.00 9.08.00 9.23.00 9.41.00 9.42.00")}
            }

    ''' <summary>
    ''' 2022 subtract table for the auxiliary data, empty like the base one. Across the four
    ''' auxiliary rule dictionaries, base and 2022, only the two additive ones hold entries, each
    ''' with exactly the keys 240 and 241. Switching between variants therefore changes only the
    ''' second-array codes of those two rows.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair_Sem_MSC_2022 As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
            = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

    'Colunas Fixas do Quadro
    Friend cntListaRelColComContaQuadroDisponibilidadeFinanceira_Sem_MSC() As DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC = New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC() {
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlFUNDEB", 1, New String() {}, "012"),
        New DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC("vlSalarioEducacao", 1, New String() {}, "012")
    }

    'Tabela com as definições para a identificação de cada linha do quadro
    Friend cntDicLinhaQuadroDisponibilidadeFinanceira_Sem_MSC As Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) =
        New Dictionary(Of Integer, DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC) From {
        {250, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("48", "48- DISPONIBILIDADE FINANCEIRA EM 31 DE DEZEMBRO DE ", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {251, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("49", "49- (+) INGRESSO DE RECURSOS ATÉ O BIMESTRE (orçamentário)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {252, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("50", "50- (-) PAGAMENTOS EFETUADOS ATÉ O BIMESTRE (orçamentário e restos a pagar)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {253, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("51", "51- (=) DISPONIBILIDADE FINANCEIRA ATÉ O BIMESTRE", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {254, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("52", "52- (+) AJUSTES POSITIVOS (RETENÇÕES E OUTROS VALORES EXTRAORÇAMENTÁRIOS)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {255, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("53", "53- (-) AJUSTES NEGATIVOS (OUTROS VALORES EXTRAORÇAMENTÁRIOS)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.Normal, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})},
        {256, New DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC("54", "54- (=) SALDO FINANCEIRO CONCILIADO (Saldo Bancário)", FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC.NormalComBordaInferior, NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC.Nivel1, {})}
    }

    ''' <summary>
    ''' Rule table for the main quadro 16, empty. Its two columns, "vlFUNDEB" and
    ''' "vlSalarioEducacao", have no keys, and its seven rows 250 to 256 (display numbers 48 to 54)
    ''' have no children. By label text, rows 48, 49, 50, 52 and 53 correspond in order to the five
    ''' auxiliary columns: availability, receipts, payments, positive adjustments and negative
    ''' adjustments. Rows 51 and 54 are the "(=)" lines and have no auxiliary column of their own.
    ''' Nothing in these tables links the two structures beyond that text.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))
    ''' <summary>
    ''' Subtract table for the main quadro 16, empty, and the last field of the module. Every
    ''' quadro, including both 2022 variants, declares both an additive and a _Subtrair rule
    ''' dictionary, even when both are empty. Code that fetches the pair for any quadro therefore
    ''' finds two initialized instances, unless one of these Friend fields has been reassigned at
    ''' run time.
    ''' </summary>
    Friend cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Subtrair_Sem_MSC As Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)) _
        = New Dictionary(Of Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC))

End Module
