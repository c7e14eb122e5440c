' Declares the shared lookup tables for seventeen name stems, and then declares the whole set a
' second time with a 22 suffix. For each stem there is an array of
' DetColQuadroNatureza_Siconfi_RREO_Anexo08, a dictionary from an Integer key to one
' DetLinhaQuadro_Siconfi_RREO_Anexo08, and two dictionaries from an Integer key to a List of
' DetRegraLinha_Siconfi_RREO_Anexo08; the second of these carries the _Subtrair suffix. No field
' has an initializer, so every one starts as Nothing and must be assigned before it is read. As
' Public members of a Module they are shared, exist once per application domain and can be named
' unqualified anywhere in the project, so the code that fills them and the code that reads them
' work on the same instances.
Partial Public Module ConstantesRegrasSiconfi_RREO_Anexo08

#Region "Variaveis Globais"
#Region "Listas de naturezas"

    ''' <summary>
    ''' The empty parentheses make this an array variable with no bounds yet. It stays Nothing until
    ''' it is assigned or sized with ReDim, and reading Length before then throws
    ''' NullReferenceException. VB upper bounds are inclusive, so ReDim x(4) gives five slots,
    ''' indices 0 to 4, and ReDim Preserve is needed to grow it without losing entries.
    ''' </summary>
    Public cntListaRelColComContaQuadroReceitaResultanteImpostos() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    ''' <summary>
    ''' Holds one line descriptor per Integer key. Add with a key that is already present throws
    ''' ArgumentException, while assigning through the indexer silently replaces the earlier entry.
    ''' Reading through the indexer with an absent key throws KeyNotFoundException, so use
    ''' TryGetValue or ContainsKey to probe.
    ''' </summary>
    Public cntDicLinhaQuadroReceitaResultanteImpostos As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    ''' <summary>
    ''' Each key maps to a whole List of rules, so a key needs a New List before any rule can be
    ''' added to it, as in dic(3) = New List(Of DetRegraLinha_Siconfi_RREO_Anexo08) followed by
    ''' dic(3).Add(r). A key with an empty list yields no rules when enumerated, but an absent key
    ''' throws on the indexer, so readers must tell the two cases apart.
    ''' </summary>
    Public cntDicListaNaturezaQuadroReceitaResultanteImpostos As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' Has the same key and value types as the rule dictionary above, so one Integer key can be
    ''' looked up in both. Nothing in the declarations forces the two key sets to match, so a key
    ''' present in one and absent from the other must be handled by whoever reads them.
    ''' </summary>
    Public cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' Same four-field shape as the first stem. When a stem is added, all four fields need
    ''' declaring, because the types are alike across groups and only the _Subtrair suffix tells the
    ''' two rule dictionaries apart.
    ''' </summary>
    Public cntListaRelColComContaQuadroReceitasRecebidasDoFUNDEB() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroReceitasRecebidasDoFUNDEB As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' Each field is an independent variable of a reference type. Assigning one group's dictionary
    ''' to another group's field makes both names point at the same Dictionary instance, so an Add
    ''' through either name shows through both.
    ''' </summary>
    Public cntListaRelColComContaQuadroRecursosRecebidosExerciciosAnteriores() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroRecursosRecebidosExerciciosAnteriores As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))


    ''' <summary>
    ''' The blank lines and #Region blocks have no effect on compilation, so the grouping of these
    ''' fields exists only in their names.
    ''' </summary>
    Public cntListaRelColComContaQuadroDespesasRecursosFUNDEB() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasRecursosFUNDEB As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasRecursosFUNDEB As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' This stem differs from the one above only by the word Custeadas. Because every field type
    ''' matches between groups, using one stem where the other was meant compiles without any
    ''' warning.
    ''' </summary>
    Public cntListaRelColComContaQuadroDespesasCusteadasRecursosFUNDEB() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasCusteadasRecursosFUNDEB As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))



    ''' <summary>
    ''' Dictionary(Of TKey, TValue) supports many readers at once but not a writer running alongside
    ''' them. These fields are shared by all threads, so filling a dictionary must finish before
    ''' concurrent reads of it begin.
    ''' </summary>
    Public cntListaRelColComContaQuadroIndicadorConstituicaoFederal() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroIndicadorConstituicaoFederal As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroIndicadorConstituicaoFederal As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' The Integer key accepts any 32-bit value, zero and negatives included. Nothing here fixes
    ''' which keys are valid, so the keys in use are whatever was added.
    ''' </summary>
    Public cntListaRelColComContaQuadroIndicadorMaximo() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroIndicadorMaximo As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroIndicadorMaximo As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroIndicadorMaximo_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' Enumerating a Dictionary gives no guaranteed order. If lines must come out by key, sort the
    ''' keys, for example with OrderBy, rather than relying on insertion order.
    ''' </summary>
    Public cntListaRelColComContaQuadroIndicadorAplicacaoSuperavit() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroIndicadorAplicacaoSuperavit As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' Assigning a New Dictionary to the field swaps the instance for every later reader. Calling
    ''' Clear empties the existing instance, and that change is also seen by any other reference
    ''' already holding it.
    ''' </summary>
    Public cntListaRelColComContaQuadroDespesasAcoesTipicasExcetoFUNDEB() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasAcoesTipicasExcetoFUNDEB As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' This stem and the next differ only by the leading word Despesas. Each is a full four-field
    ''' group and must be filled on its own.
    ''' </summary>
    Public cntListaRelColComContaQuadroDespesasLimiteMinimoConstitucional() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasLimiteMinimoConstitucional As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' Because this stem is a substring of the previous one, a text search for
    ''' LimiteMinimoConstitucional matches the fields of both groups.
    ''' </summary>
    Public cntListaRelColComContaQuadroLimiteMinimoConstitucional() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroLimiteMinimoConstitucional As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroLimiteMinimoConstitucional As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' Adding to or removing from a rule List while a For Each runs over it throws
    ''' InvalidOperationException, so complete each list before iterating it.
    ''' </summary>
    Public cntListaRelColComContaQuadroRestosAPagarInscritos() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroRestosAPagarInscritos As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroRestosAPagarInscritos As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroRestosAPagarInscritos_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' Unlike its counterpart in the 22 region, this stem has no Regra2 or Regra3 dictionaries.
    ''' Code moved between the two regions cannot assume those fields exist here.
    ''' </summary>
    Public cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' No table or collection gathers these groups together, so reaching every group means naming
    ''' each field directly.
    ''' </summary>
    Public cntListaRelColComContaQuadroDespesasCusteadasReceitasAdicionais() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasCusteadasReceitasAdicionais As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' In this region the stem has only the plain and _Subtrair rule dictionaries; its Regra2 pair
    ''' appears only in the 22 region.
    ''' </summary>
    Public cntListaRelColComContaQuadroTotalGeralDespesasEducacao() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroTotalGeralDespesasEducacao As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroTotalGeralDespesasEducacao As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' The _Auxiliar stem has its own complete set of four fields. The suffix is part of each name,
    ''' so these fields share nothing with the plain DisponibilidadeFinanceira set that follows.
    ''' </summary>
    Public cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' This name carries two suffixes, _Auxiliar and then _Subtrair, in that order.
    ''' </summary>
    Public cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' This is the last stem of the plain region; the region that follows repeats all seventeen
    ''' stems with 22 in their names.
    ''' </summary>
    Public cntListaRelColComContaQuadroDisponibilidadeFinanceira() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDisponibilidadeFinanceira As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDisponibilidadeFinanceira As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

#End Region


#Region "22"
    ''' <summary>
    ''' Every name in this region carries 22, but not always in the same place. The column array,
    ''' line dictionary and main rule dictionary end with it, while the subtraction dictionary puts
    ''' it after _Subtrair, so a search for Impostos22 alone misses that field.
    ''' </summary>
    Public cntListaRelColComContaQuadroReceitaResultanteImpostos22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroReceitaResultanteImpostos22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroReceitaResultanteImpostos22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' This is a separate variable from
    ''' cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair, so filling one leaves the other
    ''' Nothing.
    ''' </summary>
    Public cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))


    ''' <summary>
    ''' The types match the plain-region fields one for one, so a parameter typed as Dictionary(Of
    ''' Integer, List(Of DetRegraLinha_Siconfi_RREO_Anexo08)) accepts a field from either region.
    ''' </summary>
    Public cntListaRelColComContaQuadroReceitasRecebidasDoFUNDEB22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroReceitasRecebidasDoFUNDEB22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroRecursosRecebidosExerciciosAnteriores22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroRecursosRecebidosExerciciosAnteriores22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroDespesasRecursosFUNDEB22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasRecursosFUNDEB22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasRecursosFUNDEB22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' As in the plain region, only Custeadas separates this stem from the previous one, and the
    ''' compiler cannot catch a swap between them.
    ''' </summary>
    Public cntListaRelColComContaQuadroDespesasCusteadasRecursosFUNDEB22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasCusteadasRecursosFUNDEB22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))



    Public cntListaRelColComContaQuadroIndicadorConstituicaoFederal22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroIndicadorConstituicaoFederal22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroIndicadorConstituicaoFederal22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroIndicadorMaximo22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroIndicadorMaximo22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroIndicadorMaximo22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroIndicadorMaximo_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroIndicadorAplicacaoSuperavit22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroIndicadorAplicacaoSuperavit22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroDespesasAcoesTipicasExcetoFUNDEB22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasAcoesTipicasExcetoFUNDEB22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroDespesasLimiteMinimoConstitucional22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasLimiteMinimoConstitucional22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' A search for LimiteMinimoConstitucional22 also matches the preceding
    ''' DespesasLimiteMinimoConstitucional22 group, which contains the same text.
    ''' </summary>
    Public cntListaRelColComContaQuadroLimiteMinimoConstitucional22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroLimiteMinimoConstitucional22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroLimiteMinimoConstitucional22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroRestosAPagarInscritos22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroRestosAPagarInscritos22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroRestosAPagarInscritos22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroRestosAPagarInscritos_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' For this stem only, the region adds two more pairs of rule dictionaries, Regra2 and Regra3,
    ''' each repeating the main and _Subtrair shape. Each starts as Nothing, so reading a Regra
    ''' field that was never assigned fails even when the main pair is filled.
    ''' </summary>
    Public cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino22_Regra2 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' The subtraction field puts _Subtrair before 22_Regra2, while the matching positive field
    ''' ends in 22_Regra2, so pairing them by name means matching both placements.
    ''' </summary>
    Public cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair22_Regra2 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' The third rule pair follows the same 22 then _Regra3 pattern as the Regra2 field.
    ''' </summary>
    Public cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino22_Regra3 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair22_Regra3 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))


    ''' <summary>
    ''' This stem returns to the plain four-field shape; the Regra pairs of the stem above do not
    ''' carry over to it.
    ''' </summary>
    Public cntListaRelColComContaQuadroDespesasCusteadasReceitasAdicionais22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDespesasCusteadasReceitasAdicionais22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroTotalGeralDespesasEducacao22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroTotalGeralDespesasEducacao22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroTotalGeralDespesasEducacao22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' Here the Regra2 positive field is declared before the main _Subtrair field, which differs
    ''' from the order in the ReceitasAdicionaisFinanciamentoEnsino22 group. For fields without
    ''' initializers, declaration order has no effect at run time.
    ''' </summary>
    Public cntDicListaNaturezaQuadroTotalGeralDespesasEducacao22_Regra2 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    Public cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' Unlike the stem above, this one has a Regra2 pair only, with no Regra3, so code written for
    ''' the other stem's three pairs does not map onto it field for field.
    ''' </summary>
    Public cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair22_Regra2 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    ''' <summary>
    ''' The _Auxiliar22 set is independent of the plain _Auxiliar set and of
    ''' DisponibilidadeFinanceira22; filling one leaves the others Nothing.
    ''' </summary>
    Public cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' Both suffixes come before 22 here: _Auxiliar, then _Subtrair, then 22.
    ''' </summary>
    Public cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

    Public cntListaRelColComContaQuadroDisponibilidadeFinanceira22() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08
    Public cntDicLinhaQuadroDisponibilidadeFinanceira22 As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08)
    Public cntDicListaNaturezaQuadroDisponibilidadeFinanceira22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
    ''' <summary>
    ''' This is the final field of the module; like the rest, it is only a declaration and holds
    ''' Nothing until some code assigns it.
    ''' </summary>
    Public cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Subtrair22 As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

#End Region

#End Region

End Module
