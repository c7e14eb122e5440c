' Builds, in code, the fixed rows of the TIPOLICITACAOTCE table: for each of six UFs (RS, MG, PR,
' SC, RJ, SP) a list of type codes with a description and a collection judging criterion. GetDados
' calls one adder per UF. Each adder resolves that UF's code for the current country held in
' glbPrefeitura and returns early when the lookup gives 0. It then fills rows through the two Item
' overloads, with the criterion turned into its enum description text by CriterioColeta.
' AtualizaEstrutura adds the criterion column on databases that still lack it.
Imports [AS].Comum

Public Class clsTabelaFixa_TIPOLICITACAOTCE
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsItem)

    ''' <summary>
    ''' Table name returned to the base class; AtualizaEstrutura repeats the same literal in its own
    ''' SQL, so a rename must touch both places.
    ''' </summary>
    Private _Tabela As String = "TIPOLICITACAOTCE"
    ''' <summary>
    ''' Composite key of country, UF and type code. Type codes restart for each UF (code 1 exists
    ''' for SP, RS, RJ, PR and MG), so cdUf is what keeps rows apart.
    ''' </summary>
    Private _CamposKey As String() = {"cdPais", "cdUf", "cdTipoLicitacaoTCE"}

    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' Returns the same array instance on every call, so a caller that writes into it changes the
    ''' key seen by everyone else using this object.
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' Checking FieldExists first lets this run repeatedly, because the ALTER is issued only while
    ''' the column is absent. The longest criterion text, "Melhor Técnica ou Conteúdo Artístico", is
    ''' 36 characters, which fits in VARCHAR(40).
    ''' </summary>
    Protected Overrides Sub AtualizaEstrutura()
        If Not clsSQL.FieldExists("TIPOLICITACAOTCE", "CRITERIO_JULGAMENTO_COLETA", Nothing) Then
            clsSQL.ExecutaSemConversao("ALTER TABLE TIPOLICITACAOTCE ADD CRITERIO_JULGAMENTO_COLETA VARCHAR(40)")
        End If
    End Sub

    ''' <summary>
    ''' Only the attribute texts of these members reach the data, through CriterioColeta. Reordering
    ''' or renumbering the members therefore leaves stored values alone. Editing a text changes what
    ''' new rows hold and no longer matches rows already written.
    ''' </summary>
    Private Enum enuCriterioJulgamentoColeta
        <EnumValueAttribute("Maior Desconto", "")> MAIOR_DESCONTO = 0
        <EnumValueAttribute("Menor Preço", "")> MENOR_PRECO
        <EnumValueAttribute("Técnica e Preço", "")> TECNICA_PRECO
        <EnumValueAttribute("Maior Lance", "")> MAIOR_LANCE
        <EnumValueAttribute("Maior Retorno Econômico", "")> MAIOR_RETORNO_ECONOMICO
        <EnumValueAttribute("Melhor Técnica ou Conteúdo Artístico", "")> MELHOR_TECNICA_CONTEUDO_ARTISTICO
        <EnumValueAttribute("Não Informado", "")> NAO_INFORMADO
        <EnumValueAttribute("Não se aplica", "")> NAO_SE_APLICA
        <EnumValueAttribute("Outro", "")> OUTRO
    End Enum

    ''' <summary>
    ''' Returns the text clsEnumValueUtils.BuscaDescricao finds for the member. That text, not the
    ''' enum number, is what fills CRITERIO_JULGAMENTO_COLETA.
    ''' </summary>
    Private Function CriterioColeta(criterio As enuCriterioJulgamentoColeta) As String
        Return clsEnumValueUtils.BuscaDescricao(criterio)
    End Function

    ''' <summary>
    ''' Overload for UFs whose catalogue is enuTab49TipoLicitacao (only SC here). The key code is
    ''' the enum's numeric value through CShort, and the description comes from the same lookup.
    ''' CShort raises OverflowException if a member's value falls outside the Short range.
    ''' </summary>
    Private Function Item(cdUF As Short, tipoLicitacao As clsESfingeEnumerator.enuTab49TipoLicitacao, criterioJulgamentoColeta As String) As clsItem
        Return New clsItem() With {.cdPais = modXLIB.glbPrefeitura.cdPais, .cdUf = cdUF,
                           .cdTipoLicitacaoTCE = CShort(tipoLicitacao), .dsTipoLicitacao = clsEnumValueUtils.BuscaDescricao(tipoLicitacao),
                           .CRITERIO_JULGAMENTO_COLETA = criterioJulgamentoColeta}
    End Function

    ''' <summary>
    ''' Overload for UFs with literal codes and descriptions. Both overloads read cdPais from
    ''' glbPrefeitura when called, which is the same country each adder used to look up its UF code.
    ''' </summary>
    Private Function Item(cdUF As Short, cdTipoLicitacaoTCE As Short, dsTipoLicitacao As String, criterioJulgamentoColeta As String) As clsItem
        Return New clsItem() With {.cdPais = modXLIB.glbPrefeitura.cdPais, .cdUf = cdUF,
                           .cdTipoLicitacaoTCE = cdTipoLicitacaoTCE, .dsTipoLicitacao = dsTipoLicitacao,
                           .CRITERIO_JULGAMENTO_COLETA = criterioJulgamentoColeta}
    End Function

    ''' <summary>
    ''' Rebuilds the whole list on each call, and adder order sets row order (RS first, SP last).
    ''' When every UF is found the list holds 16+9+13+18+10+11 = 77 rows. A UF whose lookup returns
    ''' 0 adds nothing, so the result can be empty.
    ''' </summary>
    Public Overrides Function GetDados() As IEnumerable(Of clsItem)
        Dim lst As New List(Of clsItem)
        AdicionaDadosUFRS(lst)
        AdicionaDadosUFMG(lst)
        AdicionaDadosUFPR(lst)
        AdicionaDadosUFSC(lst)
        AdicionaDadosUFRJ(lst)
        AdicionaDadosUFSP(lst)
        Return lst
    End Function

    ''' <summary>
    ''' SP codes are literals 1 to 11.
    ''' </summary>
    Private Sub AdicionaDadosUFSP(ByVal Dados As List(Of clsItem))
        Dim cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "SP")
        ' A UF code of 0 is taken to mean the UF is not registered for this country. Exiting
        ' avoids writing rows whose cdUf is 0.
        If cdUF = 0 Then Exit Sub
        Dados.Add(Item(cdUF, 1S, "Menor preço", CriterioColeta(enuCriterioJulgamentoColeta.MENOR_PRECO)))
        Dados.Add(Item(cdUF, 2S, "Técnica e preço", CriterioColeta(enuCriterioJulgamentoColeta.TECNICA_PRECO)))
        Dados.Add(Item(cdUF, 3S, "Melhor técnica ou conteúdo artistico", CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
        Dados.Add(Item(cdUF, 4S, "Maior lançe e oferta", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        Dados.Add(Item(cdUF, 5S, "Maior desconto", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_DESCONTO)))
        ' Codes 4 and 6 both map to MAIOR_LANCE, so the code-to-criterion mapping is many-to-one
        ' and a criterion cannot lead back to a single code.
        Dados.Add(Item(cdUF, 6S, "Maior oferta de preço", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        Dados.Add(Item(cdUF, 7S, "Maior retorno econômico", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_RETORNO_ECONOMICO)))
        ' Codes 8 to 11 (tariff and counter-payment combinations) have no matching enum member and
        ' all fall to OUTRO.
        Dados.Add(Item(cdUF, 8S, "Menor valor da tarifa do serviço público", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 9S, "Menor valor da tarifa + melhor técnica", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 10S, "Menor valor da contrapestação", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 11S, "Menor valor da contrapestação + melhor técnica", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
    End Sub

    ''' <summary>
    ''' SC keys come from the numeric values of enuTab49TipoLicitacao, so renumbering that enum
    ''' changes the key of every SC row.
    ''' </summary>
    Private Sub AdicionaDadosUFSC(ByVal Dados As List(Of clsItem))
        Dim cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "SC")
        If cdUF = 0 Then Exit Sub
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.ALL_MENOR_PRECO, CriterioColeta(enuCriterioJulgamentoColeta.MENOR_PRECO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.ALL_MELHOR_TECNICA, CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.ALL_TECNICA_PRECO, CriterioColeta(enuCriterioJulgamentoColeta.TECNICA_PRECO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.ALL_MAIOR_LANCE_OFERTA, CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.ALL_MAIOR_DESCONTO, CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_DESCONTO)))
        ' ALL_NAO_SE_APLICA is the only SC type mapped to NAO_SE_APLICA.
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.ALL_NAO_SE_APLICA, CriterioColeta(enuCriterioJulgamentoColeta.NAO_SE_APLICA)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.RDC_CON_CONTEUDO_ARTISTICO, CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.RDC_CON_MAIOR_RET_ECONOMICO, CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_RETORNO_ECONOMICO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.RDC_CON_MAIOR_OFERTA_PRECO, CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        ' This and the remaining concession (CON_) types have no direct enum match and are all
        ' recorded as OUTRO.
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.CON_MENOR_VL_TARIFA, CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.CON_MAIOR_OFERTA, CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.CON_MENOR_VL_TARIFA_MAIOR_OFERTA_OUTORGA, CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.CON_MENOR_VL_TARIFA_MELHOR_OFERTA_OUTORGA, CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.CON_MAIOR_OFERTA_OUTORGA_MELHOR_OFRERTA_PAGTO, CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.CON_MELHOR_PROP_TECNICA, CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.CON_MELHOR_PROPOSTA_TARIFA, CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.CON_MELHOR_PROPOSTA_OUTORGA, CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, clsESfingeEnumerator.enuTab49TipoLicitacao.CON_MELHOR_OFERTA_PAGTO_OUTORGA, CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
    End Sub

    ''' <summary>
    ''' RS codes run 1 to 16 without a 0 row.
    ''' </summary>
    Private Sub AdicionaDadosUFRS(ByVal Dados As List(Of clsItem))
        Dim cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "RS")
        If cdUF = 0 Then Exit Sub
        ' Code 1 ("Melhor Conteúdo Artístico") and code 11 ("Melhor Técnica") share the combined
        ' MELHOR_TECNICA_CONTEUDO_ARTISTICO criterion.
        Dados.Add(Item(cdUF, 1S, "Melhor Conteúdo Artístico", CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
        Dados.Add(Item(cdUF, 2S, "Maior Desconto", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_DESCONTO)))
        Dados.Add(Item(cdUF, 3S, "Maior Lance", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        Dados.Add(Item(cdUF, 4S, "Maior Oferta de Outorga", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 5S, "Maior Oferta de Preço", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 6S, "Maior Oferta de Outorga após Qualificação das Propostas Técnicas", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 7S, "Maior Oferta de Outorga e Melhor Técnica", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 8S, "Melhor Proposta Técnica com Preço fixado no Edital", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 9S, "Menor Preço", CriterioColeta(enuCriterioJulgamentoColeta.MENOR_PRECO)))
        Dados.Add(Item(cdUF, 10S, "Maior Retorno Econômico", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_RETORNO_ECONOMICO)))
        Dados.Add(Item(cdUF, 11S, "Melhor Técnica", CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
        Dados.Add(Item(cdUF, 12S, "Menor Valor da Tarifa e Maior Oferta de Outorga", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 13S, "Menor Valor da Tarifa e Melhor Técnica", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 14S, "Menor Valor da Tarifa", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        ' Code 15 is the only RS type recorded as NAO_SE_APLICA.
        Dados.Add(Item(cdUF, 15S, "Não se aplica", CriterioColeta(enuCriterioJulgamentoColeta.NAO_SE_APLICA)))
        Dados.Add(Item(cdUF, 16S, "Técnica e Preço", CriterioColeta(enuCriterioJulgamentoColeta.TECNICA_PRECO)))
    End Sub

    ''' <summary>
    ''' RJ codes run 1 to 10.
    ''' </summary>
    Private Sub AdicionaDadosUFRJ(ByVal Dados As List(Of clsItem))
        Dim cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "RJ")
        If cdUF = 0 Then Exit Sub
        Dados.Add(Item(cdUF, 1S, "Maior lance ou oferta", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        Dados.Add(Item(cdUF, 2S, "Menor preço global", CriterioColeta(enuCriterioJulgamentoColeta.MENOR_PRECO)))
        Dados.Add(Item(cdUF, 3S, "Menor preço p/Item", CriterioColeta(enuCriterioJulgamentoColeta.MENOR_PRECO)))
        Dados.Add(Item(cdUF, 4S, "Melhor Técnica", CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
        ' Dispensa (5) and Inexigibilidade (6) carry no judging criterion, so both get
        ' NAO_SE_APLICA.
        Dados.Add(Item(cdUF, 5S, "Dispensa", CriterioColeta(enuCriterioJulgamentoColeta.NAO_SE_APLICA)))
        Dados.Add(Item(cdUF, 6S, "Inexigibilidade", CriterioColeta(enuCriterioJulgamentoColeta.NAO_SE_APLICA)))
        Dados.Add(Item(cdUF, 7S, "Técnica e Preço", CriterioColeta(enuCriterioJulgamentoColeta.TECNICA_PRECO)))
        Dados.Add(Item(cdUF, 8S, "Melhor Projeto", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        ' Codes 8 to 10 name a project, a legal provision and expropriations rather than a judging
        ' method, and go to OUTRO.
        Dados.Add(Item(cdUF, 9S, "Lei 11947/09, art. 14, § 1o", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
        Dados.Add(Item(cdUF, 10S, "Desapropriação de Imóveis", CriterioColeta(enuCriterioJulgamentoColeta.OUTRO)))
    End Sub

    ''' <summary>
    ''' PR starts at code 0, so 0 is a real key value here and not an absence marker.
    ''' </summary>
    Private Sub AdicionaDadosUFPR(ByVal Dados As List(Of clsItem))
        Dim cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "PR")
        If cdUF = 0 Then Exit Sub
        Dados.Add(Item(cdUF, 0S, "Não Informado", CriterioColeta(enuCriterioJulgamentoColeta.NAO_INFORMADO)))
        ' Each criterion appears twice, as "Lote" and "Item" variants with consecutive codes
        ' sharing one criterion; for example, 1 and 2 both map to MENOR_PRECO.
        Dados.Add(Item(cdUF, 1S, "Menor Preço - Lote", CriterioColeta(enuCriterioJulgamentoColeta.MENOR_PRECO)))
        Dados.Add(Item(cdUF, 2S, "Menor Preço - Item", CriterioColeta(enuCriterioJulgamentoColeta.MENOR_PRECO)))
        Dados.Add(Item(cdUF, 3S, "Melhor Técnica - Lote", CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
        Dados.Add(Item(cdUF, 4S, "Melhor Técnica - Item", CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
        Dados.Add(Item(cdUF, 5S, "Técnica e Preço - Lote", CriterioColeta(enuCriterioJulgamentoColeta.TECNICA_PRECO)))
        Dados.Add(Item(cdUF, 6S, "Técnica e Preço - Item", CriterioColeta(enuCriterioJulgamentoColeta.TECNICA_PRECO)))
        Dados.Add(Item(cdUF, 7S, "Maior Lance ou Oferta - Lote", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        Dados.Add(Item(cdUF, 8S, "Maior Lance ou Oferta - Item", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        ' Code 9 merges dispensa and inexigibilidade into one row recorded as NAO_SE_APLICA.
        Dados.Add(Item(cdUF, 9S, "Dispensa/Inexigibilidade", CriterioColeta(enuCriterioJulgamentoColeta.NAO_SE_APLICA)))
        Dados.Add(Item(cdUF, 10S, "Maior Retorno Econômico", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_RETORNO_ECONOMICO)))
        Dados.Add(Item(cdUF, 11S, "Maior desconto", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_DESCONTO)))
        Dados.Add(Item(cdUF, 12S, "Melhor técnica ou conteúdo artístico", CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
    End Sub

    ''' <summary>
    ''' MG also starts at code 0 "Não Informado", like PR.
    ''' </summary>
    Private Sub AdicionaDadosUFMG(ByVal Dados As List(Of clsItem))
        Dim cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "MG")
        If cdUF = 0 Then Exit Sub
        Dados.Add(Item(cdUF, 0S, "Não Informado", CriterioColeta(enuCriterioJulgamentoColeta.NAO_INFORMADO)))
        Dados.Add(Item(cdUF, 1S, "Menor Preço", CriterioColeta(enuCriterioJulgamentoColeta.MENOR_PRECO)))
        Dados.Add(Item(cdUF, 2S, "Melhor Técnica", CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
        Dados.Add(Item(cdUF, 3S, "Técnica e Preço", CriterioColeta(enuCriterioJulgamentoColeta.TECNICA_PRECO)))
        ' Codes 4 and 5 both map to MAIOR_LANCE, the same grouping SP uses for its lance and
        ' oferta rows.
        Dados.Add(Item(cdUF, 4S, "Maior Lance ou Oferta", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        Dados.Add(Item(cdUF, 5S, "Maior Oferta de Preço", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_LANCE)))
        Dados.Add(Item(cdUF, 6S, "Maior Retorno Econômico", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_RETORNO_ECONOMICO)))
        Dados.Add(Item(cdUF, 7S, "Maior desconto", CriterioColeta(enuCriterioJulgamentoColeta.MAIOR_DESCONTO)))
        ' Code 8 repeats code 2's criterion, so two MG codes share
        ' MELHOR_TECNICA_CONTEUDO_ARTISTICO.
        Dados.Add(Item(cdUF, 8S, "Melhor Técnica ou conteúdo artístico", CriterioColeta(enuCriterioJulgamentoColeta.MELHOR_TECNICA_CONTEUDO_ARTISTICO)))
    End Sub

    ''' <summary>
    ''' Row shape handed to the base class. The first three property names equal the strings in
    ''' _CamposKey, and the last equals the column added in AtualizaEstrutura, so keep them in step
    ''' when renaming.
    ''' </summary>
    Public Class clsItem
        Public Property cdPais As Short
        Public Property cdUf As Short
        Public Property cdTipoLicitacaoTCE As Short
        Public Property dsTipoLicitacao As String
        ''' <summary>
        ''' Holds criterion description text, not an enum number, sized against the 40-character
        ''' column.
        ''' </summary>
        Public Property CRITERIO_JULGAMENTO_COLETA As String
    End Class
End Class
