' Holds the fixed line numbers and result-line captions for several layouts of the SICONFI RREO
' Annex 04 report, plus the shared tables that say how each quadro is filled. Every quadro follows
' the same pattern of fields: a fonte-de-recurso tuple of a Boolean and a string array, usually an
' Integer complemento list, sometimes a DetColQuadroNatureza column array, an Integer-keyed
' DetLinhaQuadro dictionary, and a pair of DetRegraLinha dictionaries whose second member ends in
' _Subtrair. Fields with no suffix belong to one layout, and fields ending in 21 and 22 belong to
' two others with their own line numbers. No field has an initializer, so each is Nothing until
' something assigns it. Because module members are shared, one assignment is seen by every caller
' in the process.
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Module ConstantesSICONFI_RREO_ANEXO04

    ' descrição das linhas dos quadros que estão sendo utilizadas
    Public Const cntsDescricaoLinhaResultadoPP As String = "RESULTADO PREVIDENCIÁRIO (VI) = (IV – V)²"
    ''' <summary>
    ''' Each group has three Integer constants: a receita line, a despesa line and a result line. In
    ''' every group in this module the result line is the despesa line plus one (here 74 + 1 = 75),
    ''' and the receita line comes first. Being Const, these values are compiled into each caller,
    ''' so changing one means rebuilding every assembly that uses it.
    ''' </summary>
    Public Const cntiLinhaReceitaPP As Integer = 53
    Public Const cntiLinhaDespesaPP As Integer = 74
    Public Const cntiLinhaResultadoPP As Integer = 75

    ''' <summary>
    ''' Maps a String key to a pair of Strings. It is declared without New, so any lookup fails with
    ''' NullReferenceException until a Dictionary is assigned. The 21 and 22 layouts use their own
    ''' separate dictionaries further down.
    ''' </summary>
    Public cntDicListaColunaFormulaResultado As Dictionary(Of String, Tuple(Of String, String))

#Region "Resultado Previdenciário"

    ' As linhas antigas possuiam valores diferentes entre RGPS e Previdência.
    Public cntListaFonteRecursoQuadroReceitaPP As Tuple(Of Boolean, String())
    ''' <summary>
    ''' Holds Integer values that go with the fonte tuple of the same quadro. A list left as Nothing
    ''' and an empty list are different states, and only the empty list can be iterated.
    ''' </summary>
    Public cntListaComplementoFonteQuadroReceitaPP As List(Of Integer)
    ''' <summary>
    ''' This array has no bound, so it stays Nothing until a whole array is assigned or ReDim runs,
    ''' and indexing it before then fails.
    ''' </summary>
    Public cntListaRelColComContaQuadroReceita() As DetColQuadroNatureza
    ''' <summary>
    ''' Holds one DetLinhaQuadro per Integer key. A second Add with an existing key throws, and
    ''' reading a missing key through the indexer throws KeyNotFoundException.
    ''' </summary>
    Public cntDicLinhaQuadroReceitaPP As Dictionary(Of Integer, DetLinhaQuadro)
    ''' <summary>
    ''' The comma declaration gives both names the same Dictionary type, so one Integer key can have
    ''' a DetRegraLinha list in the main table and a separate list in the _Subtrair table. Each
    ''' table must be created on its own.
    ''' </summary>
    Public cntDicListaNaturezaQuadroReceitaPP, cntDicListaNaturezaQuadroReceitaPP_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Matches the receita quadro field for field, but these are separate instances, so filling one
    ''' leaves the other unchanged.
    ''' </summary>
    Public cntListaFonteRecursoQuadroDespesaPP As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaPP As List(Of Integer)
    Public cntListaRelColComContaQuadroDespesa() As DetColQuadroNatureza
    Public cntDicLinhaQuadroDespesaPP As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaPP, cntDicListaNaturezaQuadroDespesaPP_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroRPPSExercicioAnteriorPP As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroRPPSExercicioAnteriorPP As List(Of Integer)
    Public cntListaRelColComContaQuadroRPPSExercicioAnteriorPP() As DetColQuadroNatureza
    Public cntDicLinhaQuadroRPPSExercicioAnteriorPP As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP, cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroOrcamentariaRPPSPP As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroOrcamentariaRPPSPP As List(Of Integer)
    Public cntListaRelColComContaQuadroOrcamentariaRPPSPP() As DetColQuadroNatureza
    Public cntDicLinhaQuadroOrcamentariaRPPSPP As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroOrcamentariaRPPSPP, cntDicListaNaturezaQuadroOrcamentariaRPPSPP_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Unlike the groups above, this one has no complemento list, its column array name has no
    ''' ComConta, and its rule tables use Conta instead of Natureza in their names.
    ''' </summary>
    Public cntListaFonteRecursoQuadroAporteRecRPPSPP As Tuple(Of Boolean, String())
    Public cntListaRelColQuadroAporteRecRPPS() As DetColQuadroNatureza
    Public cntDicLinhaQuadroAporteRecRPPSPP As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroAporteRecRPPSPP, cntDicListaContaQuadroAporteRecRPPSPP_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Has the same field shape as the aporte group above: a fonte tuple, a column array, a line
    ''' dictionary and a rule pair.
    ''' </summary>
    Public cntListaFonteRecursoQuadroBensDireitosRPPS As Tuple(Of Boolean, String())
    Public cntListaRelColQuadroBensDireitosRPPS() As DetColQuadroNatureza
    Public cntDicLinhaQuadroBensDireitosRPPS As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroBensDireitosRPPS, cntDicListaContaQuadroBensDireitosRPPS_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))
