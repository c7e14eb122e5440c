' Fills, once, the module's configuration tables for each quadro of the report. Each quadro gets a
' source tuple (a Boolean plus source strings), a list of complemento codes, and
' DetColQuadroNatureza columns that tie an output column to a sign, a flag and account prefixes.
' It also gets a DetLinhaQuadro row dictionary keyed by row number, and two rule dictionaries
' built by funCriaListaRegra, one of them named for subtraction. The tables come in three
' generations: unsuffixed, 21 and 22. Parent and total rows name their children by row number, so
' each row table is a small tree. The locals lDet and listaNatureza are rebound to a new
' dictionary before each table, so no two fields share an instance.
Partial Module ConstantesSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Runs as the module's shared initializer. The runtime calls it once, before the first access
    ''' to any member of the module, so every field below is set before any reader sees it.
    ''' Dictionary.Add throws ArgumentException on a repeated key. Such an exception reaches the
    ''' caller as a TypeInitializationException and leaves the whole module unusable for the rest of
    ''' the process. A single duplicate row number in any table therefore breaks every quadro, not
    ''' just the one being edited.
    ''' </summary>
    Sub New()

        '-------------------------QUADRO RECEITA PP
        cntListaFonteRecursoQuadroReceitaPP = New Tuple(Of Boolean, String())(True, {".410."})

        'complemento da fonte
        cntListaComplementoFonteQuadroReceitaPP = New List(Of Integer)

        'Lista da relação da coluna com as contas
        cntListaRelColComContaQuadroReceita =
            { _
             New DetColQuadroNatureza("vlReceitaPrevistaInicial",
                  1, False, {"5.2.1.1."}), _
             New DetColQuadroNatureza("vlReceitaPrevistaAtualizada",
                  1, False, {"5.2.1.1.", "5.2.1.2."}), _
             New DetColQuadroNatureza("vlReceitaArrecadadaLiquidaTotal",
                  -1, False, {"6.2.1.2.", "6.2.1.3."}), _
             New DetColQuadroNatureza("vlRealizadoAnterior",
                  1, True, {"6.2.1.2.", "6.2.1.3."}) _
            }

        ' The column list just above reads 5.2.1.x prefixes with sign 1 for the two forecast
        ' columns. The collected column reads 6.2.1.2. and 6.2.1.3. with sign -1, and
        ' vlRealizadoAnterior reads the same two prefixes with sign 1 and the flag True. Across
        ' this file the flag is True only on columns whose names end in Anterior. Each
        ' DetLinhaQuadro below takes a label, a FormatacaoLinha, a NivelLinha and, for parent rows
        ' only, an array of child row numbers.
        Dim lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        ' Row 21 is the Nivel1 subtotal marked (I), and its five children are the Nivel2 groups
        ' 22, 31, 40, 44 and 45. In this table every child number is also a key of the same
        ' dictionary. A row without a child array is a leaf, and its value comes from the rule
        ' tables built further down.
        lDet.Add(21, New DetLinhaQuadro("RECEITAS CORRENTES (I)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {22, 31, 40, 44, 45}))
        ' Row 22 groups two Nivel3 subtotals, 23 (Civil) and 27 (Militar), and each of those
        ' groups three Nivel4 leaves. The tree is four levels deep here, e.g. 21 → 22 → 23 → 24,
        ' and NivelLinha steps down by one at each level.
        lDet.Add(22, New DetLinhaQuadro("Receita de Contribuições dos Segurados", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {23, 27}))
        lDet.Add(23, New DetLinhaQuadro("Civil", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel3, {24, 25, 26}))
        ' Leaves 24 to 26 are filled by the rule entries with the same keys below. The labels
        ' Ativo, Inativo and Pensionista repeat under all four Nivel3 subtotals, so rows are told
        ' apart only by their numeric keys, never by label.
        lDet.Add(24, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(25, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(26, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(27, New DetLinhaQuadro("Militar", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel3, {28, 29, 30}))
        lDet.Add(28, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(29, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(30, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        ' The patronal Militar subtotal mirrors row 27 under the patronal group. Its leaves 37 to
        ' 39 get 7.2.1.8. copies of their account strings in the rules below, which the segurado
        ' Militar leaves 28 to 30 do not.
        lDet.Add(31, New DetLinhaQuadro("Receita de Contribuições Patronais", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {32, 36}))
        lDet.Add(32, New DetLinhaQuadro("Civil", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel3, {33, 34, 35}))
        lDet.Add(33, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(34, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(35, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(36, New DetLinhaQuadro("Militar", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel3, {37, 38, 39}))
        lDet.Add(37, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(38, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(39, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        ' The three leaves of Receita Patrimonial overlap in the rules below. Row 43 takes the
        ' broad 1.3. while 41 and 42 take 1.3.1. and 1.3.2., and the subtraction table lists those
        ' two strings again under row 43.
        lDet.Add(40, New DetLinhaQuadro("Receita Patrimonial", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {41, 42, 43}))
        lDet.Add(41, New DetLinhaQuadro("Receitas Imobiliárias", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(42, New DetLinhaQuadro("Receitas de Valores Mobiliários", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(43, New DetLinhaQuadro("Outras Receitas Patrimoniais", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        ' Row 44 has no child array, so it is a leaf even though it sits at Nivel2 with
        ' LinhaDestacada formatting. Its only rule is the 1.6. prefix.
        lDet.Add(44, New DetLinhaQuadro("Receita de Serviços", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2))
        lDet.Add(45, New DetLinhaQuadro("Outras Receitas Correntes", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {46, 47, 48}))
        lDet.Add(46, New DetLinhaQuadro("Compensação Previdenciária do RGPS para o RPPS", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        ' Row 47 carries the marker (II) that the grand total's label formula refers to. It is
        ' counted under row 45 like its siblings, and the total below also lists it, as -47.
        lDet.Add(47, New DetLinhaQuadro("Aportes Periódicos para Amortização de Déficit Atuarial do RPPS (II)¹", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(48, New DetLinhaQuadro("Demais Receitas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(49, New DetLinhaQuadro("RECEITAS DE CAPITAL (III)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {50, 51, 52}))
        lDet.Add(50, New DetLinhaQuadro("Alienação de Bens, Direitos e Ativos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(51, New DetLinhaQuadro("Amortização de Empréstimos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(52, New DetLinhaQuadro("Outras Receitas de Capital", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        ' The total is keyed by the constant cntiLinhaReceitaPP rather than a literal, so its
        ' value must differ from keys 21 to 52 above for Add to succeed. The children {21, 49,
        ' -47} follow the label formula I + III - II: 21 is (I), 49 is (III), and the minus sign
        ' on 47 matches the minus on (II). The same constant is also a row key, with another
        ' label, in the PP 21 and PP 22 expense tables. Changing its value therefore moves rows in
        ' all three tables.
        lDet.Add(cntiLinhaReceitaPP, New DetLinhaQuadro("TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (IV) = (I + III - II)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {21, 49, -47}))
        ' The dictionary goes to its field as built. lDet is bound to a new dictionary before the
        ' next row table, so this instance stays with cntDicLinhaQuadroReceitaPP alone.
        cntDicLinhaQuadroReceitaPP = lDet

        ' This is the rule table for the PP revenue quadro, keyed by leaf row numbers from the
        ' table above. Parents such as 21, 23 or 45 have no entry. Each funCriaListaRegra call
        ' receives one flat String array laid out as consecutive pairs: an account string, then a
        ' second string that is empty in most pairs.
        Dim listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Row 24 takes four pairs. Its account strings differ from those of rows 25 and 26 only in
        ' the last group. Within the 1.2.1.8.01. and 1.2.1.8.02. families, last groups 1 and 4 go
        ' to row 24, 2 and 5 to row 25, and 3 and 6 to row 26, so each string lands in exactly one
        ' of the three leaves.
        listaNatureza.Add(24, funCriaListaRegra({"1.2.1.8.01.1.", _
                                                 "", _
                                                 "1.2.1.8.01.4.", _
                                                 "", _
                                                 "1.2.1.8.02.1.", _
                                                 "", _
                                                 "1.2.1.8.02.4.", _
                                                 ""}))
        listaNatureza.Add(25, funCriaListaRegra({"1.2.1.8.01.2.", _
                                                 "", _
                                                 "1.2.1.8.01.5.", _
                                                 "", _
                                                 "1.2.1.8.02.2.", _
                                                 "", _
                                                 "1.2.1.8.02.5.", _
                                                 ""}))
        listaNatureza.Add(26, funCriaListaRegra({"1.2.1.8.01.3.", _
                                                 "", _
                                                 "1.2.1.8.01.6.", _
                                                 "", _
                                                 "1.2.1.8.02.3.", _
                                                 "", _
                                                 "1.2.1.8.02.6.", _
                                                 ""}))
        ' The segurado Militar leaves 28 to 30 use the same last-group split over the 1.2.1.8.05.
        ' and 1.2.1.8.06. families, with two pairs each instead of four.
        listaNatureza.Add(28, funCriaListaRegra({"1.2.1.8.05.1.", _
                                                 "", _
                                                 "1.2.1.8.06.1.", _
                                                 ""}))
        listaNatureza.Add(29, funCriaListaRegra({"1.2.1.8.05.2.", _
                                                 "", _
                                                 "1.2.1.8.06.2.", _
                                                 ""}))
        listaNatureza.Add(30, funCriaListaRegra({"1.2.1.8.05.3.", _
                                                 "", _
                                                 "1.2.1.8.06.3.", _
                                                 ""}))
        ' The patronal Civil leaves 33 to 35 add a 7.2.1.8. copy of every 1.2.1.8. string, giving
        ' eight pairs per row. The split by last group is the same as for the segurado rows: 1 and
        ' 4, 2 and 5, 3 and 6.
        listaNatureza.Add(33, funCriaListaRegra({"1.2.1.8.03.1.", _
                                                 "", _
                                                 "1.2.1.8.03.4.", _
                                                 "", _
                                                 "1.2.1.8.04.1.", _
                                                 "", _
                                                 "1.2.1.8.04.4.", _
                                                 "", _
                                                 "7.2.1.8.03.1.", _
                                                 "", _
                                                 "7.2.1.8.03.4.", _
                                                 "", _
                                                 "7.2.1.8.04.1.", _
                                                 "", _
                                                 "7.2.1.8.04.4.", _
                                                 ""}))
        listaNatureza.Add(34, funCriaListaRegra({"1.2.1.8.03.2.", _
                                                 "", _
                                                 "1.2.1.8.03.5.", _
                                                 "", _
                                                 "1.2.1.8.04.2.", _
                                                 "", _
                                                 "1.2.1.8.04.5.", _
                                                 "", _
                                                 "7.2.1.8.03.2.", _
                                                 "", _
                                                 "7.2.1.8.03.5.", _
                                                 "", _
                                                 "7.2.1.8.04.2.", _
                                                 "", _
                                                 "7.2.1.8.04.5.", _
                                                 ""}))
        listaNatureza.Add(35, funCriaListaRegra({"1.2.1.8.03.3.", _
                                                 "", _
                                                 "1.2.1.8.03.6.", _
                                                 "", _
                                                 "1.2.1.8.04.3.", _
                                                 "", _
                                                 "1.2.1.8.04.6.", _
                                                 "", _
                                                 "7.2.1.8.03.3.", _
                                                 "", _
                                                 "7.2.1.8.03.6.", _
                                                 "", _
                                                 "7.2.1.8.04.3.", _
                                                 "", _
                                                 "7.2.1.8.04.6.", _
                                                 ""}))
        ' The patronal Militar leaves use the 07 and 08 families, each with a matching 7.2.1.8.
        ' copy, for four pairs per row.
        listaNatureza.Add(37, funCriaListaRegra({"1.2.1.8.07.1.", _
                                                 "", _
                                                 "1.2.1.8.08.1.", _
                                                 "", _
                                                 "7.2.1.8.07.1.", _
                                                 "", _
                                                 "7.2.1.8.08.1.", _
                                                 ""}))
        listaNatureza.Add(38, funCriaListaRegra({"1.2.1.8.07.2.", _
                                                 "", _
                                                 "1.2.1.8.08.2.", _
                                                 "", _
                                                 "7.2.1.8.07.2.", _
                                                 "", _
                                                 "7.2.1.8.08.2.", _
                                                 ""}))
        listaNatureza.Add(39, funCriaListaRegra({"1.2.1.8.07.3.", _
                                                 "", _
                                                 "1.2.1.8.08.3.", _
                                                 "", _
                                                 "7.2.1.8.07.3.", _
                                                 "", _
                                                 "7.2.1.8.08.3.", _
                                                 ""}))
        ' Rows 41 to 43 overlap: every account string beginning 1.3.1. or 1.3.2. also begins 1.3.,
        ' which is row 43's prefix. The subtraction table lists exactly 1.3.1. and 1.3.2. under
        ' row 43, so these three lists and that entry have to change together. Example: an account
        ' 1.3.2.x matches row 42 here and row 43's 1.3., and 1.3.2. appears in row 43's
        ' subtraction entry.
        listaNatureza.Add(41, funCriaListaRegra({"1.3.1.", _
                                                 ""}))
        listaNatureza.Add(42, funCriaListaRegra({"1.3.2.", _
                                                 ""}))
        listaNatureza.Add(43, funCriaListaRegra({"1.3.", _
                                                 ""}))
        listaNatureza.Add(44, funCriaListaRegra({"1.6.", _
                                                 ""}))
        ' Rows 46 and 47 take narrow 1.9.9.0. strings that also begin with row 48's 1.9. or 7.9..
        ' The subtraction entry for row 48 repeats all three of their account strings.
        listaNatureza.Add(46, funCriaListaRegra({"1.9.9.0.03.", _
                                                 ""}))
        listaNatureza.Add(47, funCriaListaRegra({"1.9.9.0.01.1.", _
                                                 "", _
                                                 "7.9.9.0.01.1.", _
                                                 ""}))
        ' Row 48 is the first rule here with non-empty second strings. Besides 1.9. and 7.9., it
        ' pairs the capital prefix 2. with each of .2, .4, .5, .6, .7 and .8. The same six second
        ' strings come back in the subtraction table under rows 50, 51 and 52. A change to this
        ' list of six therefore has to be repeated in all four places.
        listaNatureza.Add(48, funCriaListaRegra({"1.9.", _
                               "", _
                               "7.9.", _
                               "", _
                               "2.", _
                               ".2", _
                               "2.", _
                               ".4", _
                               "2.", _
                               ".5", _
                               "2.", _
                               ".6", _
                               "2.", _
                               ".7", _
                               "2.", _
                               ".8"}))
        ' Rows 50 and 51 take 2.2. and 2.3., while row 52 takes the broad 2., which also begins
        ' both of them. The subtraction table below lists 2.2. and 2.3. under row 52.
        listaNatureza.Add(50, funCriaListaRegra({"2.2.", _
                                                 ""}))
        listaNatureza.Add(51, funCriaListaRegra({"2.3.", _
                                                 ""}))
        listaNatureza.Add(52, funCriaListaRegra({"2.", _
                                                 ""}))
        ' listaNatureza is stored as built and then bound to a new dictionary for the subtraction
        ' table. Adding to it without New would make both fields point at one instance and mix the
        ' two rule sets.
        cntDicListaNaturezaQuadroReceitaPP = listaNatureza

        'subtrair
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' The subtraction table for the PP revenue quadro uses the same row keys as the rule
        ' table. Each entry lists account strings that also belong to a sibling row or to row 48.
        ' Row 43's entry is exactly the two prefixes of rows 41 and 42.
        listaNatureza.Add(43, funCriaListaRegra({"1.3.1.", _
                                                 "", _
                                                 "1.3.2.", _
                                                 ""}))
        ' Row 48's entry is the union of rows 46 and 47: 1.9.9.0.03. from row 46 and both
        ' 1.9.9.0.01.1. strings from row 47. All three begin with 1.9. or 7.9., which row 48 takes
        ' as a whole.
        listaNatureza.Add(48, funCriaListaRegra({"1.9.9.0.03.", _
                                                 "", _
                                                 "1.9.9.0.01.1.", _
                                                 "", _
                                                 "7.9.9.0.01.1.", _
                                                 ""}))
        ' Rows 50 and 51 list their own prefix paired with the six second strings that row 48
        ' pairs with 2.. For example, (2.2., .4) is listed here while row 48 holds (2., .4).
        listaNatureza.Add(50, funCriaListaRegra({"2.2.", _
                               ".2", _
                               "2.2.", _
                               ".4", _
                               "2.2.", _
                               ".5", _
                               "2.2.", _
                               ".6", _
                               "2.2.", _
                               ".7", _
                               "2.2.", _
                               ".8"}))
        listaNatureza.Add(51, funCriaListaRegra({"2.3.", _
                               ".2", _
                               "2.3.", _
                               ".4", _
                               "2.3.", _
                               ".5", _
                               "2.3.", _
                               ".6", _
                               "2.3.", _
                               ".7", _
                               "2.3.", _
                               ".8"}))
        ' Row 52's entry has two parts: the prefixes of siblings 50 and 51 (2.2. and 2.3.), and
        ' the six (2., .x) pairs that row 48 holds. Example: an account under 2.3. matches row 51
        ' and row 52's broad 2., and 2.3. is listed here.
        listaNatureza.Add(52, funCriaListaRegra({"2.2.", _
                                                 "", _
                                                 "2.3.", _
                                                 "", _
                                                 "2.", _
                                                 ".2", _
                                                 "2.", _
                                                 ".4", _
                                                 "2.", _
                                                 ".5", _
                                                 "2.", _
                                                 ".6", _
                                                 "2.", _
                                                 ".7", _
                                                 "2.", _
                                                 ".8"}))
        cntDicListaNaturezaQuadroReceitaPP_Subtrair = listaNatureza

        '-------------------------QUADRO DESPESA PP
        cntListaFonteRecursoQuadroDespesaPP = New Tuple(Of Boolean, String())(True, {".410."})

        'complemento da fonte
        cntListaComplementoFonteQuadroDespesaPP = New List(Of Integer) From {0, _
                                                       1111, 1121, 1122, 1123, 1124, _
                                                       1125, 1131, 1132, 1141, 1151 _
                                                       }

        'Lista da relação da coluna com as contas
        cntListaRelColComContaQuadroDespesa =
            { _
             New DetColQuadroNatureza("vlDotacaoInicial",
                  1, False, {"5.2.2.1.1."}), _
             New DetColQuadroNatureza("vlDotacaoAtualizada",
                  1, False, {"5.2.2.1.1.", "5.2.2.1.2.", "5.2.2.1.9."}), _
             New DetColQuadroNatureza("vlDespesasEmpenhadasAtual",
                  -1, False, {"6.2.2.1.3."}), _
             New DetColQuadroNatureza("vlDespesasEmpenhadasAnterior",
                  1, True, {"6.2.2.1.3.00."}), _
             New DetColQuadroNatureza("vlDespesasLiquidadasAtual",
                  -1, False, {"6.2.2.1.3.03.", "6.2.2.1.3.04.", "6.2.2.1.3.07."}), _
             New DetColQuadroNatureza("vlDespesasLiquidadasAnterior",
                  1, True, {"6.2.2.1.3.03.", "6.2.2.1.3.04.", "6.2.2.1.3.07."}), _
      New DetColQuadroNatureza("vlNaoProcessadoAtual",
                  -1, False, {"6.2.2.1.3.05.", "6.2.2.1.3.06."}), _
      New DetColQuadroNatureza("vlNaoProcessadoAnterior",
                  1, True, {"6.2.2.1.3.05.", "6.2.2.1.3.06."}) _
      }

        ' The expense column list above has eight columns. Each Atual column reads its prefixes
        ' with sign -1 and flag False, and each Anterior column reads with sign 1 and flag True.
        ' vlDespesasEmpenhadasAnterior reads 6.2.2.1.3.00., while its Atual partner reads the
        ' wider 6.2.2.1.3.. The complemento list above starts with 0, followed by ten codes from
        ' 1111 to 1151.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        ' There are three Nivel1 groups, 63 (Civil), 67 (Militar) and 71 (Outras), each with
        ' Nivel2 leaves. These row numbers share no key with the revenue table above, though
        ' nothing requires that, since each quadro owns its own dictionary.
        lDet.Add(63, New DetLinhaQuadro("Benefícios - Civil", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {64, 65, 66}))
        lDet.Add(64, New DetLinhaQuadro("Aposentadorias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(65, New DetLinhaQuadro("Pensões", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(66, New DetLinhaQuadro("Outros Benefícios Previdenciários", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(67, New DetLinhaQuadro("Benefícios - Militar", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {68, 69, 70}))
        lDet.Add(68, New DetLinhaQuadro("Reformas", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(69, New DetLinhaQuadro("Pensões", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(70, New DetLinhaQuadro("Outros Benefícios Previdenciários", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(71, New DetLinhaQuadro("Outras Despesas Previdenciárias", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {72, 73}))
        lDet.Add(72, New DetLinhaQuadro("Compensação Previdenciária do RPPS para o RGPS", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(73, New DetLinhaQuadro("Demais Despesas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        ' The total is keyed by cntiLinhaDespesaPP and sums the three groups 63, 67 and 71. Unlike
        ' the revenue total, none of its children carries a minus sign.
        lDet.Add(cntiLinhaDespesaPP, New DetLinhaQuadro("TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (V)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {63, 67, 71}))
        cntDicLinhaQuadroDespesaPP = lDet

        'mapear as contas e nivel contabil para cada linha
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        ' Aposentadorias take the prefix 3.1.90.01. plus six longer strings under 3.1.90.91.,
        ' 3.1.90.92. and 3.1.90.94.. Some strings end in a dot and some, such as 3.1.90.91.09, do
        ' not. Row 65 takes the parallel set for pensions, and the strings of the two rows never
        ' repeat each other.
        listaNatureza.Add(64, funCriaListaRegra({"3.1.90.01.", _
            "", _
            "3.1.90.91.09", _
            "", _
            "3.1.90.91.15", _
            "", _
            "3.1.90.91.23", _
"", _
"3.1.90.91.28", _
"", _
"3.1.90.92.01", _
"", _
"3.1.90.94.03", _
            ""}))
        listaNatureza.Add(65, funCriaListaRegra({"3.1.90.03.", _
            "", _
            "3.1.90.91.10", _
            "", _
            "3.1.90.91.16", _
            "", _
            "3.1.90.91.30", _
"", _
"3.1.90.91.36", _
"", _
"3.1.90.92.03", _
"", _
"3.1.90.92.59", _
"", _
"3.1.90.94.13", _
            ""}))
        ' Outros Benefícios Previdenciários for Civil takes 3.1.90.05. and the single string
        ' 3.1.90.92.05.
        listaNatureza.Add(66, funCriaListaRegra({"3.1.90.05.", _
            "", _
            "3.1.90.92.05", _
            ""}))
        ' The Militar leaves 68 and 69 take only longer strings under 3.1.90.91. and 3.1.90.94..
        ' No element-level prefix is given, unlike rows 64 and 65, and row 70 has no rule entry in
        ' this table.
        listaNatureza.Add(68, funCriaListaRegra({"3.1.90.91.12", _
            "", _
            "3.1.90.91.18", _
            "", _
            "3.1.90.91.24", _
            "", _
            "3.1.90.91.29", _
"", _
"3.1.90.94.04", _
            ""}))
        listaNatureza.Add(69, funCriaListaRegra({"3.1.90.91.13", _
            "", _
            "3.1.90.91.19", _
            "", _
            "3.1.90.91.31", _
            "", _
            "3.1.90.91.37", _
            "", _
"3.1.90.94.06", _
            ""}))
        ' Row 72 takes 3.3.90.98. and 3.3.91.98.. The current-year 22 expense tables use
        ' 3.3.90.86. and 3.3.91.86. for their compensation rows instead.
        listaNatureza.Add(72, funCriaListaRegra({"3.3.90.98.", _
            "", _
            "3.3.91.98.", _
            ""}))

        ' Row 73 does not take the broad 3.1.90. prefix. It lists the .99 strings of 3.1.90.91.,
        ' 3.1.90.92. and 3.1.90.94. plus 28 other 3.1.x. prefixes, none of which repeats a string
        ' of rows 64 to 72. The PP expense subtraction table below is empty. The 21 and 22 tables
        ' take the opposite route for rows 56 and 143: the broad 3.1.90. plus a subtraction entry.
        listaNatureza.Add(73, funCriaListaRegra({"3.1.90.91.99", _
          "", _
          "3.1.90.92.99", _
          "", _
          "3.1.90.94.99", _
          "", _
          "3.1.20.", _
          "", _
          "3.1.22.", _
          "", _
          "3.1.30.", _
          "", _
          "3.1.31.", _
          "", _
          "3.1.32.", _
          "", _
          "3.1.35.", _
          "", _
          "3.1.36.", _
          "", _
          "3.1.40.", _
          "", _
          "3.1.41.", _
          "", _
          "3.1.42.", _
          "", _
          "3.1.45.", _
          "", _
          "3.1.46.", _
          "", _
          "3.1.50.", _
          "", _
          "3.1.60.", _
          "", _
          "3.1.67.", _
          "", _
          "3.1.70.", _
          "", _
          "3.1.71.", _
          "", _
          "3.1.72.", _
          "", _
          "3.1.73.", _
          "", _
          "3.1.74.", _
          "", _
          "3.1.75.", _
          "", _
          "3.1.76.", _
          "", _
          "3.1.80.", _
          "", _
          "3.1.91.", _
          "", _
          "3.1.93.", _
          "", _
          "3.1.95.", _
          "", _
          "3.1.96.", _
          "", _
          "3.1.99.", _
          ""}))
        cntDicListaNaturezaQuadroDespesaPP = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        ' The PP expense subtraction field gets an empty dictionary rather than Nothing. The field
        ' is therefore always set after initialization, and a key lookup on it simply finds no
        ' entry.
        cntDicListaNaturezaQuadroDespesaPP_Subtrair = listaNatureza

        'mapear as linhas para as colunas do arquivo do Simplificado com as contas do reovi
        cntDicListaColunaFormulaResultado = New Dictionary(Of String, Tuple(Of String, String)) From {
          {"vlDotacaoInicial", New System.Tuple(Of String, String)("vlReceitaPrevistaInicial", "vlDotacaoInicial")},
          {"vlDotacaoAtualizada", New System.Tuple(Of String, String)("vlReceitaPrevistaAtualizada", "vlDotacaoAtualizada")},
          {"vlDespesasEmpenhadasAtual", New System.Tuple(Of String, String)("vlReceitaArrecadadaLiquidaTotal", "vlDespesasEmpenhadasAtual")},
          {"vlDespesasEmpenhadasAnterior", New System.Tuple(Of String, String)("vlRealizadoAnterior", "vlDespesasEmpenhadasAnterior")},
          {"vlDespesasLiquidadasAtual", New System.Tuple(Of String, String)("vlReceitaArrecadadaLiquidaTotal", "vlDespesasLiquidadasAtual")},
          {"vlDespesasLiquidadasAnterior", New System.Tuple(Of String, String)("vlRealizadoAnterior", "vlDespesasLiquidadasAnterior")}
        }

        '-------------------------QUADRO RPPS EM EXERCÍCIOS ANTERIORES
        'Lista das fontes que serão consideradas na consulta
        cntListaFonteRecursoQuadroRPPSExercicioAnteriorPP = New Tuple(Of Boolean, String())(False, {})

        'complemento da fonte
        cntListaComplementoFonteQuadroRPPSExercicioAnteriorPP = New List(Of Integer)

        'Lista da relação da coluna com as contas
        cntListaRelColComContaQuadroRPPSExercicioAnteriorPP =
            { _
             New DetColQuadroNatureza("vlPrevisaoOrcamentariaAnteriores",
                  1, False, {"5.2.1.1."}) _
            }

        ' The map just above pairs each expense column name with a Tuple of revenue column and
        ' expense column. vlReceitaArrecadadaLiquidaTotal serves as Item1 for both Atual expense
        ' columns, and the two vlNaoProcessado columns have no entry. The quadro that follows has
        ' a single row 84 labelled VALOR. Its one column reads 5.2.1.1. with sign 1, its source
        ' tuple is False with an empty array, and its complemento list is empty.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(84, New DetLinhaQuadro("VALOR", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroRPPSExercicioAnteriorPP = lDet

        'mapear as contas e nivel contabil para cada linha
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        ' Row 84's only pair is the account string 9.9.9. with an empty second string, and its
        ' subtraction table is empty.
        listaNatureza.Add(84, funCriaListaRegra({"9.9.9.", _
        ""}))
        cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP_Subtrair = listaNatureza

        '-------------------------QUADRO RESERVA ORCAMENTARIA RPPS
        'Lista das fontes que serão consideradas na consulta
        cntListaFonteRecursoQuadroOrcamentariaRPPSPP = New Tuple(Of Boolean, String())(False, {})

        'complemento da fonte
        cntListaComplementoFonteQuadroOrcamentariaRPPSPP = New List(Of Integer)

        'Lista da relação da coluna com as contas
        cntListaRelColComContaQuadroOrcamentariaRPPSPP =
            { _
             New DetColQuadroNatureza("vlReservaOrcamentariaRPPS",
                  1, False, {"5.2.2.1.1."}) _
            }

        ' The reserve quadro has the same single-row shape, with row 93 and the column
        ' vlReservaOrcamentariaRPPS reading 5.2.2.1.1. with sign 1.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(93, New DetLinhaQuadro("VALOR", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroOrcamentariaRPPSPP = lDet

        'mapear as contas e nivel contabil para cada linha
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        ' This call passes two trailing integers, 99 and 997, to funCriaListaRegra. Elsewhere in
        ' this file the three-argument calls use 0 with 272 or 0 with 274, and all other calls
        ' pass only the String array.
        listaNatureza.Add(93, funCriaListaRegra({"9.9.99.99.99", _
        ""}, 99, 997))
        cntDicListaNaturezaQuadroOrcamentariaRPPSPP = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        cntDicListaNaturezaQuadroOrcamentariaRPPSPP_Subtrair = listaNatureza

        '-------------------------QUADRO APORTE DE RECURSOS PARA O RPPS
        'Lista das fontes que serão consideradas na consulta
        cntListaFonteRecursoQuadroAporteRecRPPSPP = New Tuple(Of Boolean, String())(False, {})

        'Lista da relação da coluna com as contas
        cntListaRelColQuadroAporteRecRPPS = _
            { _
             New DetColQuadroNatureza("vlAporte", -1, False) _
            }

        ' The aporte column above uses the three-argument DetColQuadroNatureza form: sign -1, flag
        ' False and no account array. For this quadro, account strings appear only in the row
        ' rules below, which go to fields named ListaConta rather than ListaNatureza. All four
        ' rows are flat Nivel1 leaves, with no total row.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(102, New DetLinhaQuadro("Plano de Amortização - Contribuição Patronal Suplementar", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(103, New DetLinhaQuadro("Plano de Amortização - Aporte Periódico de Valores Predefinidos", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(104, New DetLinhaQuadro("Outros Aportes para o RPPS", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(105, New DetLinhaQuadro("Recursos para Cobertura de Déficit Financeiro", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroAporteRecRPPSPP = lDet

        'mapear as contas e nivel contabil para cada linha
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        ' Rows 102, 103 and 105 each take one string under 4.5.1.3.2.02.. Row 104 takes
        ' 4.5.1.3.2.02.99 and the whole 4.5.1.3.2.99. group.
        listaNatureza.Add(102, funCriaListaRegra({"4.5.1.3.2.02.05", _
        ""}))
        listaNatureza.Add(103, funCriaListaRegra({"4.5.1.3.2.02.02", _
        ""}))
        listaNatureza.Add(104, funCriaListaRegra({"4.5.1.3.2.02.99", _
        "", "4.5.1.3.2.99.", _
        ""}))
        listaNatureza.Add(105, funCriaListaRegra({"4.5.1.3.2.02.01", _
        ""}))
        cntDicListaContaQuadroAporteRecRPPSPP = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        cntDicListaContaQuadroAporteRecRPPSPP_Subtrair = listaNatureza

        '-------------------------BENS DIREITOS FUNDO EM CAPITALIZACAO RPPS
        'Lista das fontes que serão consideradas na consulta
        cntListaFonteRecursoQuadroBensDireitosRPPS = New Tuple(Of Boolean, String())(True, {".410."})

        'Lista da relação da coluna com as contas
        cntListaRelColQuadroBensDireitosRPPS =
            { _
             New DetColQuadroNatureza("vlBensDireitosAtual", 1, False), _
             New DetColQuadroNatureza("vlBensDireitosAnterior", 1, True) _
            }

        ' The bens e direitos columns above both have sign 1 and no account array: Atual with flag
        ' False, Anterior with flag True. The source tuple is True with .410.. All three rows here
        ' come from one filtered rule table. The 21 and 22 versions instead split them between a
        ' filtered table and a Regra2 table.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(115, New DetLinhaQuadro("Caixa e Equivalentes de Caixa", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(116, New DetLinhaQuadro("Investimentos e Aplicações", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(117, New DetLinhaQuadro("Outros Bens e Direitos", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroBensDireitosRPPS = lDet

        'mapear as contas e nivel contabil para cada linha
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Caixa takes two prefixes, 1.1.1.1.1.06. and 1.1.1.1.1.50.. The 22 versions narrow the
        ' first to a single string ending in 03, 02 or 04, one per fund, and replace the second.
        listaNatureza.Add(115, funCriaListaRegra({"1.1.1.1.1.06.", _
        "", _
        "1.1.1.1.1.50.", _
        ""}))
        ' Row 116 takes ten prefixes from the 1.1.4.1.1., 1.1.4.9.1. and 1.2.2. groups. The 21
        ' version, row 98, takes this same list plus 1.1.4.1.1.08. and 1.1.4.1.1.16..
        listaNatureza.Add(116, funCriaListaRegra({"1.1.4.1.1.09.", _
"", _
"1.1.4.1.1.10.", _
"", _
"1.1.4.1.1.11.", _
"", _
"1.1.4.1.1.12.", _
"", _
"1.1.4.1.1.13.", _
"", _
"1.1.4.1.1.14.", _
"", _
"1.1.4.9.1.01.", _
"", _
"1.1.4.9.1.03.", _
"", _
"1.2.2.3.", _
"", _
"1.2.2.9.1.03.", _
""}))

        ' Row 117 takes the .07. string of five 1.1.2.4.x. groups plus 1.2.1.1.1.03.03. The 21
        ' version, row 99, adds 1.1.3.6. and 1.2.1.1.2.06.
        listaNatureza.Add(117, funCriaListaRegra({"1.1.2.4.1.07.", _
        "", _
        "1.1.2.4.2.07.", _
        "", _
        "1.1.2.4.3.07.", _
        "", _
        "1.1.2.4.4.07.", _
        "", _
"1.1.2.4.5.07.", _
"", _
"1.2.1.1.1.03.03", _
""}))
        cntDicListaContaQuadroBensDireitosRPPS = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroBensDireitosRPPS_Subtrair = listaNatureza


        '-------------------------QUADRO RECEITA PF
        cntListaFonteRecursoQuadroReceitaPF = New Tuple(Of Boolean, String())(True, {".420."})

        'complemento da fonte
        cntListaComplementoFonteQuadroReceitaPF = New List(Of Integer)

        ' The PF revenue tree repeats the PP revenue tree with new row numbers, the same labels
        ' and the same levels. Outras Receitas Correntes has only two children here, because there
        ' is no aporte row (II). This block assigns no column list; it sets only the .420. source
        ' tuple, an empty complemento list and the row and rule tables.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(127, New DetLinhaQuadro("RECEITAS CORRENTES (VII)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {128, 137, 146, 150, 151}))
        lDet.Add(128, New DetLinhaQuadro("Receita de Contribuições dos Segurados", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {129, 133}))
        lDet.Add(129, New DetLinhaQuadro("Civil", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel3, {130, 131, 132}))
        lDet.Add(130, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(131, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(132, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(133, New DetLinhaQuadro("Militar", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel3, {134, 135, 136}))
        lDet.Add(134, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(135, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(136, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(137, New DetLinhaQuadro("Receita de Contribuições Patronais", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {138, 142}))
        lDet.Add(138, New DetLinhaQuadro("Civil", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel3, {139, 140, 141}))
        lDet.Add(139, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(140, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(141, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(142, New DetLinhaQuadro("Militar", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel3, {143, 144, 145}))
        lDet.Add(143, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(144, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(145, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel4))
        lDet.Add(146, New DetLinhaQuadro("Receita Patrimonial", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {147, 148, 149}))
        lDet.Add(147, New DetLinhaQuadro("Receitas Imobiliárias", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(148, New DetLinhaQuadro("Receitas de Valores Mobiliários", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(149, New DetLinhaQuadro("Outras Receitas Patrimoniais", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(150, New DetLinhaQuadro("Receita de Serviços", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2))
        lDet.Add(151, New DetLinhaQuadro("Outras Receitas Correntes", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {152, 153}))
        lDet.Add(152, New DetLinhaQuadro("Compensação Previdenciária do RGPS para o RPPS", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(153, New DetLinhaQuadro("Demais Receitas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(154, New DetLinhaQuadro("RECEITAS DE CAPITAL (VIII)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {155, 156, 157}))
        lDet.Add(155, New DetLinhaQuadro("Alienação de Bens, Direitos e Ativos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(156, New DetLinhaQuadro("Amortização de Empréstimos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(157, New DetLinhaQuadro("Outras Receitas de Capital", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        ' The PF total is keyed by cntiLinhaReceitaPF, so that constant must differ from literal
        ' keys 127 to 157. Its label formula is VII + VIII, matching the children {127, 154}, and
        ' none of them is negative.
        lDet.Add(cntiLinhaReceitaPF, New DetLinhaQuadro("TOTAL DAS RECEITAS PREVIDENCIÁRIAS RPPS - (IX) = (VII + VIII)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {127, 154}))
        cntDicLinhaQuadroReceitaPF = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' The PF rule rows use the same account strings as their PP counterparts: 130 matches 24,
        ' 139 matches 33, 147 matches 41, and so on. The two quadros are separated by their source
        ' tuples, .420. here against .410. for PP.
        listaNatureza.Add(130, funCriaListaRegra({"1.2.1.8.01.1.", _
                                                 "", _
                                                 "1.2.1.8.01.4.", _
                                                 "", _
                                                 "1.2.1.8.02.1.", _
                                                 "", _
                                                 "1.2.1.8.02.4.", _
                                                 ""}))
        listaNatureza.Add(131, funCriaListaRegra({"1.2.1.8.01.2.", _
                                                 "", _
                                                 "1.2.1.8.01.5.", _
                                                 "", _
                                                 "1.2.1.8.02.2.", _
                                                 "", _
                                                 "1.2.1.8.02.5.", _
                                                 ""}))
        listaNatureza.Add(132, funCriaListaRegra({"1.2.1.8.01.3.", _
                                                 "", _
                                                 "1.2.1.8.01.6.", _
                                                 "", _
                                                 "1.2.1.8.02.3.", _
                                                 "", _
                                                 "1.2.1.8.02.6.", _
                                                 ""}))
        listaNatureza.Add(134, funCriaListaRegra({"1.2.1.8.05.1.", _
                                                 "", _
                                                 "1.2.1.8.06.1.", _
                                                 ""}))
        listaNatureza.Add(135, funCriaListaRegra({"1.2.1.8.05.2.", _
                                                 "", _
                                                 "1.2.1.8.06.2.", _
                                                 ""}))
        listaNatureza.Add(136, funCriaListaRegra({"1.2.1.8.05.3.", _
                                                 "", _
                                                 "1.2.1.8.06.3.", _
                                                 ""}))
        listaNatureza.Add(139, funCriaListaRegra({"1.2.1.8.03.1.", _
                                                 "", _
                                                 "1.2.1.8.03.4.", _
                                                 "", _
                                                 "1.2.1.8.04.1.", _
                                                 "", _
                                                 "1.2.1.8.04.4.", _
                                                 "", _
                                                 "7.2.1.8.03.1.", _
                                                 "", _
                                                 "7.2.1.8.03.4.", _
                                                 "", _
                                                 "7.2.1.8.04.1.", _
                                                 "", _
                                                 "7.2.1.8.04.4.", _
                                                 ""}))
        listaNatureza.Add(140, funCriaListaRegra({"1.2.1.8.03.2.", _
                                                 "", _
                                                 "1.2.1.8.03.5.", _
                                                 "", _
                                                 "1.2.1.8.04.2.", _
                                                 "", _
                                                 "1.2.1.8.04.5.", _
                                                 "", _
                                                 "7.2.1.8.03.2.", _
                                                 "", _
                                                 "7.2.1.8.03.5.", _
                                                 "", _
                                                 "7.2.1.8.04.2.", _
                                                 "", _
                                                 "7.2.1.8.04.5.", _
                                                 ""}))
        listaNatureza.Add(141, funCriaListaRegra({"1.2.1.8.03.3.", _
                                                 "", _
                                                 "1.2.1.8.03.6.", _
                                                 "", _
                                                 "1.2.1.8.04.3.", _
                                                 "", _
                                                 "1.2.1.8.04.6.", _
                                                 "", _
                                                 "7.2.1.8.03.3.", _
                                                 "", _
                                                 "7.2.1.8.03.6.", _
                                                 "", _
                                                 "7.2.1.8.04.3.", _
                                                 "", _
                                                 "7.2.1.8.04.6.", _
                                                 ""}))
        listaNatureza.Add(143, funCriaListaRegra({"1.2.1.8.07.1.", _
                                                 "", _
                                                 "1.2.1.8.08.1.", _
                                                 "", _
                                                 "7.2.1.8.07.1.", _
                                                 "", _
                                                 "7.2.1.8.08.1.", _
                                                 ""}))
        listaNatureza.Add(144, funCriaListaRegra({"1.2.1.8.07.2.", _
                                                 "", _
                                                 "1.2.1.8.08.2.", _
                                                 "", _
                                                 "7.2.1.8.07.2.", _
                                                 "", _
                                                 "7.2.1.8.08.2.", _
                                                 ""}))
        listaNatureza.Add(145, funCriaListaRegra({"1.2.1.8.07.3.", _
                                                 "", _
                                                 "1.2.1.8.08.3.", _
                                                 "", _
                                                 "7.2.1.8.07.3.", _
                                                 "", _
                                                 "7.2.1.8.08.3.", _
                                                 ""}))
        listaNatureza.Add(147, funCriaListaRegra({"1.3.1.", _
                                                 ""}))
        listaNatureza.Add(148, funCriaListaRegra({"1.3.2.", _
                                                 ""}))
        listaNatureza.Add(149, funCriaListaRegra({"1.3.", _
                                                 ""}))
        listaNatureza.Add(150, funCriaListaRegra({"1.6.", _
                                                 ""}))
        ' Row 152 takes 1.9.9.0.03., the only 1.9.9.0. string in this table. Row 153's subtraction
        ' entry below lists this one string and nothing from an aporte row.
        listaNatureza.Add(152, funCriaListaRegra({"1.9.9.0.03.", _
                                                 ""}))
        ' Row 153 matches PP row 48 exactly, including the six (2., .x) pairs. PF rows 155 and 157
        ' carry the same second strings in the subtraction table.
        listaNatureza.Add(153, funCriaListaRegra({"1.9.", _
                               "", _
                               "7.9.", _
                               "", _
                               "2.", _
                               ".2", _
                               "2.", _
                               ".4", _
                               "2.", _
                               ".5", _
                               "2.", _
                               ".6", _
                               "2.", _
                               ".7", _
                               "2.", _
                               ".8"}))
        listaNatureza.Add(155, funCriaListaRegra({"2.2.", _
                                                 ""}))
        listaNatureza.Add(156, funCriaListaRegra({"2.3.", _
                                                 ""}))
        listaNatureza.Add(157, funCriaListaRegra({"2.", _
                                                 ""}))
        cntDicListaNaturezaQuadroReceitaPF = listaNatureza

        'subtrair
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' The PF subtraction table lists rows 147 and 148 under row 149, as in PP. Row 155 lists
        ' 2.2. with the six second strings. This table has no entry for row 156, while the PP
        ' table has one for its counterpart, row 51.
        listaNatureza.Add(149, funCriaListaRegra({"1.3.1.", _
                                                 "", _
                                                 "1.3.2.", _
                                                 ""}))
        listaNatureza.Add(153, funCriaListaRegra({"1.9.9.0.03.", _
                                                 ""}))
        listaNatureza.Add(155, funCriaListaRegra({"2.2.", _
                               ".2", _
                               "2.2.", _
                               ".4", _
                               "2.2.", _
                               ".5", _
                               "2.2.", _
                               ".6", _
                               "2.2.", _
                               ".7", _
                               "2.2.", _
                               ".8"}))
        ' Row 157's entry is the same as PP row 52's: the siblings 2.2. and 2.3., plus the six
        ' (2., .x) pairs held by row 153.
        listaNatureza.Add(157, funCriaListaRegra({"2.2.", _
                                                 "", _
                                                 "2.3.", _
                                                 "", _
                                                 "2.", _
                                                 ".2", _
                                                 "2.", _
                                                 ".4", _
                                                 "2.", _
                                                 ".5", _
                                                 "2.", _
                                                 ".6", _
                                                 "2.", _
                                                 ".7", _
                                                 "2.", _
                                                 ".8"}))
        cntDicListaNaturezaQuadroReceitaPF_Subtrair = listaNatureza

        '-------------------------QUADRO DESPESA PF
        cntListaFonteRecursoQuadroDespesaPF = New Tuple(Of Boolean, String())(True, {".420."})

        'complemento da fonte
        cntListaComplementoFonteQuadroDespesaPF = New List(Of Integer) From {0, _
                                                       2111, 2121, 2122, 2123, 2124, _
                                                       2125, 2131, 2132, 2141, 2151 _
                                                       }

        'DESPESAS
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        ' The PF complemento list above holds 0 and ten codes from 2111 to 2151, which follow the
        ' PP list's pattern with 2 in place of the leading 1. Groups 168 and 172 hold the Civil
        ' and Militar benefit leaves with the same labels as PP rows 63 to 70.
        lDet.Add(168, New DetLinhaQuadro("Benefícios - Civil", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {169, 170, 171}))
        lDet.Add(169, New DetLinhaQuadro("Aposentadorias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(170, New DetLinhaQuadro("Pensões", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(171, New DetLinhaQuadro("Outros Benefícios Previdenciários", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(172, New DetLinhaQuadro("Benefícios - Militar", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {173, 174, 175}))
        lDet.Add(173, New DetLinhaQuadro("Reformas", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(174, New DetLinhaQuadro("Pensões", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(175, New DetLinhaQuadro("Outros Benefícios Previdenciários", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        ' This group row is keyed by cntiLinhaReceitaADM22, and its second child is
        ' cntiLinhaDespesaADM21. Both constants are also keys, with other labels, in the ADM 21
        ' and ADM 22 tables, so changing either value moves rows there too. Each value must also
        ' avoid the literal keys 168 to 179 used in this dictionary.
        lDet.Add(cntiLinhaReceitaADM22, New DetLinhaQuadro("Outras Despesas Previdenciárias", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {177, cntiLinhaDespesaADM21}))
        lDet.Add(177, New DetLinhaQuadro("Compensação Previdenciária do RPPS para o RGPS", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(cntiLinhaDespesaADM21, New DetLinhaQuadro("Demais Despesas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        ' Total 179 sums the two benefit groups and the group keyed by cntiLinhaReceitaADM22. None
        ' of its children is negative.
        lDet.Add(179, New DetLinhaQuadro("TOTAL DAS DESPESAS PREVIDENCIÁRIAS RPPS (X)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {168, 172, cntiLinhaReceitaADM22}))
        cntDicLinhaQuadroDespesaPF = lDet

        'mapear as contas e nivel contabil para cada linha
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        ' Rules 169 to 175 repeat PP rows 64 to 70 string for string. The only difference between
        ' the two quadros lies in the .420. source tuple and the 2xxx complemento codes.
        listaNatureza.Add(169, funCriaListaRegra({"3.1.90.01.", _
            "", _
            "3.1.90.91.09", _
            "", _
            "3.1.90.91.15", _
            "", _
            "3.1.90.91.23", _
"", _
"3.1.90.91.28", _
"", _
"3.1.90.92.01", _
"", _
"3.1.90.94.03", _
            ""}))
        listaNatureza.Add(170, funCriaListaRegra({"3.1.90.03.", _
            "", _
            "3.1.90.91.10", _
            "", _
            "3.1.90.91.16", _
            "", _
            "3.1.90.91.30", _
"", _
"3.1.90.91.36", _
"", _
"3.1.90.92.03", _
"", _
"3.1.90.92.59", _
"", _
"3.1.90.94.13", _
            ""}))
        listaNatureza.Add(171, funCriaListaRegra({"3.1.90.05.", _
            "", _
            "3.1.90.92.05", _
            ""}))
        listaNatureza.Add(173, funCriaListaRegra({"3.1.90.91.12", _
            "", _
            "3.1.90.91.18", _
            "", _
            "3.1.90.91.24", _
            "", _
            "3.1.90.91.29", _
"", _
"3.1.90.94.04", _
            ""}))
        listaNatureza.Add(174, funCriaListaRegra({"3.1.90.91.13", _
            "", _
            "3.1.90.91.19", _
            "", _
            "3.1.90.91.31", _
            "", _
            "3.1.90.91.37", _
            "", _
"3.1.90.94.06", _
            ""}))
        listaNatureza.Add(177, funCriaListaRegra({"3.3.90.98.", _
            "", _
            "3.3.91.98.", _
            ""}))
        ' This rule is keyed by cntiLinhaDespesaADM21 and lands on the leaf declared with that
        ' constant above. It has the same explicit list as PP row 73, never taking the broad
        ' 3.1.90., so its subtraction table stays empty.
        listaNatureza.Add(cntiLinhaDespesaADM21, funCriaListaRegra({"3.1.90.91.99", _
          "", _
          "3.1.90.92.99", _
          "", _
          "3.1.90.94.99", _
          "", _
          "3.1.20.", _
          "", _
          "3.1.22.", _
          "", _
          "3.1.30.", _
          "", _
          "3.1.31.", _
          "", _
          "3.1.32.", _
          "", _
          "3.1.35.", _
          "", _
          "3.1.36.", _
          "", _
          "3.1.40.", _
          "", _
          "3.1.41.", _
          "", _
          "3.1.42.", _
          "", _
          "3.1.45.", _
          "", _
          "3.1.46.", _
          "", _
          "3.1.50.", _
          "", _
          "3.1.60.", _
          "", _
          "3.1.67.", _
          "", _
          "3.1.70.", _
          "", _
          "3.1.71.", _
          "", _
          "3.1.72.", _
          "", _
          "3.1.73.", _
          "", _
          "3.1.74.", _
          "", _
          "3.1.75.", _
          "", _
          "3.1.76.", _
          "", _
          "3.1.80.", _
          "", _
          "3.1.91.", _
          "", _
          "3.1.93.", _
          "", _
          "3.1.95.", _
          "", _
          "3.1.96.", _
          "", _
          "3.1.99.", _
          ""}))
        cntDicListaNaturezaQuadroDespesaPF = listaNatureza

        'Subtração
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        cntDicListaNaturezaQuadroDespesaPF_Subtrair = listaNatureza

        '-------------------------QUADRO APORTE DE RECURSOS PARA O RPPS (PF)
        'Lista das fontes que serão consideradas na consulta
        cntListaFonteRecursoQuadroAporteRecRPPSPF = New Tuple(Of Boolean, String())(False, {})

        ' The PF aporte rows are keyed by cntiLinhaDespesaADM22 and the literal 190. Both take
        ' strings under 4.5.1.3.2.01., and this block assigns no column list, only the source
        ' tuple False with an empty array.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(cntiLinhaDespesaADM22, New DetLinhaQuadro("Recursos para Cobertura de Insuficiências Financeiras", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(190, New DetLinhaQuadro("Recursos para Formação de Reserva", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroAporteRecRPPSPF = lDet

        'mapear as contas e nivel contabil para cada linha
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        ' The first row takes 4.5.1.3.2.01.01 and 4.5.1.3.2.01.99. Row 190 takes only
        ' 4.5.1.3.2.01.02.
        listaNatureza.Add(cntiLinhaDespesaADM22, funCriaListaRegra({"4.5.1.3.2.01.01", _
        "", "4.5.1.3.2.01.99", _
        ""}))
        listaNatureza.Add(190, funCriaListaRegra({"4.5.1.3.2.01.02", _
        ""}))
        cntDicListaContaQuadroAporteRecRPPSPF = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        cntDicListaContaQuadroAporteRecRPPSPF_Subtrair = listaNatureza

        '-------------------------QUADRO RECEITAS DO RPPS

        'Lista das fontes que serão consideradas na consulta
        cntListaFonteRecursoQuadroReceitaADM = New Tuple(Of Boolean, String())(True, {".430."})

        'complemento da fonte
        cntListaComplementoFonteQuadroReceitaADM = New List(Of Integer)

        ' Administration revenue uses source .430.. It has one leaf, 200, and a total keyed by
        ' cntiLinhaReceitaADM whose only child is 200, so the total always equals row 200.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(200, New DetLinhaQuadro("RECEITAS CORRENTES", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaReceitaADM, New DetLinhaQuadro("TOTAL DAS RECEITAS DA ADMINISTRAÇÃO RPPS - (XII)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {200}))
        cntDicLinhaQuadroReceitaADM = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Row 200 takes every 1. and 7. account string plus the six (2., .x) pairings the
        ' catch-all current-revenue rows use, and nothing is subtracted. The same constant
        ' cntiLinhaReceitaADM later keys an expense row of the Prev 21 quadro and a bens e
        ' direitos row of the 22 generation.
        listaNatureza.Add(200, funCriaListaRegra({"1.", _
                                                 "", _
                                                 "7.", _
                                                 "", _
                                                 "2.", _
                                                 ".2", _
                                                 "2.", _
                                                 ".4", _
                                                 "2.", _
                                                 ".5", _
                                                 "2.", _
                                                 ".6", _
                                                 "2.", _
                                                 ".7", _
                                                 "2.", _
                                                 ".8"}))
        cntDicListaNaturezaQuadroReceitaADM = listaNatureza

        'subtrair
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        cntDicListaNaturezaQuadroReceitaADM_Subtrair = listaNatureza

        '-------------------------QUADRO DESPESAS DO RPPS
        'Lista das fontes que serão consideradas na consulta
        cntListaFonteRecursoQuadroDespesaADM = New Tuple(Of Boolean, String())(True, {".430."})

        'complemento da fonte
        cntListaComplementoFonteQuadroDespesaADM = New List(Of Integer)

        ' Administration expense has leaf 211, which takes all of 3., and a capital leaf keyed by
        ' cntiLinhaReceitaPrev22, which takes all of 4.. The total lists both. The ADM 21 and ADM
        ' 22 versions split current expense (XIII) into two Nivel2 children instead.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(211, New DetLinhaQuadro("DESPESAS CORRENTES (XIII)", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaReceitaPrev22, New DetLinhaQuadro("DESPESAS DE CAPITAL (XIV)", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaDespesaADM, New DetLinhaQuadro("TOTAL DAS DESPESAS DA ADMINISTRAÇÃO RPPS (XV) = (XIII + XIV)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {211, cntiLinhaReceitaPrev22}))
        cntDicLinhaQuadroDespesaADM = lDet

        'mapear as contas e nivel contabil para cada linha
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        listaNatureza.Add(211, funCriaListaRegra({"3.", _
        ""}))

        listaNatureza.Add(cntiLinhaReceitaPrev22, funCriaListaRegra({"4.", _
          ""}))
        cntDicListaNaturezaQuadroDespesaADM = listaNatureza

        'Subtração
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))

        cntDicListaNaturezaQuadroDespesaADM_Subtrair = listaNatureza

        '-------------------------QUADRO RECEITA PP 21
        cntListaFonteRecursoQuadroReceitaPP21 = New Tuple(Of Boolean, String())(True, {".410."})

        'complemento da fonte
        cntListaComplementoFonteQuadroReceitaPP21 = New List(Of Integer)

        'Lista da relação da coluna com as contas
        cntListaRelColComContaQuadroReceita21 =
            { _
             New DetColQuadroNatureza("vlReceitaPrevistaAtualizada",
                  1, False, {"5.2.1.1.", "5.2.1.2."}), _
             New DetColQuadroNatureza("vlReceitaArrecadadaLiquidaTotal",
                  -1, False, {"6.2.1.2.", "6.2.1.3."}) _
            }

        ' Receita PP 21 drops the Civil/Militar level: the segurado and patronal groups have
        ' Ativo, Inativo and Pensionista as direct Nivel3 leaves. Row numbers restart at 20 and
        ' overlap the older PP table without conflict, because each quadro has its own dictionary.
        ' The column list above keeps only the updated forecast column and the collected column.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(20, New DetLinhaQuadro("RECEITAS CORRENTES (I)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {21, 25, 29, 33, 34}))
        lDet.Add(21, New DetLinhaQuadro("Receita de Contribuições dos Segurados", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {22, 23, 24}))
        lDet.Add(22, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(23, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(24, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(25, New DetLinhaQuadro("Receita de Contribuições Patronais", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {26, 27, 28}))
        lDet.Add(26, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(27, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(28, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(29, New DetLinhaQuadro("Receita Patrimonial", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {30, 31, 32}))
        lDet.Add(30, New DetLinhaQuadro("Receitas Imobiliárias", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(31, New DetLinhaQuadro("Receitas de Valores Mobiliários", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(32, New DetLinhaQuadro("Outras Receitas Patrimoniais", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(33, New DetLinhaQuadro("Receita de Serviços", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2))
        lDet.Add(34, New DetLinhaQuadro("Outras Receitas Correntes", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {35, 36, 37}))
        lDet.Add(35, New DetLinhaQuadro("Compensação Financeira entre os regimes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(36, New DetLinhaQuadro("Aportes Periódicos para Amortização de Déficit Atuarial do RPPS (II)¹", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(37, New DetLinhaQuadro("Demais Receitas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(38, New DetLinhaQuadro("RECEITAS DE CAPITAL (III)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {39, 40, 41}))
        lDet.Add(39, New DetLinhaQuadro("Alienação de Bens, Direitos e Ativos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(40, New DetLinhaQuadro("Amortização de Empréstimos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(41, New DetLinhaQuadro("Outras Receitas de Capital", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        ' Total 42 keeps the PP formula I + III - II with the children {20, 38, -36}, where 36 is
        ' the aporte leaf marked (II).
        lDet.Add(42, New DetLinhaQuadro("TOTAL DAS RECEITAS DO FUNDO EM CAPITALIZAÇÃO - (IV) = (I+III-II)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {20, 38, -36}))
        cntDicLinhaQuadroReceitaPP21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' The segurado leaves reuse the older Civil segurado strings. The patronal leaves 26 to 28
        ' take the older Civil patronal lists, including their 7.2.1.8. copies. The older Militar
        ' families 1.2.1.8.05. to 1.2.1.8.08. have no rule in this table.
        listaNatureza.Add(22, funCriaListaRegra({"1.2.1.8.01.1.", "", "1.2.1.8.01.4.", "", "1.2.1.8.02.1.", "", "1.2.1.8.02.4.", ""}))
        listaNatureza.Add(23, funCriaListaRegra({"1.2.1.8.01.2.", "", "1.2.1.8.01.5.", "", "1.2.1.8.02.2.", "", "1.2.1.8.02.5.", ""}))
        listaNatureza.Add(24, funCriaListaRegra({"1.2.1.8.01.3.", "", "1.2.1.8.01.6.", "", "1.2.1.8.02.3.", "", "1.2.1.8.02.6.", ""}))
        listaNatureza.Add(26, funCriaListaRegra({"1.2.1.8.03.1.", "", "1.2.1.8.03.4.", "", "1.2.1.8.04.1.", "", "1.2.1.8.04.4.", "", "7.2.1.8.03.1.", "", "7.2.1.8.03.4.", "", "7.2.1.8.04.1.", "", "7.2.1.8.04.4.", ""}))
        listaNatureza.Add(27, funCriaListaRegra({"1.2.1.8.03.2.", "", "1.2.1.8.03.5.", "", "1.2.1.8.04.2.", "", "1.2.1.8.04.5.", "", "7.2.1.8.03.2.", "", "7.2.1.8.03.5.", "", "7.2.1.8.04.2.", "", "7.2.1.8.04.5.", ""}))
        listaNatureza.Add(28, funCriaListaRegra({"1.2.1.8.03.3.", "", "1.2.1.8.03.6.", "", "1.2.1.8.04.3.", "", "1.2.1.8.04.6.", "", "7.2.1.8.03.3.", "", "7.2.1.8.03.6.", "", "7.2.1.8.04.3.", "", "7.2.1.8.04.6.", ""}))
        listaNatureza.Add(30, funCriaListaRegra({"1.3.1.", ""}))
        listaNatureza.Add(31, funCriaListaRegra({"1.3.2.", ""}))
        listaNatureza.Add(32, funCriaListaRegra({"1.3.", ""}))
        listaNatureza.Add(33, funCriaListaRegra({"1.6.", ""}))
        ' Rows 35 to 41 repeat the older rows 46 to 52 string for string, so the same overlap
        ' pattern between the catch-all rows and their siblings holds here.
        listaNatureza.Add(35, funCriaListaRegra({"1.9.9.0.03.", ""}))
        listaNatureza.Add(36, funCriaListaRegra({"1.9.9.0.01.1.", "", "7.9.9.0.01.1.", ""}))
        listaNatureza.Add(37, funCriaListaRegra({"1.9.", "", "7.9.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        listaNatureza.Add(39, funCriaListaRegra({"2.2.", ""}))
        listaNatureza.Add(40, funCriaListaRegra({"2.3.", ""}))
        listaNatureza.Add(41, funCriaListaRegra({"2.", ""}))
        cntDicListaNaturezaQuadroReceitaPP21 = listaNatureza

        'subtrair
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' The subtraction entries follow the older PP pattern. Row 32 lists rows 30 and 31, and
        ' row 37 lists rows 35 and 36. The capital rows 39 to 41 carry the (2.x, .x) pairings,
        ' with the same six second strings that row 37 pairs with 2..
        listaNatureza.Add(32, funCriaListaRegra({"1.3.1.", "", "1.3.2.", ""}))
        listaNatureza.Add(37, funCriaListaRegra({"1.9.9.0.03.", "", "1.9.9.0.01.1.", "", "7.9.9.0.01.1.", ""}))
        listaNatureza.Add(39, funCriaListaRegra({"2.2.", ".2", "2.2.", ".4", "2.2.", ".5", "2.2.", ".6", "2.2.", ".7", "2.2.", ".8"}))
        listaNatureza.Add(40, funCriaListaRegra({"2.3.", ".2", "2.3.", ".4", "2.3.", ".5", "2.3.", ".6", "2.3.", ".7", "2.3.", ".8"}))
        listaNatureza.Add(41, funCriaListaRegra({"2.2.", "", "2.3.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        cntDicListaNaturezaQuadroReceitaPP_Subtrair21 = listaNatureza

        '-------------------------QUADRO DESPESA PP 21
        cntListaFonteRecursoQuadroDespesaPP21 = New Tuple(Of Boolean, String())(True, {".410."})

        'complemento da fonte
        cntListaComplementoFonteQuadroDespesaPP21 = New List(Of Integer)

        'Lista da relação da coluna com as contas
        cntListaRelColComContaQuadroDespesa21 =
            { _
             New DetColQuadroNatureza("vlDotacaoAtualizada",
                  1, False, {"5.2.2.1.1.", "5.2.2.1.2.", "5.2.2.1.9."}), _
             New DetColQuadroNatureza("vlDespesasEmpenhadasAtual",
                  -1, False, {"6.2.2.1.3."}), _
             New DetColQuadroNatureza("vlDespesasLiquidadasAtual",
                  -1, False, {"6.2.2.1.3.03.", "6.2.2.1.3.04.", "6.2.2.1.3.07."}), _
             New DetColQuadroNatureza("vlDespesasPagas",
                  -1, False, {"6.2.2.1.3.04."}), _
             New DetColQuadroNatureza("vlNaoProcessadoAtual",
                  -1, False, {"6.2.2.1.3.05.", "6.2.2.1.3.06."}) _
            }

        ' The expense columns above add vlDespesasPagas on 6.2.2.1.3.04., a string also in the
        ' liquidadas list. Benefit group 51 has two leaves: 52, and the one keyed by
        ' cntiLinhaReceitaPP, which is also the key of the older PP revenue total.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(51, New DetLinhaQuadro("Benefícios", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {52, cntiLinhaReceitaPP}))
        lDet.Add(52, New DetLinhaQuadro("Aposentadorias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(cntiLinhaReceitaPP, New DetLinhaQuadro("Pensões por Morte", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(54, New DetLinhaQuadro("Outras Despesas Previdenciárias", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {55, 56}))
        lDet.Add(55, New DetLinhaQuadro("Compensação Financeira entre os regimes", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(56, New DetLinhaQuadro("Demais Despesas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(57, New DetLinhaQuadro("TOTAL DAS DESPESAS DO FUNDO EM CAPITALIZAÇÃO (V)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {51, 54}))
        cntDicLinhaQuadroDespesaPP21 = lDet

        'mapear as contas e nivel contabil para cada linha
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Rows 52 and cntiLinhaReceitaPP take the same lists as the older Aposentadorias and
        ' Pensões rows. There is no separate Militar benefit group in this generation.
        listaNatureza.Add(52, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}))
        listaNatureza.Add(cntiLinhaReceitaPP, funCriaListaRegra({"3.1.90.03.", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}))
        listaNatureza.Add(55, funCriaListaRegra({"3.3.90.98.", "", "3.3.91.98.", ""}))
        ' Row 56 takes the broad 3.1.90., the 28 other 3.1.x. prefixes of the older row 73, and
        ' 3.3.91.39.. Example: 3.1.90.91.15 begins with 3.1.90., so it matches row 56 as well as
        ' row 52, and it is one of the strings in row 56's subtraction entry below.
        listaNatureza.Add(56, funCriaListaRegra({"3.1.90.", "", "3.1.20.", "", "3.1.22.", "", "3.1.30.", "", "3.1.31.", "", "3.1.32.", "", "3.1.35.", "", "3.1.36.", "", "3.1.40.", "", "3.1.41.", "", "3.1.42.", "", "3.1.45.", "", "3.1.46.", "", "3.1.50.", "", "3.1.60.", "", "3.1.67.", "", "3.1.70.", "", "3.1.71.", "", "3.1.72.", "", "3.1.73.", "", "3.1.74.", "", "3.1.75.", "", "3.1.76.", "", "3.1.80.", "", "3.1.91.", "", "3.1.93.", "", "3.1.95.", "", "3.1.96.", "", "3.1.99.", "", "3.3.91.39.", ""}))
        cntDicListaNaturezaQuadroDespesaPP21 = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' This entry is the exact union of the lists of rows 52 and cntiLinhaReceitaPP, fifteen
        ' strings in all. An account string added to either benefit row belongs here as well, so
        ' that the benefit rows and row 56 stay in step.
        listaNatureza.Add(56, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.03.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}))
        cntDicListaNaturezaQuadroDespesaPP_Subtrair21 = listaNatureza

        'despesas de exercícios anteriores
        cntListaFonteRecursoQuadroDespesaExPP21 = New Tuple(Of Boolean, String())(False, {".410.", ".420.", ".430.", ".460."})

        'complemento da fonte
        cntListaComplementoFonteQuadroDespesaExPP21 = New List(Of Integer) From {1111, 1121, 1122, 1123, 1124, _
                                                       1125, 1131, 1132, 1141, 1151}

        ' The exercícios anteriores rule table for PP 21 uses the source tuple False with four
        ' source strings, and a complemento list that drops the leading 0 of the older PP list.
        ' Rows 52 and cntiLinhaReceitaPP reuse the benefit lists with the trailing integers 0 and
        ' 272. Row 54 here is the parent Outras Despesas Previdenciárias rather than a leaf.
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(52, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}, 0, 272))
        listaNatureza.Add(cntiLinhaReceitaPP, funCriaListaRegra({"3.1.90.03.", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}, 0, 272))
        listaNatureza.Add(54, funCriaListaRegra({"3.3.90.98.", "", "3.3.91.98", ""}))
        cntDicListaNaturezaQuadroDespesaExPP21 = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroDespesaPP_SubtrairEx21 = listaNatureza

        ' The 21 column map pairs four expense columns with revenue columns.
        ' vlReceitaArrecadadaLiquidaTotal is Item1 for the empenhadas, liquidadas and pagas
        ' columns, and vlNaoProcessadoAtual has no entry, as in the older map.
        cntDicListaColunaFormulaResultado21 = New Dictionary(Of String, Tuple(Of String, String)) From {
          {"vlDotacaoAtualizada", New System.Tuple(Of String, String)("vlReceitaPrevistaAtualizada", "vlDotacaoAtualizada")},
          {"vlDespesasEmpenhadasAtual", New System.Tuple(Of String, String)("vlReceitaArrecadadaLiquidaTotal", "vlDespesasEmpenhadasAtual")},
          {"vlDespesasLiquidadasAtual", New System.Tuple(Of String, String)("vlReceitaArrecadadaLiquidaTotal", "vlDespesasLiquidadasAtual")},
          {"vlDespesasPagas", New System.Tuple(Of String, String)("vlReceitaArrecadadaLiquidaTotal", "vlDespesasPagas")}
        }

        '-------------------------QUADRO RPPS EM EXERCÍCIOS ANTERIORES 21
        cntListaFonteRecursoQuadroRPPSExercicioAnteriorPP21 = New Tuple(Of Boolean, String())(False, {})

        cntListaComplementoFonteQuadroRPPSExercicioAnteriorPP21 = New List(Of Integer)

        cntListaRelColComContaQuadroRPPSExercicioAnteriorPP21 =
            { _
             New DetColQuadroNatureza("vlPrevisaoOrcamentariaAnteriores",
                  1, False, {"5.2.1.1."}) _
            }

        ' Single-row quadros 67 and 76 repeat the older quadros 84 and 93 under new row numbers,
        ' with the same columns, the same account strings, and the same trailing 99 and 997 on the
        ' reserve rule.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(67, New DetLinhaQuadro("VALOR", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroRPPSExercicioAnteriorPP21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(67, funCriaListaRegra({"9.9.9.", ""}))
        cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP21 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP_Subtrair21 = listaNatureza

        '-------------------------QUADRO RESERVA ORCAMENTARIA RPPS 21
        cntListaFonteRecursoQuadroOrcamentariaRPPSPP21 = New Tuple(Of Boolean, String())(False, {})

        cntListaComplementoFonteQuadroOrcamentariaRPPSPP21 = New List(Of Integer)

        cntListaRelColComContaQuadroOrcamentariaRPPSPP21 =
            { _
             New DetColQuadroNatureza("vlReservaOrcamentariaRPPS",
                  1, False, {"5.2.2.1.1."}) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(76, New DetLinhaQuadro("VALOR", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroOrcamentariaRPPSPP21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(76, funCriaListaRegra({"9.9.99.99.99", ""}, 99, 997))
        cntDicListaNaturezaQuadroOrcamentariaRPPSPP21 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroOrcamentariaRPPSPP_Subtrair21 = listaNatureza

        '-------------------------QUADRO APORTE DE RECURSOS PARA O RPPS 21
        cntListaFonteRecursoQuadroAporteRecRPPSPP21 = New Tuple(Of Boolean, String())(False, {})

        ' Aporte 21 repeats the older aporte quadro with rows 85 to 88 in place of 102 to 105. The
        ' column, the empty source filter and all four rules are the same.
        cntListaRelColQuadroAporteRecRPPS21 = _
            { _
             New DetColQuadroNatureza("vlAporte", -1, False) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(85, New DetLinhaQuadro("Plano de Amortização - Contribuição Patronal Suplementar", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(86, New DetLinhaQuadro("Plano de Amortização - Aporte Periódico de Valores Predefinidos", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(87, New DetLinhaQuadro("Outros Aportes para o RPPS", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(88, New DetLinhaQuadro("Recursos para Cobertura de Déficit Financeiro", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroAporteRecRPPSPP21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(85, funCriaListaRegra({"4.5.1.3.2.02.05", ""}))
        listaNatureza.Add(86, funCriaListaRegra({"4.5.1.3.2.02.02", ""}))
        listaNatureza.Add(87, funCriaListaRegra({"4.5.1.3.2.02.99", "", "4.5.1.3.2.99.", ""}))
        listaNatureza.Add(88, funCriaListaRegra({"4.5.1.3.2.02.01", ""}))
        cntDicListaContaQuadroAporteRecRPPSPP21 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroAporteRecRPPSPP_Subtrair21 = listaNatureza

        '-------------------------BENS DIREITOS FUNDO EM CAPITALIZACAO RPPS 21
        cntListaFonteRecursoQuadroBensDireitosRPPS21 = New Tuple(Of Boolean, String())(True, {".410."})

        ' Bens e direitos 21 keeps only the Atual column. Row 97 gets its rule only from the
        ' .410.-filtered table, and rows 98 and 99 only from the Regra2 table below, so each row
        ' is fed by one of the two rule sets.
        cntListaRelColQuadroBensDireitosRPPS21 =
            { _
             New DetColQuadroNatureza("vlBensDireitosAtual", 1, False) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(97, New DetLinhaQuadro("Caixa e Equivalentes de Caixa", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(98, New DetLinhaQuadro("Investimentos e Aplicações", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(99, New DetLinhaQuadro("Outros Bens e Direitos", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroBensDireitosRPPS21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(97, funCriaListaRegra({"1.1.1.1.1.06.", "", "1.1.1.1.1.50.", ""}))
        cntDicListaContaQuadroBensDireitosRPPS21 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroBensDireitosRPPS_Subtrair21 = listaNatureza

        'segunda regra, sem filtro de fonte
        cntListaFonteRecursoQuadroBensDireitosRPPS21_Regra2 = New Tuple(Of Boolean, String())(False, {})

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Rows 98 and 99 extend the older rows 116 and 117. Row 98 adds 1.1.4.1.1.08. and
        ' 1.1.4.1.1.16., and row 99 adds 1.1.3.6. and 1.2.1.1.2.06.
        listaNatureza.Add(98, funCriaListaRegra({"1.1.4.1.1.09.", "", "1.1.4.1.1.10.", "", "1.1.4.1.1.11.", "", "1.1.4.1.1.12.", "", "1.1.4.1.1.13.", "", "1.1.4.1.1.14.", "", "1.1.4.9.1.01.", "", "1.1.4.9.1.03.", "", "1.2.2.3.", "", "1.2.2.9.1.03.", "", "1.1.4.1.1.08.", "", "1.1.4.1.1.16.", ""}))
        listaNatureza.Add(99, funCriaListaRegra({"1.1.2.4.1.07.", "", "1.1.2.4.2.07.", "", "1.1.2.4.3.07.", "", "1.1.2.4.4.07.", "", "1.1.2.4.5.07.", "", "1.2.1.1.1.03.03", "", "1.1.3.6.", "", "1.2.1.1.2.06", ""}))
        cntDicListaContaQuadroBensDireitosRPPS21_Regra2 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroBensDireitosRPPS_Subtrair21_Regra2 = listaNatureza

        '-------------------------QUADRO RECEITA PF 21
        cntListaFonteRecursoQuadroReceitaPF21 = New Tuple(Of Boolean, String())(True, {".420."})

        cntListaComplementoFonteQuadroReceitaPF21 = New List(Of Integer)

        ' PF 21 revenue follows the PP 21 tree without the aporte row, using rows 108 to 129. Row
        ' 122 has two children, and total 129 sums 108 and 125 with no negative child.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(108, New DetLinhaQuadro("RECEITAS CORRENTES (VII)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {109, 113, 117, 121, 122}))
        lDet.Add(109, New DetLinhaQuadro("Receita de Contribuições dos Segurados", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {110, 111, 112}))
        lDet.Add(110, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(111, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(112, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(113, New DetLinhaQuadro("Receita de Contribuições Patronais", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {114, 115, 116}))
        lDet.Add(114, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(115, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(116, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(117, New DetLinhaQuadro("Receita Patrimonial", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {118, 119, 120}))
        lDet.Add(118, New DetLinhaQuadro("Receitas Imobiliárias", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(119, New DetLinhaQuadro("Receitas de Valores Mobiliários", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(120, New DetLinhaQuadro("Outras Receitas Patrimoniais", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(121, New DetLinhaQuadro("Receita de Serviços", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2))
        lDet.Add(122, New DetLinhaQuadro("Outras Receitas Correntes", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {123, 124}))
        lDet.Add(123, New DetLinhaQuadro("Compensação Previdenciária entre os regimes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(124, New DetLinhaQuadro("Demais Receitas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(125, New DetLinhaQuadro("RECEITAS DE CAPITAL (VIII)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {126, 127, 128}))
        lDet.Add(126, New DetLinhaQuadro("Alienação de Bens, Direitos e Ativos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(127, New DetLinhaQuadro("Amortização de Empréstimos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(128, New DetLinhaQuadro("Outras Receitas de Capital", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(129, New DetLinhaQuadro("TOTAL DAS RECEITAS DO FUNDO EM REPARTIÇÃO  (IX) = (VII + VIII)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {108, 125}))
        cntDicLinhaQuadroReceitaPF21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Leaves 110 to 116 take the same strings as PP 21 rows 22 to 28. The source tuple .420.
        ' is what separates the two quadros.
        listaNatureza.Add(110, funCriaListaRegra({"1.2.1.8.01.1.", "", "1.2.1.8.01.4.", "", "1.2.1.8.02.1.", "", "1.2.1.8.02.4.", ""}))
        listaNatureza.Add(111, funCriaListaRegra({"1.2.1.8.01.2.", "", "1.2.1.8.01.5.", "", "1.2.1.8.02.2.", "", "1.2.1.8.02.5.", ""}))
        listaNatureza.Add(112, funCriaListaRegra({"1.2.1.8.01.3.", "", "1.2.1.8.01.6.", "", "1.2.1.8.02.3.", "", "1.2.1.8.02.6.", ""}))
        listaNatureza.Add(114, funCriaListaRegra({"1.2.1.8.03.1.", "", "1.2.1.8.03.4.", "", "1.2.1.8.04.1.", "", "1.2.1.8.04.4.", "", "7.2.1.8.03.1.", "", "7.2.1.8.03.4.", "", "7.2.1.8.04.1.", "", "7.2.1.8.04.4.", ""}))
        listaNatureza.Add(115, funCriaListaRegra({"1.2.1.8.03.2.", "", "1.2.1.8.03.5.", "", "1.2.1.8.04.2.", "", "1.2.1.8.04.5.", "", "7.2.1.8.03.2.", "", "7.2.1.8.03.5.", "", "7.2.1.8.04.2.", "", "7.2.1.8.04.5.", ""}))
        listaNatureza.Add(116, funCriaListaRegra({"1.2.1.8.03.3.", "", "1.2.1.8.03.6.", "", "1.2.1.8.04.3.", "", "1.2.1.8.04.6.", "", "7.2.1.8.03.3.", "", "7.2.1.8.03.6.", "", "7.2.1.8.04.3.", "", "7.2.1.8.04.6.", ""}))
        listaNatureza.Add(118, funCriaListaRegra({"1.3.1.", ""}))
        listaNatureza.Add(119, funCriaListaRegra({"1.3.2.", ""}))
        listaNatureza.Add(120, funCriaListaRegra({"1.3.", ""}))
        listaNatureza.Add(121, funCriaListaRegra({"1.6.", ""}))
        listaNatureza.Add(123, funCriaListaRegra({"1.9.9.0.03.", ""}))
        listaNatureza.Add(124, funCriaListaRegra({"1.9.", "", "7.9.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        listaNatureza.Add(126, funCriaListaRegra({"2.2.", ""}))
        listaNatureza.Add(127, funCriaListaRegra({"2.3.", ""}))
        listaNatureza.Add(128, funCriaListaRegra({"2.", ""}))
        cntDicListaNaturezaQuadroReceitaPF21 = listaNatureza

        'subtrair
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Row 124 lists only row 123's 1.9.9.0.03., since there is no aporte row. Row 126 lists
        ' 2.2. with the six second strings, and row 127 has no entry, as in the older PF table.
        listaNatureza.Add(120, funCriaListaRegra({"1.3.1.", "", "1.3.2.", ""}))
        listaNatureza.Add(124, funCriaListaRegra({"1.9.9.0.03.", ""}))
        listaNatureza.Add(126, funCriaListaRegra({"2.2.", ".2", "2.2.", ".4", "2.2.", ".5", "2.2.", ".6", "2.2.", ".7", "2.2.", ".8"}))
        listaNatureza.Add(128, funCriaListaRegra({"2.2.", "", "2.3.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        cntDicListaNaturezaQuadroReceitaPF_Subtrair21 = listaNatureza

        '-------------------------QUADRO DESPESA PF 21
        cntListaFonteRecursoQuadroDespesaPF21 = New Tuple(Of Boolean, String())(True, {".420."})

        cntListaComplementoFonteQuadroDespesaPF21 = New List(Of Integer)

        ' PF 21 expense mirrors PP 21 expense with rows 138 to 144. Both leaves of the benefit
        ' group are literals here, and total 144 sums 138 and 141.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(138, New DetLinhaQuadro("Benefícios", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {139, 140}))
        lDet.Add(139, New DetLinhaQuadro("Aposentadorias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(140, New DetLinhaQuadro("Pensões por Morte", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(141, New DetLinhaQuadro("Outras Despesas Previdenciárias", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {142, 143}))
        lDet.Add(142, New DetLinhaQuadro("Compensação Previdenciária entre os regimes", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(143, New DetLinhaQuadro("Demais Despesas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(144, New DetLinhaQuadro("TOTAL DAS DESPESAS DO FUNDO EM REPARTIÇÃO (X)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {138, 141}))
        cntDicLinhaQuadroDespesaPF21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(139, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}))
        listaNatureza.Add(140, funCriaListaRegra({"3.1.90.03.", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}))
        listaNatureza.Add(142, funCriaListaRegra({"3.3.90.98.", "", "3.3.91.98.", ""}))
        ' Row 143 takes the broad 3.1.90. like PP 21 row 56. Its subtraction entry below is again
        ' the union of the strings of rows 139 and 140.
        listaNatureza.Add(143, funCriaListaRegra({"3.1.90.", "", "3.1.20.", "", "3.1.22.", "", "3.1.30.", "", "3.1.31.", "", "3.1.32.", "", "3.1.35.", "", "3.1.36.", "", "3.1.40.", "", "3.1.41.", "", "3.1.42.", "", "3.1.45.", "", "3.1.46.", "", "3.1.50.", "", "3.1.60.", "", "3.1.67.", "", "3.1.70.", "", "3.1.71.", "", "3.1.72.", "", "3.1.73.", "", "3.1.74.", "", "3.1.75.", "", "3.1.76.", "", "3.1.80.", "", "3.1.91.", "", "3.1.93.", "", "3.1.95.", "", "3.1.96.", "", "3.1.99.", "", "3.3.91.39.", ""}))
        cntDicListaNaturezaQuadroDespesaPF21 = listaNatureza

        'Subtração
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(143, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.03.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}))
        cntDicListaNaturezaQuadroDespesaPF_Subtrair21 = listaNatureza

        'despesas de exercícios anteriores
        cntListaFonteRecursoQuadroDespesaExPF21 = New Tuple(Of Boolean, String())(False, {".410.", ".420.", ".430.", ".460."})

        ' The PF complemento codes for exercícios anteriores are the PP 21 list with 2 in place of
        ' the leading 1, and without the 0.
        cntListaComplementoFonteQuadroDespesaExPF21 = New List(Of Integer) From {2111, 2121, 2122, 2123, 2124, _
                                                       2125, 2131, 2132, 2141, 2151}

        ' Rows 139 and 140 use the benefit lists with 0 and 272. Row 142 is a leaf here, whereas
        ' in PP 21 the compensation rule sits on the parent row 54.
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(139, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}, 0, 272))
        listaNatureza.Add(140, funCriaListaRegra({"3.1.90.03.", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}, 0, 272))
        listaNatureza.Add(142, funCriaListaRegra({"3.3.90.98.", "", "3.3.91.98.", ""}))
        cntDicListaNaturezaQuadroDespesaExPF21 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroDespesaExPF_Subtrair21 = listaNatureza

        '-------------------------QUADRO APORTE DE RECURSOS PARA O RPPS (PF) 21
        cntListaFonteRecursoQuadroAporteRecRPPSPF21 = New Tuple(Of Boolean, String())(False, {})

        ' PF aporte 21 holds rows 154 and 155 with the same strings as the older PF aporte rows.
        ' The source tuple is False with an empty array.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(154, New DetLinhaQuadro("Recursos para Cobertura de Insuficiências Financeiras", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(155, New DetLinhaQuadro("Recursos para Formação de Reserva", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroAporteRecRPPSPF21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(154, funCriaListaRegra({"4.5.1.3.2.01.01", "", "4.5.1.3.2.01.99", ""}))
        listaNatureza.Add(155, funCriaListaRegra({"4.5.1.3.2.01.02", ""}))
        cntDicListaContaQuadroAporteRecRPPSPF21 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroAporteRecRPPSPF_Subtrair21 = listaNatureza

        '-------------------------QUADRO RECEITAS DO RPPS 21
        cntListaFonteRecursoQuadroReceitaADM21 = New Tuple(Of Boolean, String())(True, {".430."})

        cntListaComplementoFonteQuadroReceitaADM21 = New List(Of Integer)

        ' ADM 21 revenue: leaf 164 takes the same all-1., all-7. and (2., .x) strings as the older
        ' row 200. The total is keyed by cntiLinhaReceitaADM21, which also keys the Investimentos
        ' row of the 22 repartição bens e direitos quadro.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(164, New DetLinhaQuadro("Receitas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaReceitaADM21, New DetLinhaQuadro("TOTAL DAS RECEITAS DA ADMINISTRAÇÃO RPPS (XII)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {164}))
        cntDicLinhaQuadroReceitaADM21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(164, funCriaListaRegra({"1.", "", "7.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        cntDicListaNaturezaQuadroReceitaADM21 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroReceitaADM_Subtrair21 = listaNatureza

        '-------------------------QUADRO DESPESAS DO RPPS 21
        cntListaFonteRecursoQuadroDespesaADM21 = New Tuple(Of Boolean, String())(True, {".430."})

        cntListaComplementoFonteQuadroDespesaADM21 = New List(Of Integer)

        ' ADM 21 expense splits (XIII) into Pessoal (175) and a Demais leaf keyed by
        ' cntiLinhaReceitaADM22. The total is keyed by cntiLinhaDespesaADM21, and both constants
        ' also key rows of the older PF expense table. Row 174 has Normal formatting even though
        ' it has children.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(174, New DetLinhaQuadro("Despesas Correntes (XIII)", FormatacaoLinha.Normal, NivelLinha.Nivel1, {175, cntiLinhaReceitaADM22}))
        lDet.Add(175, New DetLinhaQuadro("Pessoal e Encargos Sociais", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(cntiLinhaReceitaADM22, New DetLinhaQuadro("Demais Despesas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(177, New DetLinhaQuadro("Despesas de Capital (XIV)", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaDespesaADM21, New DetLinhaQuadro("TOTAL DAS DESPESAS DA ADMINISTRAÇÃO RPPS (XV) = (XIII + XIV)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {174, 177}))
        cntDicLinhaQuadroDespesaADM21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Pessoal takes 3.1, Demais takes 3.2 and 3.3, and capital takes 4.. Together these three
        ' rows divide what the older ADM row 211 took whole as 3..
        listaNatureza.Add(175, funCriaListaRegra({"3.1", ""}))
        listaNatureza.Add(cntiLinhaReceitaADM22, funCriaListaRegra({"3.2", "", "3.3", ""}))
        listaNatureza.Add(177, funCriaListaRegra({"4.", ""}))
        cntDicListaNaturezaQuadroDespesaADM21 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroDespesaADM_Subtrair21 = listaNatureza

        '-------------------------QUADRO RECEITAS PREVIDENCIÁRIAS 21
        cntListaFonteRecursoQuadroReceitaPrev21 = New Tuple(Of Boolean, String())(False, {".410.", ".420.", ".430.", ".460."})

        cntListaComplementoFonteQuadroReceitaPrev21 = New List(Of Integer)

        ' Receitas previdenciárias 21 uses the source tuple False with all four source strings.
        ' Row 188 takes the 1.2.1.8.01 to 1.2.1.8.04 and 7.2.1.8.03/04 groups. The leaf keyed by
        ' cntiLinhaDespesaADM22 has no rule entry, and total 190 sums both rows.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(188, New DetLinhaQuadro("Contribuições dos Servidores", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaDespesaADM22, New DetLinhaQuadro("Demais receitas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(190, New DetLinhaQuadro("TOTAL DAS RECEITAS (BENEFÍCIOS MANTIDOS PELO TESOURO) (XVII) ", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {188, cntiLinhaDespesaADM22}))
        cntDicLinhaQuadroReceitaPrev21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(188, funCriaListaRegra({"1.2.1.8.01", "", "1.2.1.8.02", "", "1.2.1.8.03", "", "1.2.1.8.04", "", "7.2.1.8.03", "", "7.2.1.8.04", ""}))
        cntDicListaNaturezaQuadroReceitaPrev21 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroReceitaPrev_Subtrair21 = listaNatureza

        '-------------------------QUADRO DESPESAS PREVIDENCIÁRIAS 21
        cntListaFonteRecursoQuadroDespesaPrev21 = New Tuple(Of Boolean, String())(False, {".410.", ".420.", ".430.", ".460."})

        cntListaComplementoFonteQuadroDespesaPrev21 = New List(Of Integer)

        ' Despesas previdenciárias 21 has leaves 199, 200 and one keyed by cntiLinhaReceitaADM,
        ' and a total keyed by cntiLinhaDespesaPrev21. cntiLinhaReceitaADM also keys the older ADM
        ' revenue total, so its value must suit both tables.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(199, New DetLinhaQuadro("Aposentadorias", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(200, New DetLinhaQuadro("Pensões", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaReceitaADM, New DetLinhaQuadro("Outras Despesas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaDespesaPrev21, New DetLinhaQuadro("TOTAL DAS DESPESAS (BENEFÍCIOS MANTIDOS PELO TESOURO) (XVIII)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {199, 200, cntiLinhaReceitaADM}))
        cntDicLinhaQuadroDespesaPrev21 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Rows 199 and 200 list specific strings under 3.1.90.01. and 3.1.90.03. rather than those
        ' element prefixes, plus the same 91/92/94 strings as the benefit rows elsewhere. Every
        ' call in this quadro passes 0 and 274.
        listaNatureza.Add(199, funCriaListaRegra({"3.1.90.01.01", "", "3.1.90.01.06", "", "3.1.90.01.18", "", "3.1.90.01.51", "", "3.1.90.01.99", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}, 0, 274))
        listaNatureza.Add(200, funCriaListaRegra({"3.1.90.03.01", "", "3.1.90.03.03", "", "3.1.90.03.05", "", "3.1.90.03.51", "", "3.1.90.03.99", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}, 0, 274))
        listaNatureza.Add(cntiLinhaReceitaADM, funCriaListaRegra({"3.1.90.", "", "3.1.20.", "", "3.1.22.", "", "3.1.30.", "", "3.1.31.", "", "3.1.32.", "", "3.1.35.", "", "3.1.36.", "", "3.1.40.", "", "3.1.41.", "", "3.1.42.", "", "3.1.45.", "", "3.1.46.", "", "3.1.50.", "", "3.1.60.", "", "3.1.67.", "", "3.1.70.", "", "3.1.71.", "", "3.1.72.", "", "3.1.73.", "", "3.1.74.", "", "3.1.75.", "", "3.1.76.", "", "3.1.80.", "", "3.1.91.", "", "3.1.93.", "", "3.1.95.", "", "3.1.96.", "", "3.1.99.", ""}, 0, 274))
        cntDicListaNaturezaQuadroDespesaPrev21 = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' The subtraction entry for the Outras row lists the element prefixes 3.1.90.01. and
        ' 3.1.90.03. and the thirteen longer strings of the benefit rows, with the same 0 and 274.
        listaNatureza.Add(cntiLinhaReceitaADM, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.03.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}, 0, 274))
        cntDicListaNaturezaQuadroDespesaPrev_Subtrair21 = listaNatureza

        '-------------------------QUADRO RECEITA PP 22
        cntListaFonteRecursoQuadroReceitaPP22 = New Tuple(Of Boolean, String())(True, {".800"})

        ' Receita PP 22 takes the source string .800, written without a trailing dot, and keeps
        ' the PP 21 tree unchanged: rows 20 to 42, and total {20, 38, -36}.
        cntListaComplementoFonteQuadroReceitaPP22 = New List(Of Integer)

        cntListaRelColComContaQuadroReceita22 =
            { _
             New DetColQuadroNatureza("vlReceitaPrevistaAtualizada",
                  1, False, {"5.2.1.1.", "5.2.1.2."}), _
             New DetColQuadroNatureza("vlReceitaArrecadadaLiquidaTotal",
                  -1, False, {"6.2.1.2.", "6.2.1.3."}) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(20, New DetLinhaQuadro("RECEITAS CORRENTES (I)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {21, 25, 29, 33, 34}))
        lDet.Add(21, New DetLinhaQuadro("Receita de Contribuições dos Segurados", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {22, 23, 24}))
        lDet.Add(22, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(23, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(24, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(25, New DetLinhaQuadro("Receita de Contribuições Patronais", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {26, 27, 28}))
        lDet.Add(26, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(27, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(28, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(29, New DetLinhaQuadro("Receita Patrimonial", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {30, 31, 32}))
        lDet.Add(30, New DetLinhaQuadro("Receitas Imobiliárias", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(31, New DetLinhaQuadro("Receitas de Valores Mobiliários", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(32, New DetLinhaQuadro("Outras Receitas Patrimoniais", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(33, New DetLinhaQuadro("Receita de Serviços", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2))
        lDet.Add(34, New DetLinhaQuadro("Outras Receitas Correntes", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {35, 36, 37}))
        lDet.Add(35, New DetLinhaQuadro("Compensação Financeira entre os regimes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(36, New DetLinhaQuadro("Aportes Periódicos para Amortização de Déficit Atuarial do RPPS (II)¹", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(37, New DetLinhaQuadro("Demais Receitas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(38, New DetLinhaQuadro("RECEITAS DE CAPITAL (III)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {39, 40, 41}))
        lDet.Add(39, New DetLinhaQuadro("Alienação de Bens, Direitos e Ativos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(40, New DetLinhaQuadro("Amortização de Empréstimos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(41, New DetLinhaQuadro("Outras Receitas de Capital", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(42, New DetLinhaQuadro("TOTAL DAS RECEITAS DO FUNDO EM CAPITALIZAÇÃO - (IV) = (I+III-II)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {20, 38, -36}))
        cntDicLinhaQuadroReceitaPP22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' The 22 segurado and patronal leaves add 1.2.1.5. and 7.2.1.5. families alongside the
        ' 1.2.1.8. lists. The segurado rows now include 7.2.1.8. copies that PP 21 lacks. Row 22
        ' also takes the .03.0. strings of both 1.2.1.5. families.
        listaNatureza.Add(22, funCriaListaRegra({"1.2.1.5.01.1.", "", "1.2.1.5.01.4.", "", "1.2.1.5.03.0.", "", "7.2.1.5.01.1.", "", "7.2.1.5.01.4.", "", "7.2.1.5.03.0.", "", "1.2.1.8.01.1.", "", "1.2.1.8.01.4.", "", "1.2.1.8.02.1.", "", "1.2.1.8.02.4.", "", "7.2.1.8.01.1.", "", "7.2.1.8.01.4.", "", "7.2.1.8.02.1.", "", "7.2.1.8.02.4.", ""}))
        listaNatureza.Add(23, funCriaListaRegra({"1.2.1.5.01.2.", "", "1.2.1.5.01.5.", "", "7.2.1.5.01.2.", "", "7.2.1.5.01.5.", "", "1.2.1.8.01.2.", "", "1.2.1.8.01.5.", "", "1.2.1.8.02.2.", "", "1.2.1.8.02.5.", "", "7.2.1.8.01.2.", "", "7.2.1.8.01.5.", "", "7.2.1.8.02.2.", "", "7.2.1.8.02.5.", ""}))
        listaNatureza.Add(24, funCriaListaRegra({"1.2.1.5.01.3.", "", "1.2.1.5.01.6.", "", "7.2.1.5.01.3.", "", "7.2.1.5.01.6.", "", "1.2.1.8.01.3.", "", "1.2.1.8.01.6.", "", "1.2.1.8.02.3.", "", "1.2.1.8.02.6.", "", "7.2.1.8.01.3.", "", "7.2.1.8.01.6.", "", "7.2.1.8.02.3.", "", "7.2.1.8.02.6.", ""}))
        listaNatureza.Add(26, funCriaListaRegra({"1.2.1.5.02.1.", "", "1.2.1.5.02.2.", "", "1.2.1.5.51.1.", "", "7.2.1.5.02.1.", "", "7.2.1.5.02.2.", "", "7.2.1.5.51.1.", "", "1.2.1.8.03.1.", "", "1.2.1.8.03.4.", "", "1.2.1.8.04.1.", "", "1.2.1.8.04.4.", "", "7.2.1.8.03.1.", "", "7.2.1.8.03.4.", "", "7.2.1.8.04.1.", "", "7.2.1.8.04.4.", ""}))
        listaNatureza.Add(27, funCriaListaRegra({"1.2.1.5.50.1.", "", "1.2.1.5.50.3.", "", "1.2.1.5.51.2.", "", "7.2.1.5.50.1.", "", "7.2.1.5.50.3.", "", "7.2.1.5.51.2.", "", "1.2.1.8.03.2.", "", "1.2.1.8.03.5.", "", "1.2.1.8.04.2.", "", "1.2.1.8.04.5.", "", "7.2.1.8.03.2.", "", "7.2.1.8.03.5.", "", "7.2.1.8.04.2.", "", "7.2.1.8.04.5.", ""}))
        listaNatureza.Add(28, funCriaListaRegra({"1.2.1.5.50.2.", "", "1.2.1.5.50.4.", "", "1.2.1.5.51.3.", "", "7.2.1.5.50.2.", "", "7.2.1.5.50.4.", "", "7.2.1.5.51.3.", "", "1.2.1.8.03.3.", "", "1.2.1.8.03.6.", "", "1.2.1.8.04.3.", "", "1.2.1.8.04.6.", "", "7.2.1.8.03.3.", "", "7.2.1.8.03.6.", "", "7.2.1.8.04.3.", "", "7.2.1.8.04.6.", ""}))
        listaNatureza.Add(30, funCriaListaRegra({"1.3.1.", ""}))
        listaNatureza.Add(31, funCriaListaRegra({"1.3.2.", ""}))
        listaNatureza.Add(32, funCriaListaRegra({"1.3.", ""}))
        listaNatureza.Add(33, funCriaListaRegra({"1.6.", ""}))
        ' Rows 35 and 36 each pair newer 1.9.9.9. strings with the older 1.9.9.0. ones. Row 37's
        ' subtraction entry below is the union of all six strings from these two rows.
        listaNatureza.Add(35, funCriaListaRegra({"1.9.9.9.03.", "", "1.9.9.0.03.", ""}))
        listaNatureza.Add(36, funCriaListaRegra({"1.9.9.9.01.", "", "7.9.9.9.01.", "", "1.9.9.0.01.1.", "", "7.9.9.0.01.1.", ""}))
        listaNatureza.Add(37, funCriaListaRegra({"1.9.", "", "7.9.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        listaNatureza.Add(39, funCriaListaRegra({"2.2.", ""}))
        listaNatureza.Add(40, funCriaListaRegra({"2.3.", ""}))
        listaNatureza.Add(41, funCriaListaRegra({"2.", ""}))
        cntDicListaNaturezaQuadroReceitaPP22 = listaNatureza

        'subtrair
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(32, funCriaListaRegra({"1.3.1.", "", "1.3.2.", ""}))
        listaNatureza.Add(37, funCriaListaRegra({"1.9.9.0.03.", "", "1.9.9.0.01.1.", "", "7.9.9.0.01.1.", "", "1.9.9.9.03.", "", "1.9.9.9.01.", "", "7.9.9.9.01.", ""}))
        listaNatureza.Add(39, funCriaListaRegra({"2.2.", ".2", "2.2.", ".4", "2.2.", ".5", "2.2.", ".6", "2.2.", ".7", "2.2.", ".8"}))
        listaNatureza.Add(40, funCriaListaRegra({"2.3.", ".2", "2.3.", ".4", "2.3.", ".5", "2.3.", ".6", "2.3.", ".7", "2.3.", ".8"}))
        listaNatureza.Add(41, funCriaListaRegra({"2.2.", "", "2.3.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        cntDicListaNaturezaQuadroReceitaPP_Subtrair22 = listaNatureza

        '-------------------------QUADRO DESPESA PP 22
        cntListaFonteRecursoQuadroDespesaPP22 = New Tuple(Of Boolean, String())(True, {".800"})

        ' Unlike every other complemento field in this file, this one is a Tuple(Of Boolean,
        ' Integer()), so a reader uses Item1 and Item2 rather than List members. Its layout
        ' mirrors the source tuples: False, then the ten codes 1111 to 1151.
        cntListaComplementoFonteQuadroDespesaPP22 = New Tuple(Of Boolean, Integer())(False, {1111, 1121, 1122, 1123, 1124, 1125, 1131, 1132, 1141, 1151})

        cntListaRelColComContaQuadroDespesa22 =
            { _
             New DetColQuadroNatureza("vlDotacaoAtualizada",
                  1, False, {"5.2.2.1.1.", "5.2.2.1.2.", "5.2.2.1.9."}), _
             New DetColQuadroNatureza("vlDespesasEmpenhadasAtual",
                  -1, False, {"6.2.2.1.3."}), _
             New DetColQuadroNatureza("vlDespesasLiquidadasAtual",
                  -1, False, {"6.2.2.1.3.03.", "6.2.2.1.3.04.", "6.2.2.1.3.07."}), _
             New DetColQuadroNatureza("vlDespesasPagas",
                  -1, False, {"6.2.2.1.3.04."}), _
             New DetColQuadroNatureza("vlNaoProcessadoAtual",
                  -1, False, {"6.2.2.1.3.05.", "6.2.2.1.3.06."}) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(51, New DetLinhaQuadro("Benefícios", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {52, cntiLinhaReceitaPP}))
        lDet.Add(52, New DetLinhaQuadro("Aposentadorias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(cntiLinhaReceitaPP, New DetLinhaQuadro("Pensões por Morte", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(54, New DetLinhaQuadro("Outras Despesas Previdenciárias", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {55, 56}))
        lDet.Add(55, New DetLinhaQuadro("Compensação Financeira entre os regimes", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(56, New DetLinhaQuadro("Demais Despesas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(57, New DetLinhaQuadro("TOTAL DAS DESPESAS DO FUNDO EM CAPITALIZAÇÃO (V)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {51, 54}))
        cntDicLinhaQuadroDespesaPP22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(52, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}))
        listaNatureza.Add(cntiLinhaReceitaPP, funCriaListaRegra({"3.1.90.03.", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}))
        ' Compensation row 55 uses 3.3.90.86. and 3.3.91.86. where PP 21 uses .98.. Row 56 and its
        ' subtraction entry are unchanged from PP 21.
        listaNatureza.Add(55, funCriaListaRegra({"3.3.90.86.", "", "3.3.91.86.", ""}))
        listaNatureza.Add(56, funCriaListaRegra({"3.1.90.", "", "3.1.20.", "", "3.1.22.", "", "3.1.30.", "", "3.1.31.", "", "3.1.32.", "", "3.1.35.", "", "3.1.36.", "", "3.1.40.", "", "3.1.41.", "", "3.1.42.", "", "3.1.45.", "", "3.1.46.", "", "3.1.50.", "", "3.1.60.", "", "3.1.67.", "", "3.1.70.", "", "3.1.71.", "", "3.1.72.", "", "3.1.73.", "", "3.1.74.", "", "3.1.75.", "", "3.1.76.", "", "3.1.80.", "", "3.1.91.", "", "3.1.93.", "", "3.1.95.", "", "3.1.96.", "", "3.1.99.", "", "3.3.91.39.", ""}))
        cntDicListaNaturezaQuadroDespesaPP22 = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(56, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.03.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}))
        cntDicListaNaturezaQuadroDespesaPP_Subtrair22 = listaNatureza

        'despesas de exercícios anteriores
        cntListaFonteRecursoQuadroDespesaExPP22 = New Tuple(Of Boolean, String())(False, {".800", ".801", ".802", ".803"})

        ' The complemento codes for exercícios anteriores 22 are a plain List, unlike the Tuple
        ' used by the current-year PP 22 field. The source tuple just above lists .800 to .803
        ' with False.
        cntListaComplementoFonteQuadroDespesaExPP22 = New List(Of Integer) From {1111, 1121, 1122, 1123, 1124, _
                                                       1125, 1131, 1132, 1141, 1151}

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(52, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}, 0, 272))
        listaNatureza.Add(cntiLinhaReceitaPP, funCriaListaRegra({"3.1.90.03.", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}, 0, 272))
        ' Here the parent row 54 takes the .86. compensation strings, matching row 55 of the
        ' current-year PP 22 table.
        listaNatureza.Add(54, funCriaListaRegra({"3.3.90.86.", "", "3.3.91.86.", ""}))
        cntDicListaNaturezaQuadroDespesaExPP22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroDespesaPP_SubtrairEx22 = listaNatureza

        ' The 22 column map is the same as the 21 map: four entries, none for
        ' vlNaoProcessadoAtual.
        cntDicListaColunaFormulaResultado22 = New Dictionary(Of String, Tuple(Of String, String)) From {
          {"vlDotacaoAtualizada", New System.Tuple(Of String, String)("vlReceitaPrevistaAtualizada", "vlDotacaoAtualizada")},
          {"vlDespesasEmpenhadasAtual", New System.Tuple(Of String, String)("vlReceitaArrecadadaLiquidaTotal", "vlDespesasEmpenhadasAtual")},
          {"vlDespesasLiquidadasAtual", New System.Tuple(Of String, String)("vlReceitaArrecadadaLiquidaTotal", "vlDespesasLiquidadasAtual")},
          {"vlDespesasPagas", New System.Tuple(Of String, String)("vlReceitaArrecadadaLiquidaTotal", "vlDespesasPagas")}
        }

        '-------------------------QUADRO RPPS EM EXERCÍCIOS ANTERIORES 22
        cntListaFonteRecursoQuadroRPPSExercicioAnteriorPP22 = New Tuple(Of Boolean, String())(False, {})

        cntListaComplementoFonteQuadroRPPSExercicioAnteriorPP22 = New List(Of Integer)

        cntListaRelColComContaQuadroRPPSExercicioAnteriorPP22 =
            { _
             New DetColQuadroNatureza("vlPrevisaoOrcamentariaAnteriores",
                  1, False, {"5.2.1.1."}) _
            }

        ' Single-row quadros 67 and 76 are repeated for the 22 generation with the same rules as
        ' in 21, including 99 and 997 on the reserve row.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(67, New DetLinhaQuadro("VALOR", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroRPPSExercicioAnteriorPP22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(67, funCriaListaRegra({"9.9.9.", ""}))
        cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP_Subtrair22 = listaNatureza

        '-------------------------QUADRO RESERVA ORCAMENTARIA RPPS 22
        cntListaFonteRecursoQuadroOrcamentariaRPPSPP22 = New Tuple(Of Boolean, String())(False, {})

        cntListaComplementoFonteQuadroOrcamentariaRPPSPP22 = New List(Of Integer)

        cntListaRelColComContaQuadroOrcamentariaRPPSPP22 =
            { _
             New DetColQuadroNatureza("vlReservaOrcamentariaRPPS",
                  1, False, {"5.2.2.1.1."}) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(76, New DetLinhaQuadro("VALOR", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroOrcamentariaRPPSPP22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(76, funCriaListaRegra({"9.9.99.99.99", ""}, 99, 997))
        cntDicListaNaturezaQuadroOrcamentariaRPPSPP22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroOrcamentariaRPPSPP_Subtrair22 = listaNatureza

        '-------------------------QUADRO APORTE DE RECURSOS PARA O RPPS 22
        cntListaFonteRecursoQuadroAporteRecRPPSPP22 = New Tuple(Of Boolean, String())(False, {})

        ' Aporte 22 is the same as aporte 21: rows 85 to 88, an empty source filter and the
        ' 4.5.1.3.2.02. strings.
        cntListaRelColQuadroAporteRecRPPS22 = _
            { _
             New DetColQuadroNatureza("vlAporte", -1, False) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(85, New DetLinhaQuadro("Plano de Amortização - Contribuição Patronal Suplementar", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(86, New DetLinhaQuadro("Plano de Amortização - Aporte Periódico de Valores Predefinidos", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(87, New DetLinhaQuadro("Outros Aportes para o RPPS", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(88, New DetLinhaQuadro("Recursos para Cobertura de Déficit Financeiro", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroAporteRecRPPSPP22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(85, funCriaListaRegra({"4.5.1.3.2.02.05", ""}))
        listaNatureza.Add(86, funCriaListaRegra({"4.5.1.3.2.02.02", ""}))
        listaNatureza.Add(87, funCriaListaRegra({"4.5.1.3.2.02.99", "", "4.5.1.3.2.99.", ""}))
        listaNatureza.Add(88, funCriaListaRegra({"4.5.1.3.2.02.01", ""}))
        cntDicListaContaQuadroAporteRecRPPSPP22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroAporteRecRPPSPP_Subtrair22 = listaNatureza

        '-------------------------BENS DIREITOS FUNDO EM CAPITALIZACAO RPPS 22
        cntListaFonteRecursoQuadroBensDireitosRPPS22 = New Tuple(Of Boolean, String())(True, {".800"})

        ' Bens e direitos 22 for the capitalização fund: row 97 is filtered by .800 and takes
        ' 1.1.1.1.1.06.03 and 1.1.1.1.1.53.. Rows 98 and 99 come only from the unfiltered Regra2
        ' table below.
        cntListaRelColQuadroBensDireitosRPPS22 =
            { _
             New DetColQuadroNatureza("vlBensDireitosAtual", 1, False) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(97, New DetLinhaQuadro("Caixa e Equivalentes de Caixa", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(98, New DetLinhaQuadro("Investimentos e Aplicações", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(99, New DetLinhaQuadro("Outros Bens e Direitos", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroBensDireitosRPPS22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(97, funCriaListaRegra({"1.1.1.1.1.06.03", "", "1.1.1.1.1.53.", ""}))
        cntDicListaContaQuadroBensDireitosRPPS22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroBensDireitosRPPS_Subtrair22 = listaNatureza

        'segunda regra, sem filtro de fonte
        cntListaFonteRecursoQuadroBensDireitosRPPS22_Regra2 = New Tuple(Of Boolean, String())(False, {})

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Row 98 takes 1.1.4.4.1. items 01 to 07 and other narrow strings. The repartição fund's
        ' Investimentos row takes items 11 to 17 of the same group, so the two funds never list
        ' the same 1.1.4.4.1. string.
        listaNatureza.Add(98, funCriaListaRegra({"1.1.4.4.1.01.", "", "1.1.4.4.1.02.", "", "1.1.4.4.1.03.", "", "1.1.4.4.1.04.", "", "1.1.4.4.1.05.", "", "1.1.4.4.1.06.", "", "1.1.4.4.1.07.", "", "1.1.4.9.1.05.", "", "1.1.4.9.1.07.", "", "1.2.2.3.1.01.", "", "1.2.2.3.1.02.", "", "1.2.2.3.1.05.", "", "1.2.2.9.1.03.", ""}))
        ' Row 99 lists items 01 to 04 under 1.1.2.4.1.07.. The repartição quadro's row 166 takes
        ' items 05 to 08 of the same group, so the two funds split that account between them.
        listaNatureza.Add(99, funCriaListaRegra({"1.1.2.4.1.07.01", "", "1.1.2.4.1.07.02", "", "1.1.2.4.1.07.03", "", "1.1.2.4.1.07.04", "", "1.1.2.4.2.07.", "", "1.1.2.4.3.07.", "", "1.1.2.4.4.07.", "", "1.1.2.4.5.07.", "", "1.1.3.6.", "", "1.2.1.1.1.03.03", "", "1.2.1.1.2.06.", ""}))
        cntDicListaContaQuadroBensDireitosRPPS22_Regra2 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroBensDireitosRPPS_Subtrair22_Regra2 = listaNatureza

        '-------------------------QUADRO RECEITA PF 22
        cntListaFonteRecursoQuadroReceitaPF22 = New Tuple(Of Boolean, String())(True, {".801"})

        ' Receita PF 22 uses source .801 and the PF 21 tree, rows 108 to 129, with no aporte row.
        cntListaComplementoFonteQuadroReceitaPF22 = New List(Of Integer)

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(108, New DetLinhaQuadro("RECEITAS CORRENTES (VII)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {109, 113, 117, 121, 122}))
        lDet.Add(109, New DetLinhaQuadro("Receita de Contribuições dos Segurados", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {110, 111, 112}))
        lDet.Add(110, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(111, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(112, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(113, New DetLinhaQuadro("Receita de Contribuições Patronais", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {114, 115, 116}))
        lDet.Add(114, New DetLinhaQuadro("Ativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(115, New DetLinhaQuadro("Inativo", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(116, New DetLinhaQuadro("Pensionista", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(117, New DetLinhaQuadro("Receita Patrimonial", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {118, 119, 120}))
        lDet.Add(118, New DetLinhaQuadro("Receitas Imobiliárias", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(119, New DetLinhaQuadro("Receitas de Valores Mobiliários", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(120, New DetLinhaQuadro("Outras Receitas Patrimoniais", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(121, New DetLinhaQuadro("Receita de Serviços", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2))
        lDet.Add(122, New DetLinhaQuadro("Outras Receitas Correntes", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel2, {123, 124}))
        lDet.Add(123, New DetLinhaQuadro("Compensação Previdenciária entre os regimes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(124, New DetLinhaQuadro("Demais Receitas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel3))
        lDet.Add(125, New DetLinhaQuadro("RECEITAS DE CAPITAL (VIII)", FormatacaoLinha.ValorDestacado, NivelLinha.Nivel1, {126, 127, 128}))
        lDet.Add(126, New DetLinhaQuadro("Alienação de Bens, Direitos e Ativos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(127, New DetLinhaQuadro("Amortização de Empréstimos", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(128, New DetLinhaQuadro("Outras Receitas de Capital", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(129, New DetLinhaQuadro("TOTAL DAS RECEITAS DO FUNDO EM REPARTIÇÃO  (IX) = (VII + VIII)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {108, 125}))
        cntDicLinhaQuadroReceitaPF22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Leaves 110 to 116 take the same 1.2.1.5./1.2.1.8. lists as PP 22 rows 22 to 28. Row 123
        ' pairs 1.9.9.9.03. with 1.9.9.0.03., and row 124's subtraction entry lists only those two
        ' strings.
        listaNatureza.Add(110, funCriaListaRegra({"1.2.1.5.01.1.", "", "1.2.1.5.01.4.", "", "1.2.1.5.03.0.", "", "7.2.1.5.01.1.", "", "7.2.1.5.01.4.", "", "7.2.1.5.03.0.", "", "1.2.1.8.01.1.", "", "1.2.1.8.01.4.", "", "1.2.1.8.02.1.", "", "1.2.1.8.02.4.", "", "7.2.1.8.01.1.", "", "7.2.1.8.01.4.", "", "7.2.1.8.02.1.", "", "7.2.1.8.02.4.", ""}))
        listaNatureza.Add(111, funCriaListaRegra({"1.2.1.5.01.2.", "", "1.2.1.5.01.5.", "", "7.2.1.5.01.2.", "", "7.2.1.5.01.5.", "", "1.2.1.8.01.2.", "", "1.2.1.8.01.5.", "", "1.2.1.8.02.2.", "", "1.2.1.8.02.5.", "", "7.2.1.8.01.2.", "", "7.2.1.8.01.5.", "", "7.2.1.8.02.2.", "", "7.2.1.8.02.5.", ""}))
        listaNatureza.Add(112, funCriaListaRegra({"1.2.1.5.01.3.", "", "1.2.1.5.01.6.", "", "7.2.1.5.01.3.", "", "7.2.1.5.01.6.", "", "1.2.1.8.01.3.", "", "1.2.1.8.01.6.", "", "1.2.1.8.02.3.", "", "1.2.1.8.02.6.", "", "7.2.1.8.01.3.", "", "7.2.1.8.01.6.", "", "7.2.1.8.02.3.", "", "7.2.1.8.02.6.", ""}))
        listaNatureza.Add(114, funCriaListaRegra({"1.2.1.5.02.1.", "", "1.2.1.5.02.2.", "", "1.2.1.5.51.1.", "", "7.2.1.5.02.1.", "", "7.2.1.5.02.2.", "", "7.2.1.5.51.1.", "", "1.2.1.8.03.1.", "", "1.2.1.8.03.4.", "", "1.2.1.8.04.1.", "", "1.2.1.8.04.4.", "", "7.2.1.8.03.1.", "", "7.2.1.8.03.4.", "", "7.2.1.8.04.1.", "", "7.2.1.8.04.4.", ""}))
        listaNatureza.Add(115, funCriaListaRegra({"1.2.1.5.50.1.", "", "1.2.1.5.50.3.", "", "1.2.1.5.51.2.", "", "7.2.1.5.50.1.", "", "7.2.1.5.50.3.", "", "7.2.1.5.51.2.", "", "1.2.1.8.03.2.", "", "1.2.1.8.03.5.", "", "1.2.1.8.04.2.", "", "1.2.1.8.04.5.", "", "7.2.1.8.03.2.", "", "7.2.1.8.03.5.", "", "7.2.1.8.04.2.", "", "7.2.1.8.04.5.", ""}))
        listaNatureza.Add(116, funCriaListaRegra({"1.2.1.5.50.2.", "", "1.2.1.5.50.4.", "", "1.2.1.5.51.3.", "", "7.2.1.5.50.2.", "", "7.2.1.5.50.4.", "", "7.2.1.5.51.3.", "", "1.2.1.8.03.3.", "", "1.2.1.8.03.6.", "", "1.2.1.8.04.3.", "", "1.2.1.8.04.6.", "", "7.2.1.8.03.3.", "", "7.2.1.8.03.6.", "", "7.2.1.8.04.3.", "", "7.2.1.8.04.6.", ""}))
        listaNatureza.Add(118, funCriaListaRegra({"1.3.1.", ""}))
        listaNatureza.Add(119, funCriaListaRegra({"1.3.2.", ""}))
        listaNatureza.Add(120, funCriaListaRegra({"1.3.", ""}))
        listaNatureza.Add(121, funCriaListaRegra({"1.6.", ""}))
        listaNatureza.Add(123, funCriaListaRegra({"1.9.9.9.03.", "", "1.9.9.0.03.", ""}))
        listaNatureza.Add(124, funCriaListaRegra({"1.9.", "", "7.9.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        listaNatureza.Add(126, funCriaListaRegra({"2.2.", ""}))
        listaNatureza.Add(127, funCriaListaRegra({"2.3.", ""}))
        listaNatureza.Add(128, funCriaListaRegra({"2.", ""}))
        cntDicListaNaturezaQuadroReceitaPF22 = listaNatureza

        'subtrair
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(120, funCriaListaRegra({"1.3.1.", "", "1.3.2.", ""}))
        listaNatureza.Add(124, funCriaListaRegra({"1.9.9.9.03.", "", "1.9.9.0.03.", ""}))
        listaNatureza.Add(126, funCriaListaRegra({"2.2.", ".2", "2.2.", ".4", "2.2.", ".5", "2.2.", ".6", "2.2.", ".7", "2.2.", ".8"}))
        listaNatureza.Add(128, funCriaListaRegra({"2.2.", "", "2.3.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        cntDicListaNaturezaQuadroReceitaPF_Subtrair22 = listaNatureza

        '-------------------------QUADRO DESPESA PF 22
        cntListaFonteRecursoQuadroDespesaPF22 = New Tuple(Of Boolean, String())(True, {".801"})

        ' Despesa PF 22 uses source .801 and the PF 21 tree, rows 138 to 144. Compensation row 142
        ' takes the .86. strings.
        cntListaComplementoFonteQuadroDespesaPF22 = New List(Of Integer)

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(138, New DetLinhaQuadro("Benefícios", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {139, 140}))
        lDet.Add(139, New DetLinhaQuadro("Aposentadorias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(140, New DetLinhaQuadro("Pensões por Morte", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(141, New DetLinhaQuadro("Outras Despesas Previdenciárias", FormatacaoLinha.LinhaDestacada, NivelLinha.Nivel1, {142, 143}))
        lDet.Add(142, New DetLinhaQuadro("Compensação Previdenciária entre os regimes", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(143, New DetLinhaQuadro("Demais Despesas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(144, New DetLinhaQuadro("TOTAL DAS DESPESAS DO FUNDO EM REPARTIÇÃO (X)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {138, 141}))
        cntDicLinhaQuadroDespesaPF22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(139, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}))
        listaNatureza.Add(140, funCriaListaRegra({"3.1.90.03.", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}))
        listaNatureza.Add(142, funCriaListaRegra({"3.3.90.86.", "", "3.3.91.86.", ""}))
        listaNatureza.Add(143, funCriaListaRegra({"3.1.90.", "", "3.1.20.", "", "3.1.22.", "", "3.1.30.", "", "3.1.31.", "", "3.1.32.", "", "3.1.35.", "", "3.1.36.", "", "3.1.40.", "", "3.1.41.", "", "3.1.42.", "", "3.1.45.", "", "3.1.46.", "", "3.1.50.", "", "3.1.60.", "", "3.1.67.", "", "3.1.70.", "", "3.1.71.", "", "3.1.72.", "", "3.1.73.", "", "3.1.74.", "", "3.1.75.", "", "3.1.76.", "", "3.1.80.", "", "3.1.91.", "", "3.1.93.", "", "3.1.95.", "", "3.1.96.", "", "3.1.99.", "", "3.3.91.39.", ""}))
        cntDicListaNaturezaQuadroDespesaPF22 = listaNatureza

        'Subtração
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(143, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.03.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}))
        cntDicListaNaturezaQuadroDespesaPF_Subtrair22 = listaNatureza

        'despesas de exercícios anteriores
        cntListaFonteRecursoQuadroDespesaExPF22 = New Tuple(Of Boolean, String())(False, {".410.", ".420.", ".430.", ".460."})

        ' The source tuple just above carries the .410. family used by the 21 tables, while the PP
        ' 22 counterpart uses .800 to .803. Row 142's rule below keeps the .98. compensation
        ' strings.
        cntListaComplementoFonteQuadroDespesaExPF22 = New List(Of Integer) From {2111, 2121, 2122, 2123, 2124, _
                                                       2125, 2131, 2132, 2141, 2151}

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(139, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}, 0, 272))
        listaNatureza.Add(140, funCriaListaRegra({"3.1.90.03.", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}, 0, 272))
        listaNatureza.Add(142, funCriaListaRegra({"3.3.90.98.", "", "3.3.91.98.", ""}))
        cntDicListaNaturezaQuadroDespesaExPF22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroDespesaExPF_Subtrair22 = listaNatureza

        '-------------------------QUADRO APORTE DE RECURSOS PARA O RPPS (PF) 22
        cntListaFonteRecursoQuadroAporteRecRPPSPF22 = New Tuple(Of Boolean, String())(False, {})

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(154, New DetLinhaQuadro("Recursos para Cobertura de Insuficiências Financeiras", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(155, New DetLinhaQuadro("Recursos para Formação de Reserva", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroAporteRecRPPSPF22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(154, funCriaListaRegra({"4.5.1.3.2.01.01", "", "4.5.1.3.2.01.99", ""}))
        listaNatureza.Add(155, funCriaListaRegra({"4.5.1.3.2.01.02", ""}))
        cntDicListaContaQuadroAporteRecRPPSPF22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroAporteRecRPPSPF_Subtrair22 = listaNatureza

        '-------------------------BENS DIREITOS FUNDO EM REPARTICAO RPPS 22
        cntListaFonteRecursoQuadroBensDireitosFundoReparticaoRPPS22 = New Tuple(Of Boolean, String())(True, {".801"})

        ' Bens e direitos for the repartição fund exists only in the 22 generation. It uses source
        ' .801, row 164 for caixa, an Investimentos row keyed by cntiLinhaReceitaADM21, and row
        ' 166. That constant is also the ADM 21 revenue total key.
        cntListaRelColQuadroBensDireitosFundoReparticaoRPPS22 =
            { _
             New DetColQuadroNatureza("vlBensDireitosAtual", 1, False) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(164, New DetLinhaQuadro("Caixa e Equivalentes de Caixa", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaReceitaADM21, New DetLinhaQuadro("Investimentos e Aplicações", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(166, New DetLinhaQuadro("Outros Bens e Direitos", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroBensDireitosFundoReparticaoRPPS22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Caixa for this fund takes 1.1.1.1.1.06.02 and 1.1.1.1.1.51.. The capitalização and
        ' administração versions use 06.03/53. and 06.04/52., so each fund's caixa strings are
        ' distinct.
        listaNatureza.Add(164, funCriaListaRegra({"1.1.1.1.1.06.02", "", "1.1.1.1.1.51.", ""}))
        cntDicListaContaQuadroBensDireitosFundoReparticaoRPPS22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroBensDireitosFundoReparticaoRPPS_Subtrair22 = listaNatureza

        'segunda regra, sem filtro de fonte
        cntListaFonteRecursoQuadroBensDireitosFundoReparticaoRPPS22_Regra2 = New Tuple(Of Boolean, String())(False, {})

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' The Regra2 Investimentos row takes 1.1.4.4.1. items 11 to 17 and 1.1.4.9.1., 1.2.2.3.1.
        ' and 1.2.2.9.1. strings that differ from those of the capitalização row 98. Row 166 takes
        ' items 05 to 08 of 1.1.2.4.1.07.
        listaNatureza.Add(cntiLinhaReceitaADM21, funCriaListaRegra({"1.1.4.4.1.11.", "", "1.1.4.4.1.12.", "", "1.1.4.4.1.13.", "", "1.1.4.4.1.14.", "", "1.1.4.4.1.15.", "", "1.1.4.4.1.16.", "", "1.1.4.4.1.17.", "", "1.1.4.9.1.06.", "", "1.1.4.9.1.08.", "", "1.2.2.3.1.03.", "", "1.2.2.3.1.04.", "", "1.2.2.9.1.05.", ""}))
        listaNatureza.Add(166, funCriaListaRegra({"1.1.2.4.1.07.05", "", "1.1.2.4.1.07.06", "", "1.1.2.4.1.07.07", "", "1.1.2.4.1.07.08", ""}))
        cntDicListaContaQuadroBensDireitosFundoReparticaoRPPS22_Regra2 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroBensBensDireitosFundoReparticaoRPPS_Subtrair22_Regra2 = listaNatureza

        '-------------------------QUADRO RECEITAS DO RPPS 22
        cntListaFonteRecursoQuadroReceitaADM22 = New Tuple(Of Boolean, String())(True, {".802"})

        cntListaComplementoFonteQuadroReceitaADM22 = New List(Of Integer)

        ' ADM 22 revenue uses source .802. Leaf 175 has the same strings as the 21 row 164, and
        ' the total is keyed by cntiLinhaReceitaADM22.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(175, New DetLinhaQuadro("Receitas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaReceitaADM22, New DetLinhaQuadro("TOTAL DAS RECEITAS DA ADMINISTRAÇÃO RPPS (XII)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {175}))
        cntDicLinhaQuadroReceitaADM22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(175, funCriaListaRegra({"1.", "", "7.", "", "2.", ".2", "2.", ".4", "2.", ".5", "2.", ".6", "2.", ".7", "2.", ".8"}))
        cntDicListaNaturezaQuadroReceitaADM22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroReceitaADM_Subtrair22 = listaNatureza

        '-------------------------QUADRO DESPESAS DO RPPS 22
        cntListaFonteRecursoQuadroDespesaADM22 = New Tuple(Of Boolean, String())(True, {".802"})

        cntListaComplementoFonteQuadroDespesaADM22 = New List(Of Integer)

        ' ADM 22 expense uses the ADM 21 split with literal rows 185 to 188. The total is keyed by
        ' cntiLinhaDespesaADM22, which also keys the older PF aporte row and a leaf of Receitas
        ' previdenciárias 21.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(185, New DetLinhaQuadro("Despesas Correntes (XIII)", FormatacaoLinha.Normal, NivelLinha.Nivel1, {186, 187}))
        lDet.Add(186, New DetLinhaQuadro("Pessoal e Encargos Sociais", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(187, New DetLinhaQuadro("Demais Despesas Correntes", FormatacaoLinha.Normal, NivelLinha.Nivel2))
        lDet.Add(188, New DetLinhaQuadro("Despesas de Capital (XIV)", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaDespesaADM22, New DetLinhaQuadro("TOTAL DAS DESPESAS DA ADMINISTRAÇÃO RPPS (XV) = (XIII + XIV)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {185, 188}))
        cntDicLinhaQuadroDespesaADM22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(186, funCriaListaRegra({"3.1", ""}))
        listaNatureza.Add(187, funCriaListaRegra({"3.2", "", "3.3", ""}))
        listaNatureza.Add(188, funCriaListaRegra({"4.", ""}))
        cntDicListaNaturezaQuadroDespesaADM22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroDespesaADM_Subtrair22 = listaNatureza

        '-------------------------BENS DIREITOS ADMINISTRACAO RPPS 22
        cntListaFonteRecursoQuadroBensDireitosAdministracaoRPPS22 = New Tuple(Of Boolean, String())(True, {".802"})

        ' Bens e direitos for administração uses source .802. Row 199 takes 1.1.1.1.1.06.04 and
        ' 1.1.1.1.1.52., and rows 200 and cntiLinhaReceitaADM come from the Regra2 table.
        cntListaRelColQuadroBensDireitosAdministracaoRPPS22 =
            { _
             New DetColQuadroNatureza("vlBensDireitosAtual", 1, False) _
            }

        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(199, New DetLinhaQuadro("Caixa e Equivalentes de Caixa", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(200, New DetLinhaQuadro("Investimentos e Aplicações", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaReceitaADM, New DetLinhaQuadro("Outros Bens e Direitos", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        cntDicLinhaQuadroBensDireitosAdministracaoRPPS22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(199, funCriaListaRegra({"1.1.1.1.1.06.04", "", "1.1.1.1.1.52.", ""}))
        cntDicListaContaQuadroBensDireitosAdministracaoRPPS22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaContaQuadroBensDireitosAdministracaoRPPS_Subtrair22 = listaNatureza

        'segunda regra, sem filtro de fonte
        cntListaFonteRecursoQuadroBensDireitosAdministracaoRPPS22_Regra2 = New Tuple(Of Boolean, String())(False, {})

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(200, funCriaListaRegra({"1.1.4.4.1.30.", "", "1.1.4.9.1.09.", ""}))
        ' This row gets an entry built from an empty String array. The key is present in the
        ' Regra2 table, but no account string is listed for it, so the row reads whatever
        ' funCriaListaRegra builds from zero pairs.
        listaNatureza.Add(cntiLinhaReceitaADM, funCriaListaRegra(New String() {}))
        cntDicListaContaQuadroBensDireitosAdministracaoRPPS22_Regra2 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaQuadroContaBensDireitosAdministracaoRPPS_Subtrair22_Regra2 = listaNatureza

        '-------------------------QUADRO RECEITAS PREVIDENCIÁRIAS 22
        cntListaFonteRecursoQuadroReceitaPrev22 = New Tuple(Of Boolean, String())(False, {".800", ".801", ".802", ".803"})

        cntListaComplementoFonteQuadroReceitaPrev22 = New List(Of Integer)

        ' Receitas previdenciárias 22 uses False with .800 to .803. Row 210 takes the 01, 02, 03,
        ' 50 and 51 groups of 1.2.1.5. and 7.2.1.5., plus the 01 to 04 groups of 1.2.1.8. and
        ' 7.2.1.8.. Row 211 has no rule entry.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(210, New DetLinhaQuadro("Contribuições dos Servidores", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(211, New DetLinhaQuadro("Demais receitas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        ' The total is keyed by cntiLinhaReceitaPrev22, which also keys the capital leaf of the
        ' older ADM expense table.
        lDet.Add(cntiLinhaReceitaPrev22, New DetLinhaQuadro("TOTAL DAS RECEITAS (BENEFÍCIOS MANTIDOS PELO TESOURO) (XVII) ", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {210, 211}))
        cntDicLinhaQuadroReceitaPrev22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        listaNatureza.Add(210, funCriaListaRegra({"1.2.1.5.01", "", "1.2.1.5.02", "", "1.2.1.5.03", "", "1.2.1.5.50", "", "1.2.1.5.51", "", "7.2.1.5.01", "", "7.2.1.5.02", "", "7.2.1.5.03", "", "7.2.1.5.50", "", "7.2.1.5.51", "", "1.2.1.8.01", "", "1.2.1.8.02", "", "1.2.1.8.03", "", "1.2.1.8.04", "", "7.2.1.8.01", "", "7.2.1.8.02", "", "7.2.1.8.03", "", "7.2.1.8.04", ""}))
        cntDicListaNaturezaQuadroReceitaPrev22 = listaNatureza

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        cntDicListaNaturezaQuadroReceitaPrev_Subtrair22 = listaNatureza

        '-------------------------QUADRO DESPESAS PREVIDENCIÁRIAS 22
        cntListaFonteRecursoQuadroDespesaPrev22 = New Tuple(Of Boolean, String())(False, {".800", ".801", ".802", ".803"})

        cntListaComplementoFonteQuadroDespesaPrev22 = New List(Of Integer)

        ' Despesas previdenciárias 22 repeats the 21 quadro with literal rows 221 to 223 and a
        ' total keyed by cntiLinhaDespesaPrev22. The sources are .800 to .803.
        lDet = New Dictionary(Of Integer, DetLinhaQuadro)
        lDet.Add(221, New DetLinhaQuadro("Aposentadorias", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(222, New DetLinhaQuadro("Pensões", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(223, New DetLinhaQuadro("Outras Despesas Previdenciárias", FormatacaoLinha.Normal, NivelLinha.Nivel1))
        lDet.Add(cntiLinhaDespesaPrev22, New DetLinhaQuadro("TOTAL DAS DESPESAS (BENEFÍCIOS MANTIDOS PELO TESOURO) (XVIII)", FormatacaoLinha.Totalizadora, NivelLinha.Nivel1, {221, 222, 223}))
        cntDicLinhaQuadroDespesaPrev22 = lDet

        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' Rows 221 and 222 take the same strings as 21 rows 199 and 200, and every call here again
        ' passes 0 and 274.
        listaNatureza.Add(221, funCriaListaRegra({"3.1.90.01.01", "", "3.1.90.01.06", "", "3.1.90.01.18", "", "3.1.90.01.51", "", "3.1.90.01.99", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", ""}, 0, 274))
        listaNatureza.Add(222, funCriaListaRegra({"3.1.90.03.01", "", "3.1.90.03.03", "", "3.1.90.03.05", "", "3.1.90.03.51", "", "3.1.90.03.99", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}, 0, 274))
        listaNatureza.Add(223, funCriaListaRegra({"3.1.90.", "", "3.1.20.", "", "3.1.22.", "", "3.1.30.", "", "3.1.31.", "", "3.1.32.", "", "3.1.35.", "", "3.1.36.", "", "3.1.40.", "", "3.1.41.", "", "3.1.42.", "", "3.1.45.", "", "3.1.46.", "", "3.1.50.", "", "3.1.60.", "", "3.1.67.", "", "3.1.70.", "", "3.1.71.", "", "3.1.72.", "", "3.1.73.", "", "3.1.74.", "", "3.1.75.", "", "3.1.76.", "", "3.1.80.", "", "3.1.91.", "", "3.1.93.", "", "3.1.95.", "", "3.1.96.", "", "3.1.99.", ""}, 0, 274))
        cntDicListaNaturezaQuadroDespesaPrev22 = listaNatureza

        'Subtracao
        listaNatureza = New Dictionary(Of Integer, List(Of DetRegraLinha))
        ' The subtraction entry for row 223 is identical to the 21 one: the two element prefixes
        ' plus the thirteen benefit strings, with 0 and 274.
        listaNatureza.Add(223, funCriaListaRegra({"3.1.90.01.", "", "3.1.90.03.", "", "3.1.90.91.09", "", "3.1.90.91.15", "", "3.1.90.91.23", "", "3.1.90.91.28", "", "3.1.90.92.01", "", "3.1.90.94.03", "", "3.1.90.91.10", "", "3.1.90.91.16", "", "3.1.90.91.30", "", "3.1.90.91.36", "", "3.1.90.92.03", "", "3.1.90.92.59", "", "3.1.90.94.13", ""}, 0, 274))
        cntDicListaNaturezaQuadroDespesaPrev_Subtrair22 = listaNatureza

    End Sub

End Module
