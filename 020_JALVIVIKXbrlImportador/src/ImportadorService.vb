' Imports an MSC file in XBRL or CSV form and turns its movement lines into balance records
' grouped by account level and complementary-information values. A caller works in stages.
' Inicializar creates an empty import holder and keeps the caller's target list. LerArquivoMSC has
' a reader fill that holder. ValidarDados checks the lines against the supplied lookup
' dictionaries, and ConverterParaMovimentosMSC merges each line into the target's Dicionario.
' ValidarSaldos then checks the opening-plus-period arithmetic against the closing balance. The
' holder and the target are the only shared state, so Inicializar must run before anything else,
' and validation and conversion find nothing to do until a read has filled the holder.
Imports System.Text
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
Imports Torravo.Financeira.Comum

Public Class ImportadorService
    ''' <summary>
    ''' Filled by the reader in LerArquivoMSC and read by validation, conversion and
    ''' ImportouMovimentos; it stays Nothing until Inicializar runs.
    ''' </summary>
    Private glfDadosImportacao As ListaImportacaoDTO
    ''' <summary>
    ''' Target owned by the caller; conversion adds entries to its Dicionario or updates existing
    ''' ones, so converting into the same object again keeps adding to the same records.
    ''' </summary>
    Private glfListaMovimentosCCMSCDTO As ListaMovimentosCCMSCDTO

    Public Sub New()

    End Sub

    Public Sub Inicializar(parListaMovimentosCCMSCDTO As ListaMovimentosCCMSCDTO)
        ' A fresh holder on each call drops the lines read before, while the target passed in is
        ' kept as it is.
        Me.glfDadosImportacao = New ListaImportacaoDTO
        Me.glfListaMovimentosCCMSCDTO = parListaMovimentosCCMSCDTO
    End Sub
    ''' <summary>
    ''' Faz a LeituraGFP do Arquivo da MSC que pode ser do Tipo XBRL ou CSV
    ''' </summary>
    ''' <param name="parNomeArquivoCompleto">Indica o Caminho Físico com o nome do Arquivo XBRL ou CSV</param>
    ''' <param name="parMensagens">Buffer de retorno de menssagens de erro ou informação texto</param>
    ''' <returns>True se o Arquivo foi lido sem problemas e False se houve erro ou validação</returns>
    Public Function LerArquivoMSC(ByVal parNomeArquivoCompleto As String, ByRef parMensagens As StringBuilder) As Boolean
        ' The reader is chosen by a case-insensitive search for ".XBRL" anywhere in the path, not
        ' only at its end; every other path, whatever its extension, goes to the CSV reader. Both
        ' readers are handed the same holder.
        If parNomeArquivoCompleto.ToUpper.IndexOf(".XBRL") >= 0 Then
            Dim locLeitor = New LeitorXbrl
            locLeitor.Inicializar(parNomeArquivoCompleto, Me.glfDadosImportacao)
            Return locLeitor.LerXbrl(parMensagens)
        Else
            Dim locLeitor = New LeitorCSV
            locLeitor.Inicializar(parNomeArquivoCompleto, Me.glfDadosImportacao)
            Return locLeitor.LerArquivoCSV(parMensagens)
        End If
    End Function
    Public Function ValidarDados(parExercicio As Short, parEntidadeImportadora As String, parNaturezaDict As Dictionary(Of String, NATUREZA), parFonteDestinacaoDict As Dictionary(Of String, FONTEDESTINACAO), parPLANO_CONTADict As Dictionary(Of String, PLANO_CONTA), parFUNCAO_DESPESADict As Dictionary(Of Integer, FUNCAO_DESPESA), parSUBFUNCAO_DESPESADict As Dictionary(Of Integer, SUBFUNCAO_DESPESA), parConjInfComp As List(Of ConjuntoDeInfComplementares), parDictPoderOrgao As Dictionary(Of String, Poder), parComplementoFonteDict As Dictionary(Of String, COMPLEMENTOFONTE), ByRef parResultadoValidacoes As StringBuilder) As Boolean
        ' When no lines were read, the data counts as valid and no Validador is built.
        If Me.glfDadosImportacao.ListaMovimento.Count = 0 Then
            Return True
        End If
        Dim locValidador = New Validador
        Try
            locValidador.Inicializar(parExercicio, parEntidadeImportadora, parNaturezaDict, parFonteDestinacaoDict, parPLANO_CONTADict, parFUNCAO_DESPESADict, parSUBFUNCAO_DESPESADict, parConjInfComp, parDictPoderOrgao, parComplementoFonteDict, parResultadoValidacoes)
            ' Messages reach parResultadoValidacoes through Inicializar; only the Boolean returned
            ' here decides the result.
            Dim locResultadoOK As Boolean = locValidador.ExecutarValidacoes(Me.glfDadosImportacao)
            If Not locResultadoOK Then
                Return False
            End If
        Catch ex As Exception
            ' Any exception from the validator is rethrown with a fixed message, with the original
            ' kept as InnerException.
            Throw New Exception("Erro de Validação do Arquivo XBRL", ex)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Lines with the same key (account level plus complementary values) share one
    ''' MovimentoCCMSCDTO. Its descriptive fields come from the first such line, and its six amount
    ''' fields add up the amounts of all of them. An ID is left unset when its code is not in the
    ''' dictionary, but a missing conta corrente or a failing PoderOrgao lookup throws, wrapped as a
    ''' conversion error.
    ''' </summary>
    Public Function ConverterParaMovimentosMSC(parNaturezaDict As Dictionary(Of String, NATUREZA), parFonteDestinacaoDict As Dictionary(Of String, FONTEDESTINACAO), parPLANO_CONTADict As Dictionary(Of String, PLANO_CONTA), parConjInfComp As List(Of ConjuntoDeInfComplementares), parPoderOrgaoDict As Dictionary(Of String, Poder), parComplementoFonteDict As Dictionary(Of String, COMPLEMENTOFONTE)) As Boolean
        Dim locKey As String
        Dim locMovimentoCCMSCDTO As MovimentoCCMSCDTO
        Dim locSB As StringBuilder = New StringBuilder

        '1. Verifica se há dados a Converter
        If Me.glfDadosImportacao.ListaMovimento.Count = 0 Then
            Return True
        End If
        Try
            '4.0 Se leu o Mês a Processar foi setado no Dados da Importação
            If Me.glfDadosImportacao.MesProcessado Then
                ' The month is copied only when it tests True; for a numeric month, zero leaves
                ' MesImportado unchanged.
                Me.glfListaMovimentosCCMSCDTO.MesImportado = Me.glfDadosImportacao.MesProcessado
            End If
            '4.1. Laço em Cada Item da Lista a Importar/Converter
            For Each locItem In Me.glfDadosImportacao.ListaMovimento
                '4.1.1. Formação da Chave Lógica DO Dicionário
                Call locSB.Clear()
                ' The key starts with the account level, so level X gives "X#", followed by one
                ' segment per complementary element, each closed by "#".
                locSB.Append(locItem.NivelContabil & "#")
                '4.1.2. Formação da chave do Dictionary, de acordo com a classificação da MSC
                '      Loop em cada item dos ElementosComuns do Arquivo XBRL-CSV com o objetivo de gerar uma "KEY"
                '4.1.3. Se a Chave Não consguir representar-se significa que não foi encontrada nenuma informação complementar na MSC da UO
                For Each locItem2 In locItem.ElementosComuns
                    locKey = locItem2.Key
                    If locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.PoderOrgao) Then
                        locSB.Append(String.Format("{0:00000}", locItem2.Value))
                    ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.AtributoFP) Then
                        locSB.Append(String.Format("{0:0}", locItem2.Value))
                    ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.DividaConsolidada) Then
                        locSB.Append(String.Format("{0:0}", locItem2.Value))
                    ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoFonteDestinacao) Then
                        locSB.Append(String.Format("{0:00000000}", locItem2.Value))
                    ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.FuncaoSubfuncao) Then
                        locSB.Append(String.Format("{0:00000}", locItem2.Value))
                    ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaDespesa) Then
                        locSB.Append(String.Format("{0:00000000}", locItem2.Value))
                    ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaReceita) Then
                        locSB.Append(String.Format("{0:00000000}", locItem2.Value))
                    ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.InscricaoRestos) Then
                        locSB.Append(String.Format("{0:0000}", locItem2.Value))
                    ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.MDE_ASPS) Then
                        locSB.Append(String.Format("{0:0}", locItem2.Value))
                    ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.ComplementoDoComplemento) OrElse locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.ComplementoDoComplemento2) Then
                        locSB.Append(String.Format("{0:0000}", locItem2.Value))
                    End If
                    locSB.Append("#"c)
                Next
                ' Set only for a new record whose level is in the plan; existing records skip the
                ' whole block below, conta corrente included.
                Dim locPLANO_CONTA As PLANO_CONTA = Nothing
                '4.1.3. Cria ou Recupera o Objeto no Dictionary no MovimentoCCMSCDTO a Atualizar com Valores
                If Not Me.glfListaMovimentosCCMSCDTO.Dicionario.ContainsKey(locSB.ToString) Then
                    'Cria o Registro no Dicionário
                    locMovimentoCCMSCDTO = New MovimentoCCMSCDTO
                    ' The record is added before its fields are filled; later lines with the same
                    ' key reach it through the Else branch and only add their amounts.
                    Me.glfListaMovimentosCCMSCDTO.Dicionario.Add(locSB.ToString, locMovimentoCCMSCDTO)
                    locMovimentoCCMSCDTO.NivelContabil = locItem.NivelContabil
                    'Verifica se o Nivel Contábil pode ser encontrado no PLANO DE CONTAS
                    'Preenche o ID
                    If parPLANO_CONTADict.ContainsKey(locMovimentoCCMSCDTO.NivelContabil) Then
                        locPLANO_CONTA = parPLANO_CONTADict.Item(locMovimentoCCMSCDTO.NivelContabil)
                        locMovimentoCCMSCDTO.IdPlanoConta = locPLANO_CONTA.ID
                    End If
                    For Each locItem2 In locItem.ElementosComuns
                        locKey = locItem2.Key
                        If locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.PoderOrgao) Then
                            ' Text that does not parse leaves PoderOrgao at 0 and skips the
                            ' lookup. A nonzero value is replaced by the Id found under the raw
                            ' text, which throws if that text is missing from parPoderOrgaoDict.
                            Short.TryParse(locItem2.Value, locMovimentoCCMSCDTO.PoderOrgao)
                            If locMovimentoCCMSCDTO.PoderOrgao Then
                                locMovimentoCCMSCDTO.PoderOrgao = parPoderOrgaoDict.Item(locItem2.Value).Id
                            End If
                        ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.AtributoFP) Then
                            ' First throws on an empty value; "1" maps to "F", "2" to "P" and
                            ' anything else to "0".
                            Select Case locItem2.Value.First
                                Case "1"c : locMovimentoCCMSCDTO.AtributoFP = "F"c
                                Case "2"c : locMovimentoCCMSCDTO.AtributoFP = "P"c
                                Case Else : locMovimentoCCMSCDTO.AtributoFP = "0"c
                            End Select
                        ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.DividaConsolidada) Then
                            ' Only a leading "1" gives "N"; "0" and every other character give
                            ' "S".
                            Select Case locItem2.Value.First
                                Case "0"c : locMovimentoCCMSCDTO.DividaConsolidada = "S"c
                                Case "1"c : locMovimentoCCMSCDTO.DividaConsolidada = "N"c
                                Case Else : locMovimentoCCMSCDTO.DividaConsolidada = "S"c
                            End Select
                        ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.CodigoFonteDestinacao) Then
                            ' The code is parsed to an integer and looked up by its ToString, so
                            ' leading zeros are dropped: "00012345" is looked up as "12345". Text
                            ' that does not parse gives 0 and is looked up as "0".
                            Int32.TryParse(locItem2.Value, locMovimentoCCMSCDTO.FonteDestinacao)
                            If parFonteDestinacaoDict.ContainsKey(locMovimentoCCMSCDTO.FonteDestinacao.ToString) Then
                                Dim locFONTEDESTINACAO = parFonteDestinacaoDict.Item(locMovimentoCCMSCDTO.FonteDestinacao.ToString)
                                locMovimentoCCMSCDTO.IdFonteDestinacao = locFONTEDESTINACAO.ID
                            End If
                        ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.FuncaoSubfuncao) Then
                            ' The first two characters give the function and the next three the
                            ' subfunction, so "10302" gives Funcao 10 and SubFuncao 302. A value
                            ' shorter than five characters makes Substring throw.
                            Short.TryParse(locItem2.Value.Substring(0, 2), locMovimentoCCMSCDTO.Funcao)
                            Short.TryParse(locItem2.Value.Substring(2, 3), locMovimentoCCMSCDTO.SubFuncao)
                        ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaDespesa) Then
                            ' Expense and revenue natures are both looked up in parNaturezaDict
                            ' under the raw text, with no parsing.
                            locMovimentoCCMSCDTO.NaturezaDespesa = locItem2.Value
                            If parNaturezaDict.ContainsKey(locMovimentoCCMSCDTO.NaturezaDespesa) Then
                                Dim locNATUREZA = parNaturezaDict.Item(locMovimentoCCMSCDTO.NaturezaDespesa)
                                locMovimentoCCMSCDTO.IdNaturezaDespesa = locNATUREZA.ID
                            End If
                        ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.NaturezaReceita) Then
                            locMovimentoCCMSCDTO.NaturezaReceita = locItem2.Value
                            If parNaturezaDict.ContainsKey(locMovimentoCCMSCDTO.NaturezaReceita) Then
                                Dim locNATUREZA = parNaturezaDict.Item(locMovimentoCCMSCDTO.NaturezaReceita)
                                locMovimentoCCMSCDTO.IdNaturezaReceita = locNATUREZA.ID
                            End If
                        ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.InscricaoRestos) Then
                            ' Text that does not parse leaves AnoInscricaoRestos at 0.
                            Short.TryParse(locItem2.Value, locMovimentoCCMSCDTO.AnoInscricaoRestos)
                        ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.MDE_ASPS) Then
                            ' Blank values leave DespesaMDE_ASPS at its default; otherwise only
                            ' the first character is kept.
                            If Not String.IsNullOrWhiteSpace(locItem2.Value) Then
                                locMovimentoCCMSCDTO.DespesaMDE_ASPS = locItem2.Value.First
                            End If
                        ElseIf locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.ComplementoDoComplemento) OrElse locKey = CodigoInformacaoComplementar.Sigla(enumIC_MSC.ComplementoDoComplemento2) Then
                            ' Either complement sigla fills the same field, so if both appear, the
                            ' later one in enumeration order wins. As with the fonte, the lookup
                            ' uses the text of the parsed number.
                            Int32.TryParse(locItem2.Value, locMovimentoCCMSCDTO.CD_Complemento_Fonte)
                            If parComplementoFonteDict.ContainsKey(locMovimentoCCMSCDTO.CD_Complemento_Fonte.ToString) Then
                                Dim locCOMPLEMENTOFONTE = parComplementoFonteDict.Item(locMovimentoCCMSCDTO.CD_Complemento_Fonte.ToString)
                                locMovimentoCCMSCDTO.Id_Complemento_Fonte = locCOMPLEMENTOFONTE.ID
                            End If
                        End If
                    Next
                    'Preenche Conta Corrente
                    '1.Verifica se existe a PLANO_CONTA
                    If locPLANO_CONTA IsNot Nothing AndAlso locPLANO_CONTA.cdContaCorrenteTC Then
                        'Pega a Conta Corrente do Próprio Plano_Contas
                        locMovimentoCCMSCDTO.cdContaCorrenteTCE = locPLANO_CONTA.cdContaCorrenteTC
                    Else
                        'A Partir da montada, verifica a Informação Complementar Conta Corrente na MSC e pega a conta corrente do Conjunto
                        Dim locTemp As String = String.Empty
                        ' Searches for the complementary-information set whose "-"-separated code
                        ' list holds exactly the line's element keys, in any order. The outer loop
                        ' runs the same search once per element with the same outcome; with no
                        ' elements it does not run, and locTemp stays empty.
                        For Each locItem2 In locItem.ElementosComuns
                            Dim listKeysXBRL = locItem.ElementosComuns.Keys.ToList()
                            For Each ICFROMCSV In parConjInfComp
                                Dim listKeysICCSV = ICFROMCSV.CodigosInformacoesComplementares.Split("-"c).ToList
                                ' Equal counts with no set code missing from the keys are treated
                                ' as the same codes; when several sets match, the last one checked
                                ' wins.
                                If listKeysXBRL.Count = listKeysICCSV.Count AndAlso Not listKeysICCSV.Except(listKeysXBRL).Any() Then
                                    locTemp = String.Join("-", listKeysICCSV)
                                End If
                            Next
                        Next
                        ' The set is found again by its code string, which matches because locTemp
                        ' was joined from that set's split list with the same "-" separator.
                        Dim locConjuntoDeInfComplementares As ConjuntoDeInfComplementares = (From locItem3 In parConjInfComp Where locItem3.CodigosInformacoesComplementares = locTemp Select locItem3).FirstOrDefault
                        If locConjuntoDeInfComplementares IsNot Nothing Then
                            ' The conta corrente is the set's Codigo plus 100, so Codigo 5 gives
                            ' 105.
                            locMovimentoCCMSCDTO.cdContaCorrenteTCE = 100 + locConjuntoDeInfComplementares.Codigo
                        Else
                            ' Raised when no set matches. It ends the whole conversion through the
                            ' outer Catch, and records already added to the target stay there.
                            Throw New Exception("Erro de Conversão do Arquivo XBRL. Conta Corrente não definida nos Conjunto de Informações Complementares da MSC.")
                        End If
                    End If
                Else
                    locMovimentoCCMSCDTO = Me.glfListaMovimentosCCMSCDTO.Dicionario.Item(locSB.ToString)
                End If
                ' Each amount goes into one of six running totals chosen by the line's nature and
                ' its D or C side. Any other nature or side adds nothing, although the line may
                ' already have created a record.
                Select Case locItem.NaturezaMovimento
                    Case "beginning_balance"
                        'Sinal Logico de Saldo Inicial
                        Select Case locItem.TipoValorMovimento
                            Case "D"
                                locMovimentoCCMSCDTO.SaldoInicialDeb = locMovimentoCCMSCDTO.SaldoInicialDeb + locItem.ValorMovimento
                            Case "C"
                                locMovimentoCCMSCDTO.SaldoInicialCre = locMovimentoCCMSCDTO.SaldoInicialCre + locItem.ValorMovimento
                        End Select
                    Case "period_change"
                        'Sinal Logico de Débito ou Crédito do Período
                        Select Case locItem.TipoValorMovimento
                            Case "D"
                                locMovimentoCCMSCDTO.TotalDebitos = locMovimentoCCMSCDTO.TotalDebitos + locItem.ValorMovimento
                            Case "C"
                                locMovimentoCCMSCDTO.TotalCreditos = locMovimentoCCMSCDTO.TotalCreditos + locItem.ValorMovimento
                        End Select
                    Case "ending_balance"
                        'Sinal Logico de Saldo Final
                        Select Case locItem.TipoValorMovimento
                            Case "D"
                                locMovimentoCCMSCDTO.SaldoFinalDeb = locMovimentoCCMSCDTO.SaldoFinalDeb + locItem.ValorMovimento
                            Case "C"
                                locMovimentoCCMSCDTO.SaldoFinalCre = locMovimentoCCMSCDTO.SaldoFinalCre + locItem.ValorMovimento
                        End Select
                End Select
            Next
            Return True
        Catch ex As Exception
            ' Every failure inside the loop, including lookup exceptions, surfaces with this
            ' message and the original as InnerException.
            Throw New Exception("Erro de Conversão do Arquivo XBRL", ex)
        End Try
    End Function
    ''' <summary>
    ''' For each record, the opening balance (debit minus credit) plus period debits minus credits
    ''' must equal closing debit minus credit. For example, an opening debit of 100 with debits of
    ''' 50 and credits of 30 needs a net closing debit of 120. The result is True only if the
    ''' builder is empty at the end, so text already in it makes the result False even when every
    ''' record balances.
    ''' </summary>
    Public Function ValidarSaldos(ByRef parResultadoValidacoes As StringBuilder) As Boolean
        Try
            For Each locItem In Me.glfListaMovimentosCCMSCDTO.ListaMovimentos
                Dim locSaldoCalculado = locItem.SaldoInicialDeb - locItem.SaldoInicialCre + (locItem.TotalDebitos - locItem.TotalCreditos)
                Dim locSaldoXbrl = locItem.SaldoFinalDeb - locItem.SaldoFinalCre
                If locSaldoCalculado <> locSaldoXbrl Then
                    parResultadoValidacoes.AppendLine($"Nivel Contábil {locItem.NivelContabil}. O Saldo Atual não corresponde aos valores de Saldo Inicial com os Debitos e Créditos.")
                End If
            Next
            Return (parResultadoValidacoes.Length = 0)
        Catch ex As Exception
            Throw New Exception("Erro de Validação de Saldos do Arquivo XBRL", ex)
        End Try
    End Function
    Public Function ImportouMovimentos() As Boolean
        ' True when the reader produced at least one line; it throws if called before Inicializar.
        Return Me.glfDadosImportacao.ListaMovimento.Count > 0
    End Function
End Class