#End Region

#Region "Resultado Previdenciário Financeiro"

    ''' <summary>
    ''' The PF groups have no column array. Each has only the fonte tuple, the complemento list, the
    ''' line dictionary and the rule pair.
    ''' </summary>
    Public cntListaFonteRecursoQuadroReceitaPF As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroReceitaPF As List(Of Integer)
    Public cntDicLinhaQuadroReceitaPF As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroReceitaPF, cntDicListaNaturezaQuadroReceitaPF_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaPF As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaPF As List(Of Integer)
    Public cntDicLinhaQuadroDespesaPF As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaPF, cntDicListaNaturezaQuadroDespesaPF_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Like the PP group, this caption ends in the superscript ², and the same character must be
    ''' kept for an exact string match.
    ''' </summary>
    Public Const cntsDescricaoLinhaResultadoPF As String = "RESULTADO PREVIDENCIÁRIO (XI) = (IX – X)²"
    ''' <summary>
    ''' The result line again follows the despesa line: 179 + 1 = 180.
    ''' </summary>
    Public Const cntiLinhaReceitaPF As Integer = 158
    Public Const cntiLinhaDespesaPF As Integer = 179
    Public Const cntiLinhaResultadoPF As Integer = 180

    ''' <summary>
    ''' Has no column array and no complemento list; only the fonte tuple and the Conta tables
    ''' describe it.
    ''' </summary>
    Public cntListaFonteRecursoQuadroAporteRecRPPSPF As Tuple(Of Boolean, String())
    Public cntDicLinhaQuadroAporteRecRPPSPF As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroAporteRecRPPSPF, cntDicListaContaQuadroAporteRecRPPSPF_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

#End Region

#Region "Administração RPPS"

    Public cntListaFonteRecursoQuadroReceitaADM As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroReceitaADM As List(Of Integer)
    Public cntDicLinhaQuadroReceitaADM As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroReceitaADM, cntDicListaNaturezaQuadroReceitaADM_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaADM As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaADM As List(Of Integer)
    Public cntDicLinhaQuadroDespesaADM As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaADM, cntDicListaNaturezaQuadroDespesaADM_Subtrair As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' This caption has no trailing ², unlike the ADM21 and ADM22 captions. The strings therefore
    ''' differ character for character even though they show the same formula.
    ''' </summary>
    Public Const cntsDescricaoLinhaResultadoADM As String = "RESULTADO DA ADMINISTRAÇÃO RPPS (XVI) = (XII – XV)"
    ''' <summary>
    ''' 201, 213 and 214 follow the same rule: the result is the despesa line plus one.
    ''' </summary>
    Public Const cntiLinhaReceitaADM As Integer = 201
    Public Const cntiLinhaDespesaADM As Integer = 213
    Public Const cntiLinhaResultadoADM As Integer = 214

