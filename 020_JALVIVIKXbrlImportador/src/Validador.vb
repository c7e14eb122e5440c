' Validates one imported MSC trial-balance file, held in a ListaImportacaoDTO, against reference
' tables and fiscal-year rules, and collects every problem as a text message instead of stopping
' at the first one. Inicializar must run first: it stores the year, the importing entity code, the
' lookup dictionaries and the caller's StringBuilder, which every check writes to through
' AdicionaCritica. ExecutarValidacoes then checks the file's year, its entity and each movement
' line. For each line it checks the complementary-information elements, fills in elements the year
' requires and matches the resulting key set to a current-account code through
' BuscaCdContaCorrentepeloElementos.
Imports System.Text
Imports Torravo.Financeira.Comum
Imports Torravo.Financeira.Contabilidade
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

''' <summary>
''' Holds its state in fields set by Inicializar, so an instance is used for one file at a time and
''' ExecutarValidacoes must not be called before Inicializar.
''' </summary>
Friend Class Validador
    ''' <summary>
    ''' Belongs to the caller, which reads the messages after validation; an empty builder means the
    ''' file passed.
    ''' </summary>
    Private glfMensagensCriticas As StringBuilder
    Private glfEntidadeQueImporta As String
    ''' <summary>
    ''' Drives the year-dependent rules: the source/destination code size and the mandatory elements
    ''' added per line.
    ''' </summary>
    Private glfExercicio As Short
    Const cInformacaoComplementar As String = "Informação Complementar"
    ''' <summary>Representam os dados que serão usados em validações</summary>
    Private glfIC_AtributoSuperavitFP() As Char = New Char() {"1", "2"}
    Private glfIC_DividaConsolidada() As Char = New Char() {"0", "1"}
    Private glfIC_DespesascomMDEeASPS() As Char = New Char() {"1", "2"}
    ''' <summary>
    ''' Functional classification is two digits of function followed by three of subfunction, for
    ''' example "04122".
    ''' </summary>
    Private glfIC_TamanhoFuncaoSubFuncao As Short = 5
    ''' <summary>
    ''' Stays 4 unless Inicializar sees a year from 2019 to 2021, which sets it to 8.
    ''' </summary>
    Private glfIC_TamanhoFonteDestinacao As Short = 4
    ''' <summary>
    ''' Shared by revenue and expense nature codes.
    ''' </summary>
    Private glfIC_TamanhoNaturezas As Short = 8
    ''' <summary>
    ''' Used for both the source complement and the budget execution code, which are also checked
    ''' against the same dictionary.
    ''' </summary>
    Private glfIC_TamanhoCF As Short = 4
    ''' <summary>
    ''' The only three values accepted for a line's value nature (the 'xbrlInfo' tag).
    ''' </summary>
    Const cSaldoInicial = "beginning_balance"
    Const cSaldoPeriodo = "period_change"
    Const cSaldoFinal = "ending_balance"
    ''' <summary>
    ''' Each lookup dictionary is keyed by the code exactly as it appears in the file. A value that
    ''' differs by padding or case is reported as not found.
    ''' </summary>
    Private glfNaturezaDict As Dictionary(Of String, NATUREZA)
    Private glfFonteDestinacaoDict As Dictionary(Of String, FONTEDESTINACAO)
    Private glfPLANO_CONTADict As Dictionary(Of String, PLANO_CONTA)
    Private glfFUNCAO_DESPESADict As Dictionary(Of Integer, FUNCAO_DESPESA)
    Private glfSUBFUNCAO_DESPESADict As Dictionary(Of Integer, SUBFUNCAO_DESPESA)
    ''' <summary>
    ''' Keyed by the string form of the parsed number, so the value "01" is looked up as "1".
    ''' </summary>
    Private glfDictPoderOrgao As Dictionary(Of String, Poder)
    Private glfDictComplementoFonte As Dictionary(Of String, COMPLEMENTOFONTE)
    ''' <summary>
    ''' Each set lists element codes joined by "-". Its Codigo plus 100 gives the current-account
    ''' code compared with PLANO_CONTA.cdContaCorrenteTC.
    ''' </summary>
    Private glfConjInfComp As List(Of ConjuntoDeInfComplementares)

    ''' <summary>
    ''' Stores references to the caller's dictionaries and list without copying them, so later
    ''' changes made by the caller are seen by the validations.
    ''' </summary>
    Public Sub Inicializar(parExercicio As Short, parEntidadeImportadora As String, _
                           parNaturezaDict As Dictionary(Of String, NATUREZA), _
                           parFonteDestinacaoDict As Dictionary(Of String, FONTEDESTINACAO), _
                           parPLANO_CONTADict As Dictionary(Of String, PLANO_CONTA), _
                           parFUNCAO_DESPESADict As Dictionary(Of Integer, FUNCAO_DESPESA), _
                           parSUBFUNCAO_DESPESADict As Dictionary(Of Integer, SUBFUNCAO_DESPESA), _
                           parConjInfComp As List(Of ConjuntoDeInfComplementares), _
                           parDictPoderOrgao As Dictionary(Of String, Poder), _
                           parComplementoFonteDict As Dictionary(Of String, COMPLEMENTOFONTE), _
                           parMensagensCriticas As StringBuilder)
        glfMensagensCriticas = parMensagensCriticas
        ' Clearing here keeps messages from a previous file out of this run, because
        ' ExecutarValidacoes judges success only by the builder being empty.
        glfMensagensCriticas.Clear()
        glfEntidadeQueImporta = parEntidadeImportadora
        glfExercicio = parExercicio
        ' For example, year 2020 sets the size to 8, while 2018 and 2022 keep the default 4.
        If glfExercicio < 2022 AndAlso glfExercicio >= 2019 Then
            glfIC_TamanhoFonteDestinacao = 8
        End If
        glfNaturezaDict = parNaturezaDict
        glfFonteDestinacaoDict = parFonteDestinacaoDict
        glfPLANO_CONTADict = parPLANO_CONTADict
        glfFUNCAO_DESPESADict = parFUNCAO_DESPESADict
        glfSUBFUNCAO_DESPESADict = parSUBFUNCAO_DESPESADict
        glfConjInfComp = parConjInfComp
        glfDictPoderOrgao = parDictPoderOrgao
        glfDictComplementoFonte = parComplementoFonteDict
    End Sub

    ''' <summary>
    ''' Every check runs even after earlier ones fail, so one call reports all problems. Movement
    ''' lines may be changed in place, because required elements are added to their dictionaries.
    ''' </summary>
    Public Function ExecutarValidacoes(parImportacaoDTO As ListaImportacaoDTO) As Boolean
        ValidarPeriodo(parImportacaoDTO)
        ValidarEntidade(parImportacaoDTO)
        ValidarMovimentoContabilMSC(parImportacaoDTO)

        Return glfMensagensCriticas.Length = 0
    End Function

    Private Sub AdicionaCritica(parNumeroLinha As Long, parMensagem As String)
        If parNumeroLinha <> 0 Then
            glfMensagensCriticas.AppendLine(String.Format("{0} (LineNumberCounter:{1})", parMensagem, parNumeroLinha))
        Else
            glfMensagensCriticas.AppendLine(parMensagem)
        End If
    End Sub

    Private Sub ValidarPeriodo(parImportacaoDTO As ListaImportacaoDTO)
        ' Compares the year declared in the file with the year given to Inicializar; a mismatch is
        ' a file-level message.
        If parImportacaoDTO.AnoProcessado <> glfExercicio Then
            AdicionaCritica(0, String.Format("O exercício do arquivo da MSC ({0}) não corresponde ao exercício do sistema ({1}).", _
                                             parImportacaoDTO.AnoProcessado, glfExercicio))
        End If
    End Sub


    Private Sub ValidarEntidade(parImportacaoDTO As ListaImportacaoDTO)
        ' The file's entity must be the importing entity code followed by "EX" or "LG". For entity
        ' "X", only "XEX" and "XLG" pass.
        If parImportacaoDTO.Entidade <> String.Format("{0}{1}", glfEntidadeQueImporta, "EX") AndAlso _
            parImportacaoDTO.Entidade <> String.Format("{0}{1}", glfEntidadeQueImporta, "LG") Then
            AdicionaCritica(0, "Identificação da Entidade do arquivo XBRL incorreta (Código IBGE).")
        End If
    End Sub

    ''' <summary>
    ''' For each line it validates in this order: account level, debit/credit code, value nature,
    ''' then each element. It next adds the elements required by the year and account, and last
    ''' checks the full key set against the defined sets. Adding must come before the set lookup
    ''' because the match depends on which keys are present.
    ''' </summary>
    Private Sub ValidarMovimentoContabilMSC(parImportacaoDTO As ListaImportacaoDTO)
        ' Collects the distinct Poder/Órgão values across all lines so that, after the loop, a
        ' file naming more than one can be reported once.
        Dim locPoderesOrgaos As New List(Of Integer)

        For Each locItem As ImportacaoDetalheDTO In parImportacaoDTO.ListaMovimento

            ' Stays Nothing when the level is unknown; the later blocks then skip every
            ' account-based rule.
            Dim locPlanoConta As PLANO_CONTA = Nothing
            'Validação de Nivel Contabil
            If glfPLANO_CONTADict.ContainsKey(locItem.NivelContabil) Then
                locPlanoConta = glfPLANO_CONTADict.Item(locItem.NivelContabil)
                ' Type "S" marks a summary level, so only the lowest (analytic) levels can receive
                ' balances.
                If locPlanoConta.Tipo = "S" Then
                    AdicionaCritica(locItem.NumeroLinha, String.Format("O Nível Contábil {0} não é o último nível (Analítico) não será possível importar.", locItem.NivelContabil))
                End If
            Else
                AdicionaCritica(locItem.NumeroLinha, String.Format("O Nível Contábil {0} não foi encontrado na Matriz de Saldos Contabeis na vigência da importação.", locItem.NivelContabil))
            End If

            'Tipo de Valor
            If (Not locItem.TipoValorMovimento.Contains("D") And Not locItem.TipoValorMovimento.Contains("C") _
                Or String.IsNullOrEmpty(locItem.TipoValorMovimento)) Then
                ' A value passes when it contains a "D" or a "C" anywhere.
                AdicionaCritica(locItem.NumeroLinha, "O Valor para a tag 'debitCreditCode' pode ser somente 'D' ou 'C' (TipoValor).")
            End If

            'Natureza Valor
            If String.IsNullOrWhiteSpace(locItem.NaturezaMovimento) Then
                AdicionaCritica(locItem.NumeroLinha, "O Valor para a tag 'xbrlInfo' não foi informado (Natureza_Valor).")
            ElseIf Not (locItem.NaturezaMovimento.Equals(cSaldoInicial) Or locItem.NaturezaMovimento.Equals(cSaldoPeriodo) Or locItem.NaturezaMovimento.Equals(cSaldoFinal)) Then
                AdicionaCritica(locItem.NumeroLinha, "O Valor para a tag 'xbrlInfo' é inválido (Natureza_Valor).")
            End If

            'Pegando os Elementos da msc
            For Each locElemento As KeyValuePair(Of String, String) In locItem.ElementosComuns
                ' Case values are evaluated in order and the first match wins. Keys that match no
                ' case are not checked here, but they still count in the set lookup below.
                Select Case locElemento.Key
                    Case "@"
                        AdicionaCritica(locItem.NumeroLinha, "O conjunto de informações complementares não foi informado.")
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.PoderOrgao)
                        Dim lozValorPoderOrgao As Short = 0
                        ' A non-numeric value leaves 0, which falls into the "invalid" message
                        ' below, the same as a literal zero.
                        Short.TryParse(locElemento.Value, lozValorPoderOrgao)

                        If lozValorPoderOrgao <> 0 Then
                            ' The allowed list is printed from the dictionary keys so the message
                            ' shows which values would be accepted.
                            If Not glfDictPoderOrgao.ContainsKey(lozValorPoderOrgao.ToString) Then
                                AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Poder/Órgão {1} não é permitida na importação. ", cInformacaoComplementar, locElemento.Value) &
                                                String.Format("Somente os órgãos permitidos podem ser importados ({0}).", String.Join(",", glfDictPoderOrgao.Keys.ToList)))
                            End If
                            ' Invalid but nonzero values are still collected, so a disallowed
                            ' value also counts toward the more-than-one check.
                            If Not locPoderesOrgaos.Contains(lozValorPoderOrgao) Then
                                locPoderesOrgaos.Add(lozValorPoderOrgao)
                            End If
                        Else
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Poder/Órgão é inválida.", cInformacaoComplementar))
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.AtributoSuperavitFP)
                        If Not String.IsNullOrWhiteSpace(locElemento.Value) Then
                            If Not glfIC_AtributoSuperavitFP.Contains(locElemento.Value.First) Then
                                AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Atributo do Superávit Financeiro {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                            End If
                        Else
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Atributo do Superávit Financeiro não foi informada.", cInformacaoComplementar))
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.DividaConsolidada)
                        ' A blank value is not reported here; later in the loop it is replaced
                        ' with "0".
                        If Not String.IsNullOrWhiteSpace(locElemento.Value) Then
                            If Not glfIC_DividaConsolidada.Contains(locElemento.Value.First) Then
                                AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Dívida Consolidada {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                            End If
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.AnoInscricaoRestosAPagar)
                        Dim locDataAno As Date
                        ' Builds a date string from the value and lets Date.TryParse decide, so
                        ' "2020" becomes "01/01/2020"; the result depends on the current culture's
                        ' date format.
                        If Not Date.TryParse(String.Format("01/01/{0}", locElemento.Value), locDataAno) Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Ano de Inscrição de Restos a Pagar {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.DespesasMDEeASPS)
                        If Not String.IsNullOrWhiteSpace(locElemento.Value) Then
                            If Not glfIC_DespesascomMDEeASPS.Contains(locElemento.Value.First) Then
                                AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Despesas com MDE e ASPS {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                            End If
                        Else
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Despesas com MDE e ASPS não foi informada.", cInformacaoComplementar))
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.ClassificacaoFuncional)
                        ' The length must be exactly 5 before the value is split into function and
                        ' subfunction.
                        If locElemento.Value.Length <> glfIC_TamanhoFuncaoSubFuncao Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Classificação Funcional {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                        Else
                            Dim locFuncao As Short = 0
                            ' For "04122", the function is 4 and the subfunction is 122; a
                            ' non-numeric part leaves 0.
                            Short.TryParse(locElemento.Value.Substring(0, 2), locFuncao)
                            Dim locSubFuncao As Short = 0
                            Short.TryParse(locElemento.Value.Substring(2, 3), locSubFuncao)

                            ' Zero parts are reported, and the lookups below still run, so one bad
                            ' value can produce several messages.
                            If locFuncao = 0 Or locSubFuncao = 0 Then
                                AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Classificação Funcional {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                            End If

                            ' Format "D" prints without padding, so function 4 appears as "4" in
                            ' the message.
                            If Not glfFUNCAO_DESPESADict.ContainsKey(locFuncao) Then
                                AdicionaCritica(locItem.NumeroLinha, String.Format("A Função {0} da Classificação Funcional não esta cadastrada.", locFuncao.ToString("D")))
                            End If
                            'Nem todas as funções possuem subfunções
                            If Not glfSUBFUNCAO_DESPESADict.ContainsKey(locSubFuncao) Then
                                AdicionaCritica(locItem.NumeroLinha, String.Format("A SubFunção {0} da Classificação Funcional não esta cadastrada.", locSubFuncao.ToString("D")))
                            End If
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.FonteDestinacao)
                        'FONTE DESTINACAO (sem informação do recurso)
                        If locElemento.Value.Length <> glfIC_TamanhoFonteDestinacao Then
                            ' The length check and the lookup below are independent, so a
                            ' wrong-length code can produce two messages.
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Fonte ou Destinação de Recursos {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                        End If
                        ' The lookup uses the raw value, so a code of the correct length may still
                        ' be missing from the table.
                        If Not glfFonteDestinacaoDict.ContainsKey(locElemento.Value) Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Fonte ou Destinação de Recursos {1} não foi encontrado nas informações da MSC na vigência da importação.", cInformacaoComplementar, locElemento.Value))
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaReceita)
                        ' Revenue natures use the same 8-character size and the same dictionary as
                        ' expense natures.
                        If locElemento.Value.Length <> glfIC_TamanhoNaturezas Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Natureza da Receita {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                        End If
                        If Not glfNaturezaDict.ContainsKey(locElemento.Value) Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Natureza da Receita {1} não foi encontrada nas informações da MSC na vigência da importação.", cInformacaoComplementar, locElemento.Value))
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaDespesa)
                        If locElemento.Value.Length <> glfIC_TamanhoNaturezas Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Natureza da Despesa {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                        End If
                        If Not glfNaturezaDict.ContainsKey(locElemento.Value) Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Natureza da Despesa {1} não foi encontrada nas informações da MSC na vigência da importação.", cInformacaoComplementar, locElemento.Value))
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.ComplementoFonte)
                        ' Length and lookup failures are reported separately, as with the other
                        ' coded elements.
                        If locElemento.Value.Length <> glfIC_TamanhoCF Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Complemento da Fonte de Recursos ou Destinação de Recursos {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                        End If

                        If Not glfDictComplementoFonte.ContainsKey(locElemento.Value) Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Complemento da Fonte de Recursos ou Destinação de Recursos {1} não foi encontrada no cadastro de complementos.", cInformacaoComplementar, locElemento.Value))
                        End If
                    Case CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoExecucao)
                        ' The execution code is held to the complement's size and checked against
                        ' the complement dictionary.
                        If locElemento.Value.Length <> glfIC_TamanhoCF Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Código da Execução Orçamentária {1} é inválida.", cInformacaoComplementar, locElemento.Value))
                        End If

                        ' A value missing from that dictionary is reported as not found in the
                        ' register.
                        If Not glfDictComplementoFonte.ContainsKey(locElemento.Value) Then
                            AdicionaCritica(locItem.NumeroLinha, String.Format("A {0} Código da Execução Orçamentária {1} não foi encontrada no cadastro.", cInformacaoComplementar, locElemento.Value))
                        End If
                End Select
            Next

            'Correção demanda 23911 - Incluindo tag com valor vazio obrigatória, conta corrente obrigatória(2020)
            If glfExercicio <= 2021 AndAlso glfExercicio >= 2019 AndAlso _
                locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaDespesa)) AndAlso _
                    Not locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.DespesasMDEeASPS)) Then
                ' For 2019 to 2021, an expense-nature line without the MDE/ASPS element gets it
                ' with an empty value, so its key set can match a defined set. It is added after
                ' the element loop, so the empty value is never checked.
                locItem.ElementosComuns.Add(CodigoInformacaoComplementar.Sigla(enumIC_MSC.DespesasMDEeASPS), String.Empty)
            End If

            ' From 2022, accounts whose current account is 104 or 105 must carry the execution
            ' code, even if empty.
            If glfExercicio >= 2022 AndAlso locPlanoConta IsNot Nothing Then
                If locPlanoConta.cdContaCorrenteTC = 104 OrElse locPlanoConta.cdContaCorrenteTC = 105 Then
                    'adiciona o nato obrigatório (somente despesa orçamentária) demanda 32035
                    If Not locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoExecucao)) Then
                        locItem.ElementosComuns.Add(CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoExecucao), String.Empty)
                    End If
                End If
            End If

            ' From 2022, lines with a revenue or expense nature need the execution code. In 2020
            ' and 2021 they need the source complement instead. Each element is added only if
            ' absent, because Dictionary.Add throws on a duplicate key.
            If glfExercicio >= 2022 Then
                If locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaDespesa)) OrElse _
                    locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaReceita)) Then
                    If Not locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoExecucao)) Then
                        locItem.ElementosComuns.Add(CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoExecucao), String.Empty)
                    End If
                End If
            ElseIf glfExercicio >= 2020 Then
                If locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaDespesa)) OrElse _
                    locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaReceita)) Then
                    ' Only the key matters for the set lookup; the empty value is not checked
                    ' against the complement dictionary.
                    If Not locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.ComplementoFonte)) Then
                        'adiciona o nato obrigatório (somente despesa orçamentária) demanda 32035
                        locItem.ElementosComuns.Add(CodigoInformacaoComplementar.Sigla(enumIC_MSC.ComplementoFonte), String.Empty)
                    End If
                End If
            End If

            ' A blank consolidated-debt value defaults to "0".
            If locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.DividaConsolidada)) Then
                If String.IsNullOrWhiteSpace(locItem.ElementosComuns(CodigoInformacaoComplementar.Sigla(enumIC_MSC.DividaConsolidada))) Then
                    ' The element check above let a blank value through, so it is set to "0" here.
                    locItem.ElementosComuns(CodigoInformacaoComplementar.Sigla(enumIC_MSC.DividaConsolidada)) = "0"
                End If
            End If

            'Pegando a conta corrente 
            Dim locConjuntoICImportado As String = String.Empty
            ' Accounts with a nonzero current-account code must match it exactly. Otherwise, or
            ' when the level was not found, the line only needs a key set that exists among the
            ' definitions.
            If locPlanoConta IsNot Nothing AndAlso locPlanoConta.cdContaCorrenteTC <> 0 Then
                ' Current account 108 needs the consolidated-debt element, so it is added as "0"
                ' when the file omits it.
                If locPlanoConta.cdContaCorrenteTC = 108 AndAlso Not locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.DividaConsolidada)) Then
                    locItem.ElementosComuns.Add(CodigoInformacaoComplementar.Sigla(enumIC_MSC.DividaConsolidada), "0")
                End If

                ' Requires the exact text "2". Elsewhere only the first character is checked, so
                ' "2X" passes there but does not trigger this rule.
                If glfExercicio >= 2020 Then
                    'Caso seja receita orçamentária a informação complementar recurso é obrigatória,
                    If locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.AtributoSuperavitFP)) Then
                        ' With superavit attribute "2" on current account 104, the source is
                        ' forced to "0", whatever the file sent. From 2022 the execution code is
                        ' forced to "0" as well.
                        If locItem.ElementosComuns(CodigoInformacaoComplementar.Sigla(enumIC_MSC.AtributoSuperavitFP)) = "2" Then
                            If locPlanoConta.cdContaCorrenteTC = 104 Then
                                If Not locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.FonteDestinacao)) Then
                                    ' Added when absent so that the key set includes the source,
                                    ' letting it match the set for account 104.
                                    locItem.ElementosComuns.Add(CodigoInformacaoComplementar.Sigla(enumIC_MSC.FonteDestinacao), "0")
                                Else
                                    locItem.ElementosComuns(CodigoInformacaoComplementar.Sigla(enumIC_MSC.FonteDestinacao)) = "0"
                                End If
                                If glfExercicio >= 2022 Then
                                    If Not locItem.ElementosComuns.ContainsKey(CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoExecucao)) Then
                                        locItem.ElementosComuns.Add(CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoExecucao), "0")
                                    Else
                                        locItem.ElementosComuns(CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoExecucao)) = "0"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                ' The lookup also returns, through its ByRef argument, the joined codes of the
                ' matched set; here that value is not used in the message.
                Dim locCodigoContaCorrete As Integer = BuscaCdContaCorrentepeloElementos(glfConjInfComp, locItem.ElementosComuns, locConjuntoICImportado)
                ' For example, a level defined with 104 fails when the key set matches a set whose
                ' Codigo is 5, which gives 105.
                If locPlanoConta.cdContaCorrenteTC <> locCodigoContaCorrete Then
                    AdicionaCritica(locItem.NumeroLinha, String.Format("O Conjunto de Informações Complementares da MSC informado não corresponde a Conta Corrente definida para o Nivel Contábil ({0}).", locPlanoConta.cdContaCorrenteTC))
                End If
            ElseIf BuscaCdContaCorrentepeloElementos(glfConjInfComp, locItem.ElementosComuns, locConjuntoICImportado) = 0 Then
                ' The message shows the joined set codes from the lookup; when no set matched, the
                ' value stays as it was before the call.
                AdicionaCritica(locItem.NumeroLinha, String.Format("O Conjunto de Informações Complementares {0} não existe nas definições da MSC.", locConjuntoICImportado))
            End If


        Next
        ' Reported once for the whole file, after every line, with the distinct values joined by
        ' commas.
        If locPoderesOrgaos.Count > 1 Then
            AdicionaCritica(0, String.Format("A Informação Complementar Poder/Órgão possui mais de um Poder/Órgão informado no arquivo ({0}).", String.Join(",", locPoderesOrgaos)))
        End If
    End Sub
    ''' <summary>Retorna o Codigo da Conta Corrente (Hierarquia) pelo ConjuntosDeInformaçõesComplementares</summary>
    Private Function BuscaCdContaCorrentepeloElementos(parConjInfComp As List(Of ConjuntoDeInfComplementares), _
                                                       parElementos As Dictionary(Of String, String), _
                                                       ByRef parConjuntoICImportado As String) As Integer
        ' Keeps the last matching set in list order, so when several sets match, the later one
        ' wins.
        Dim locItemRetornado As String = String.Empty

        ' The outer loop does not use its own element. Each pass repeats the same comparison over
        ' all sets, so the result equals that of one pass.
        For Each locElemento As KeyValuePair(Of String, String) In parElementos
            Dim locListaInfComp As List(Of String) = parElementos.Keys.ToList
            For Each locITemConjunto As ConjuntoDeInfComplementares In parConjInfComp
                ' The set's codes are split on "-" so they can be compared with the dictionary
                ' keys regardless of order.
                Dim locListaInfCompConjunto As List(Of String) = locITemConjunto.CodigosInformacoesComplementares.Split(New Char() {"-"}).ToList

                ' With equal counts, and every set code present among the distinct keys, the line
                ' has exactly the set's codes and nothing extra.
                If locListaInfComp.Count = locListaInfCompConjunto.Count Then
                    ' For example, keys {PO, FP, FR} match the set "PO-FR-FP" but not "PO-FR",
                    ' whose count differs.
                    If Not (locListaInfCompConjunto.Except(locListaInfComp)).Any Then
                        locItemRetornado = String.Join("-", locListaInfCompConjunto)
                    End If
                End If
            Next
        Next
        ' Passes the matched codes back to the caller for its message, rejoined with "-" in the
        ' set's own order.
        parConjuntoICImportado = locItemRetornado
        ' Joining the split list with "-" rebuilds the stored text, so this finds the set by its
        ' original code string.
        Dim locItem As ConjuntoDeInfComplementares = (From locItem1 In parConjInfComp
                                                     Where locItem1.CodigosInformacoesComplementares = locItemRetornado
                                                     Select locItem1).FirstOrDefault
        Dim locCodigoContaCorrete As Integer
        If locItem IsNot Nothing Then
            locCodigoContaCorrete = 100 + locItem.Codigo  'Somando somente pois no código na BD esta como identity(100,1) e o modelo XBRL indica que a conta começa em 100.
        Else
            ' 0 signals no match. Both callers treat it as an error: one by comparing it with the
            ' account's code, the other by testing for 0 directly.
            locCodigoContaCorrete = 0
        End If

        Return locCodigoContaCorrete
    End Function
End Class