#End Region

    ''' <summary>
    ''' From here, fields ending in 21 form a separate layout. Nothing links them to the fields
    ''' without a suffix, so each one must be assigned on its own.
    ''' </summary>
    Public cntListaFonteRecursoQuadroReceitaPP21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroReceitaPP21 As List(Of Integer)
    Public cntListaRelColComContaQuadroReceita21() As DetColQuadroNatureza
    Public cntDicLinhaQuadroReceitaPP21 As Dictionary(Of Integer, DetLinhaQuadro)
    ''' <summary>
    ''' The companion name puts _Subtrair before the 21 (ReceitaPP_Subtrair21), while the main table
    ''' ends in PP21. References must use both names exactly as spelled.
    ''' </summary>
    Public cntDicListaNaturezaQuadroReceitaPP21, cntDicListaNaturezaQuadroReceitaPP_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaPP21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaPP21 As List(Of Integer)
    Public cntListaRelColComContaQuadroDespesa21() As DetColQuadroNatureza
    Public cntDicLinhaQuadroDespesaPP21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaPP21, cntDicListaNaturezaQuadroDespesaPP_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' This Ex despesa group has a fonte tuple, a complemento list and a rule pair, but no line
    ''' dictionary or column array of its own.
    ''' </summary>
    Public cntListaFonteRecursoQuadroDespesaExPP21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaExPP21 As List(Of Integer)
    Public cntDicListaNaturezaQuadroDespesaExPP21, cntDicListaNaturezaQuadroDespesaPP_SubtrairEx21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Adds the FUNDO EM CAPITALIZAÇÃO wording to the result caption. The PP22 caption below is the
    ''' same text.
    ''' </summary>
    Public Const cntsDescricaoLinhaResultadoPP21 As String = "RESULTADO PREVIDENCIÁRIO - FUNDO EM CAPITALIZAÇÃO (VI) = (IV – V)²"
    ''' <summary>
    ''' 42, 57 and 58 are identical to the PP22 values, so both layouts put these three lines at the
    ''' same positions. The result is again 57 + 1.
    ''' </summary>
    Public Const cntiLinhaReceitaPP21 As Integer = 42
    Public Const cntiLinhaDespesaPP21 As Integer = 57
    Public Const cntiLinhaResultadoPP21 As Integer = 58

    ''' <summary>
    ''' This is the 21 layout's own String-to-pair dictionary, separate from the one without a
    ''' suffix.
    ''' </summary>
    Public cntDicListaColunaFormulaResultado21 As Dictionary(Of String, Tuple(Of String, String))

    Public cntListaFonteRecursoQuadroRPPSExercicioAnteriorPP21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroRPPSExercicioAnteriorPP21 As List(Of Integer)
    Public cntListaRelColComContaQuadroRPPSExercicioAnteriorPP21() As DetColQuadroNatureza
    Public cntDicLinhaQuadroRPPSExercicioAnteriorPP21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP21, cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroOrcamentariaRPPSPP21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroOrcamentariaRPPSPP21 As List(Of Integer)
    Public cntListaRelColComContaQuadroOrcamentariaRPPSPP21() As DetColQuadroNatureza
    Public cntDicLinhaQuadroOrcamentariaRPPSPP21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroOrcamentariaRPPSPP21, cntDicListaNaturezaQuadroOrcamentariaRPPSPP_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroAporteRecRPPSPP21 As Tuple(Of Boolean, String())
    Public cntListaRelColQuadroAporteRecRPPS21() As DetColQuadroNatureza
    Public cntDicLinhaQuadroAporteRecRPPSPP21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroAporteRecRPPSPP21, cntDicListaContaQuadroAporteRecRPPSPP_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroBensDireitosRPPS21 As Tuple(Of Boolean, String())
    Public cntListaRelColQuadroBensDireitosRPPS21() As DetColQuadroNatureza
    Public cntDicLinhaQuadroBensDireitosRPPS21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroBensDireitosRPPS21, cntDicListaContaQuadroBensDireitosRPPS_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' A second fonte tuple and a second rule pair sit next to the BensDireitosRPPS21 group. They
    ''' have no line dictionary or column array, so they hold only filter and rule data.
    ''' </summary>
    Public cntListaFonteRecursoQuadroBensDireitosRPPS21_Regra2 As Tuple(Of Boolean, String())
    Public cntDicListaContaQuadroBensDireitosRPPS21_Regra2, cntDicListaContaQuadroBensDireitosRPPS_Subtrair21_Regra2 As Dictionary(Of Integer, List(Of DetRegraLinha))


    ''' <summary>
    ''' The repartição fund groups of layout 21 repeat the PF shape: no column array, one
    ''' complemento list per quadro.
    ''' </summary>
    Public cntListaFonteRecursoQuadroReceitaPF21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroReceitaPF21 As List(Of Integer)
    Public cntDicLinhaQuadroReceitaPF21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroReceitaPF21, cntDicListaNaturezaQuadroReceitaPF_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaPF21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaPF21 As List(Of Integer)
    Public cntDicLinhaQuadroDespesaPF21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaPF21, cntDicListaNaturezaQuadroDespesaPF_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Like the PP21 Ex group, this one has a fonte tuple, a complemento list and a rule pair, and
    ''' no line dictionary.
    ''' </summary>
    Public cntListaFonteRecursoQuadroDespesaExPF21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaExPF21 As List(Of Integer)
    Public cntDicListaNaturezaQuadroDespesaExPF21, cntDicListaNaturezaQuadroDespesaExPF_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Uses the FUNDO EM REPARTIÇÃO wording. The caption keeps the trailing ² and the en dash
    ''' inside the formula.
    ''' </summary>
    Public Const cntsDescricaoLinhaResultadoPF21 As String = "RESULTADO PREVIDENCIÁRIO - FUNDO EM REPARTIÇÃO (XI) = (IX – X)²"
    ''' <summary>
    ''' 129, 144 and 145 are the same in PF22, and 144 + 1 = 145 follows the adjacency rule.
    ''' </summary>
    Public Const cntiLinhaReceitaPF21 As Integer = 129
    Public Const cntiLinhaDespesaPF21 As Integer = 144
    Public Const cntiLinhaResultadoPF21 As Integer = 145

    ''' <summary>
    ''' Has no column array and no complemento list, like the PF aporte group of the layout without
    ''' a suffix.
    ''' </summary>
    Public cntListaFonteRecursoQuadroAporteRecRPPSPF21 As Tuple(Of Boolean, String())
    Public cntDicLinhaQuadroAporteRecRPPSPF21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroAporteRecRPPSPF21, cntDicListaContaQuadroAporteRecRPPSPF_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' These are the administration groups for layout 21, each with a fonte tuple, a complemento
    ''' list, a line dictionary and a rule pair.
    ''' </summary>
    Public cntListaFonteRecursoQuadroReceitaADM21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroReceitaADM21 As List(Of Integer)
    Public cntDicLinhaQuadroReceitaADM21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroReceitaADM21, cntDicListaNaturezaQuadroReceitaADM_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaADM21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaADM21 As List(Of Integer)
    Public cntDicLinhaQuadroDespesaADM21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaADM21, cntDicListaNaturezaQuadroDespesaADM_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public Const cntsDescricaoLinhaResultadoADM21 As String = "RESULTADO DA ADMINISTRAÇÃO RPPS (XVI) = (XII – XV)²"
    ''' <summary>
    ''' ADM22 uses 176, 189 and 190, each 11 higher than 165, 178 and 179. A change to one layout
    ''' does not carry over to the other.
    ''' </summary>
    Public Const cntiLinhaReceitaADM21 As Integer = 165
    Public Const cntiLinhaDespesaADM21 As Integer = 178
    Public Const cntiLinhaResultadoADM21 As Integer = 179

    'RESULTADO PREVIDENCIÁRIO (i = f – g)
    Public cntListaFonteRecursoQuadroReceitaPrev21 As Tuple(Of Boolean, String())
    ''' <summary>
    ''' This group and the despesa group below make up the quadro named in the comment above.
    ''' </summary>
    Public cntListaComplementoFonteQuadroReceitaPrev21 As List(Of Integer)
    Public cntDicLinhaQuadroReceitaPrev21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroReceitaPrev21, cntDicListaNaturezaQuadroReceitaPrev_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaPrev21 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaPrev21 As List(Of Integer)
    Public cntDicLinhaQuadroDespesaPrev21 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaPrev21, cntDicListaNaturezaQuadroDespesaPrev_Subtrair21 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Here a plain hyphen separates XVII and XVIII, while most other captions use an en dash, so a
    ''' text comparison must use this exact character.
    ''' </summary>
    Public Const cntsDescricaoLinhaResultadoPrev21 As String = "RESULTADO DOS BENEFÍCIOS MANTIDOS PELO TESOURO (XIX) = (XVII - XVIII)²"
    ''' <summary>
    ''' 190, 202 and 203 sit 22 below the Prev22 values of 212, 224 and 225, and here too the result
    ''' is the despesa line plus one.
    ''' </summary>
    Public Const cntiLinhaReceitaPrev21 As Integer = 190
    Public Const cntiLinhaDespesaPrev21 As Integer = 202
    Public Const cntiLinhaResultadoPrev21 As Integer = 203

    ''' <summary>
    ''' Fields ending in 22 make up another independent layout, with their own instances that must
    ''' be assigned separately from the 21 fields.
    ''' </summary>
    Public cntListaFonteRecursoQuadroReceitaPP22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroReceitaPP22 As List(Of Integer)
    Public cntListaRelColComContaQuadroReceita22() As DetColQuadroNatureza
    Public cntDicLinhaQuadroReceitaPP22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroReceitaPP22, cntDicListaNaturezaQuadroReceitaPP_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaPP22 As Tuple(Of Boolean, String())
    ''' <summary>
    ''' Every other complemento field in this module is a List(Of Integer), but this one is a
    ''' Tuple(Of Boolean, Integer()). Code written for the List shape cannot take it unchanged, and
    ''' its array has a fixed length once built.
    ''' </summary>
    Public cntListaComplementoFonteQuadroDespesaPP22 As Tuple(Of Boolean, Integer())
    Public cntListaRelColComContaQuadroDespesa22() As DetColQuadroNatureza
    Public cntDicLinhaQuadroDespesaPP22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaPP22, cntDicListaNaturezaQuadroDespesaPP_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' As in layout 21, this Ex group has fonte, complemento and rule data but no line dictionary.
    ''' </summary>
    Public cntListaFonteRecursoQuadroDespesaExPP22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaExPP22 As List(Of Integer)
    Public cntDicListaNaturezaQuadroDespesaExPP22, cntDicListaNaturezaQuadroDespesaPP_SubtrairEx22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Same text as cntsDescricaoLinhaResultadoPP21, so these two captions compare equal.
    ''' </summary>
    Public Const cntsDescricaoLinhaResultadoPP22 As String = "RESULTADO PREVIDENCIÁRIO - FUNDO EM CAPITALIZAÇÃO (VI) = (IV – V)²"
    Public Const cntiLinhaReceitaPP22 As Integer = 42
    Public Const cntiLinhaDespesaPP22 As Integer = 57
    Public Const cntiLinhaResultadoPP22 As Integer = 58

    ''' <summary>
    ''' This is the 22 layout's own instance, not shared with either of the other formula
    ''' dictionaries.
    ''' </summary>
    Public cntDicListaColunaFormulaResultado22 As Dictionary(Of String, Tuple(Of String, String))

    Public cntListaFonteRecursoQuadroRPPSExercicioAnteriorPP22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroRPPSExercicioAnteriorPP22 As List(Of Integer)
    Public cntListaRelColComContaQuadroRPPSExercicioAnteriorPP22() As DetColQuadroNatureza
    Public cntDicLinhaQuadroRPPSExercicioAnteriorPP22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP22, cntDicListaNaturezaQuadroRPPSExercicioAnteriorPP_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroOrcamentariaRPPSPP22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroOrcamentariaRPPSPP22 As List(Of Integer)
    Public cntListaRelColComContaQuadroOrcamentariaRPPSPP22() As DetColQuadroNatureza
    Public cntDicLinhaQuadroOrcamentariaRPPSPP22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroOrcamentariaRPPSPP22, cntDicListaNaturezaQuadroOrcamentariaRPPSPP_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroAporteRecRPPSPP22 As Tuple(Of Boolean, String())
    Public cntListaRelColQuadroAporteRecRPPS22() As DetColQuadroNatureza
    Public cntDicLinhaQuadroAporteRecRPPSPP22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroAporteRecRPPSPP22, cntDicListaContaQuadroAporteRecRPPSPP_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroBensDireitosRPPS22 As Tuple(Of Boolean, String())
    Public cntListaRelColQuadroBensDireitosRPPS22() As DetColQuadroNatureza
    Public cntDicLinhaQuadroBensDireitosRPPS22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroBensDireitosRPPS22, cntDicListaContaQuadroBensDireitosRPPS_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Like the 21 Regra2 fields, these add only a fonte tuple and a rule pair next to the
    ''' BensDireitosRPPS22 group.
    ''' </summary>
    Public cntListaFonteRecursoQuadroBensDireitosRPPS22_Regra2 As Tuple(Of Boolean, String())
    Public cntDicListaContaQuadroBensDireitosRPPS22_Regra2, cntDicListaContaQuadroBensDireitosRPPS_Subtrair22_Regra2 As Dictionary(Of Integer, List(Of DetRegraLinha))


    Public cntListaFonteRecursoQuadroReceitaPF22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroReceitaPF22 As List(Of Integer)
    Public cntDicLinhaQuadroReceitaPF22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroReceitaPF22, cntDicListaNaturezaQuadroReceitaPF_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaPF22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaPF22 As List(Of Integer)
    Public cntDicLinhaQuadroDespesaPF22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaPF22, cntDicListaNaturezaQuadroDespesaPF_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Matches the PF21 Ex group in shape: fonte, complemento and rules, with no line dictionary.
    ''' </summary>
    Public cntListaFonteRecursoQuadroDespesaExPF22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaExPF22 As List(Of Integer)
    Public cntDicListaNaturezaQuadroDespesaExPF22, cntDicListaNaturezaQuadroDespesaExPF_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public Const cntsDescricaoLinhaResultadoPF22 As String = "RESULTADO PREVIDENCIÁRIO - FUNDO EM REPARTIÇÃO (XI) = (IX – X)²"
    Public Const cntiLinhaReceitaPF22 As Integer = 129
    Public Const cntiLinhaDespesaPF22 As Integer = 144
    Public Const cntiLinhaResultadoPF22 As Integer = 145

    Public cntListaFonteRecursoQuadroAporteRecRPPSPF22 As Tuple(Of Boolean, String())
    Public cntDicLinhaQuadroAporteRecRPPSPF22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroAporteRecRPPSPF22, cntDicListaContaQuadroAporteRecRPPSPF_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' This BensDireitos group for the repartição fund has no counterpart among the 21 fields. It
    ''' has the full shape of fonte, column array, line dictionary and rule pair.
    ''' </summary>
    Public cntListaFonteRecursoQuadroBensDireitosFundoReparticaoRPPS22 As Tuple(Of Boolean, String())
    Public cntListaRelColQuadroBensDireitosFundoReparticaoRPPS22() As DetColQuadroNatureza
    Public cntDicLinhaQuadroBensDireitosFundoReparticaoRPPS22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroBensDireitosFundoReparticaoRPPS22, cntDicListaContaQuadroBensDireitosFundoReparticaoRPPS_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroBensDireitosFundoReparticaoRPPS22_Regra2 As Tuple(Of Boolean, String())
    ''' <summary>
    ''' The second name is spelled with BensBens and must be referenced exactly that way.
    ''' </summary>
    Public cntDicListaContaQuadroBensDireitosFundoReparticaoRPPS22_Regra2, cntDicListaContaQuadroBensBensDireitosFundoReparticaoRPPS_Subtrair22_Regra2 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroReceitaADM22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroReceitaADM22 As List(Of Integer)
    Public cntDicLinhaQuadroReceitaADM22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroReceitaADM22, cntDicListaNaturezaQuadroReceitaADM_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaADM22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaADM22 As List(Of Integer)
    Public cntDicLinhaQuadroDespesaADM22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaADM22, cntDicListaNaturezaQuadroDespesaADM_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Identical to the ADM21 caption, including the trailing ².
    ''' </summary>
    Public Const cntsDescricaoLinhaResultadoADM22 As String = "RESULTADO DA ADMINISTRAÇÃO RPPS (XVI) = (XII – XV)²"
    ''' <summary>
    ''' 176, 189 and 190 keep the rule that the result line is the despesa line plus one.
    ''' </summary>
    Public Const cntiLinhaReceitaADM22 As Integer = 176
    Public Const cntiLinhaDespesaADM22 As Integer = 189
    Public Const cntiLinhaResultadoADM22 As Integer = 190

    ''' <summary>
    ''' A BensDireitos group for administration, likewise found only in layout 22, with a matching
    ''' Regra2 set below.
    ''' </summary>
    Public cntListaFonteRecursoQuadroBensDireitosAdministracaoRPPS22 As Tuple(Of Boolean, String())
    Public cntListaRelColQuadroBensDireitosAdministracaoRPPS22() As DetColQuadroNatureza
    Public cntDicLinhaQuadroBensDireitosAdministracaoRPPS22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaContaQuadroBensDireitosAdministracaoRPPS22, cntDicListaContaQuadroBensDireitosAdministracaoRPPS_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroBensDireitosAdministracaoRPPS22_Regra2 As Tuple(Of Boolean, String())
    ''' <summary>
    ''' In the second name the words read ListaQuadroConta, not ListaContaQuadro as in the first, so
    ''' both spellings must be used as they appear.
    ''' </summary>
    Public cntDicListaContaQuadroBensDireitosAdministracaoRPPS22_Regra2, cntDicListaQuadroContaBensDireitosAdministracaoRPPS_Subtrair22_Regra2 As Dictionary(Of Integer, List(Of DetRegraLinha))

    'RESULTADO PREVIDENCIÁRIO (I = F – G)
    Public cntListaFonteRecursoQuadroReceitaPrev22 As Tuple(Of Boolean, String())
    ''' <summary>
    ''' This group and the despesa group below are the 22 counterparts of the Prev21 quadro, with
    ''' separate instances.
    ''' </summary>
    Public cntListaComplementoFonteQuadroReceitaPrev22 As List(Of Integer)
    Public cntDicLinhaQuadroReceitaPrev22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroReceitaPrev22, cntDicListaNaturezaQuadroReceitaPrev_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    Public cntListaFonteRecursoQuadroDespesaPrev22 As Tuple(Of Boolean, String())
    Public cntListaComplementoFonteQuadroDespesaPrev22 As List(Of Integer)
    Public cntDicLinhaQuadroDespesaPrev22 As Dictionary(Of Integer, DetLinhaQuadro)
    Public cntDicListaNaturezaQuadroDespesaPrev22, cntDicListaNaturezaQuadroDespesaPrev_Subtrair22 As Dictionary(Of Integer, List(Of DetRegraLinha))

    ''' <summary>
    ''' Same text as the Prev21 caption, including the plain hyphen and the trailing ².
    ''' </summary>
    Public Const cntsDescricaoLinhaResultadoPrev22 As String = "RESULTADO DOS BENEFÍCIOS MANTIDOS PELO TESOURO (XIX) = (XVII - XVIII)²"
    ''' <summary>
    ''' 212, 224 and 225 keep the same adjacency: 224 + 1 = 225.
    ''' </summary>
    Public Const cntiLinhaReceitaPrev22 As Integer = 212
    Public Const cntiLinhaDespesaPrev22 As Integer = 224
    Public Const cntiLinhaResultadoPrev22 As Integer = 225

End Module
