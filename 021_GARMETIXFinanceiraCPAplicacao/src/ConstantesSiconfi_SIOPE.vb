' Holds fixed text fragments that spell out a backslash-separated category path for education
' maintenance and development spending, plus two integer spreadsheet identifiers. Each path
' fragment ends in " \ " so fragments join by plain concatenation: the root prefix, then a
' spending group, a funding source and a teaching level, and finally a subgroup label that has no
' trailing separator. The spacing around each backslash and the numbering prefix are part of every
' value, so editing one fragment changes every path built from it.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio

Partial Public Module ConstantesSiconfi_SIOPE

    ''' <summary>
    ''' Root of every path. Private members stay visible throughout this module, including any other
    ''' Partial declaration of it.
    ''' </summary>
    Private Const cntInicioCaminhoPadrao As String = "Dados Gerais \ Administração Consolidada \ Despesas com Manutenção e Desenvolvimento do Ensino \ "
    ''' <summary>
    ''' Numbered prefixes "1 - " to "4 - " order the spending groups at this level. Numbering
    ''' restarts at each level, so the same prefix appears in different branches.
    ''' </summary>
    Private Const cntDespPropriaCusteadaImpostoTransferencia As String = "1 - Despesas Próprias Custeadas com Impostos e Transferências \ "
    Private Const cntDespCusteadaReceitaPropriaFUNDEBeSuperavit As String = "2 - Despesas Custeadas com Receitas do FUNDEB Recebidas no Exercício + Superavit \ "
    Private Const cntDespCusteadaReceitaPropriaFUNDEB As String = "3 - Despesas Custeadas com Receitas do FUNDEB Recebidas no Exercício \ "
    Private Const cntDespCusteadaRecursoProprio As String = "4 - Despesas Custeadas c/ Recursos Vinculados \ "
    ''' <summary>
    ''' These two splits are numbered 1 and 2, while the next three restart at 1 through 3. They
    ''' form separate lists rather than one sequence of five.
    ''' </summary>
    Private Const cntFUNDEB70 As String = "1 - FUNDEB 70 \ "
    Private Const cntFUNDEB30 As String = "2 - FUNDEB 30 \ "
    Private Const cntFUNDEBImpostoTransferencia As String = "1 - FUNDEB (Impostos e Transferências) \ "
    Private Const cntFUNDEBVaaf As String = "2 - FUNDEB (VAAF) \ "
    Private Const cntFUNDEBVaat As String = "3 - FUNDEB (VAAT) \ "
    ''' <summary>
    ''' Numbering at this level runs past "9 - " into the letters "A - " to "C - ", so every prefix
    ''' stays a single character.
    ''' </summary>
    Private Const cntPNAE As String = "1 - PNAE \ "
    Private Const cntPNATE As String = "2 - PNATE \ "
    Private Const cntPDDE As String = "3 - PDDE \ "
    Private Const cntOutrasTransferenciasRecFNDE As String = "4 - Outras Transferências de Recursos do FNDE \ "
    Private Const cntTransfUniaoRefConvenio As String = "5 - Transferências da União referentes a Convênios ou de Contratos de Repasse vinculados à Educação \ "
    Private Const cntTransfEstadoRefConvenio As String = "6 - Transferência do Estado referentes a Convênios ou de Contratos de Repasses vinculados à Educação \ "
    Private Const cntTransfMunicipioRefConvenio As String = "7 - Transferência de Municípios referentes a Convênios ou de Contratos de Repasses vinculados à Educação \ "
    Private Const cntRoyaltiesPetroleoGasNaturalVinculadosEducacao As String = "8 - Royalties do Petróleo e Gás Natural Vinculados à Educação \ "
    Private Const cntOperacaoCredVinculadaEducacao As String = "9 - Operações de Crédito Vinculadas à Educação \ "
    Private Const cntTransfConvenioRefConvenio As String = "A - Transferências de Convênios e Instrumentos Congêneres vinculados à Educação \ "
    Private Const cntOutrosRecVinculadosEducacao As String = "B - Outros Recursos Vinculados à Educação \ "
    Private Const cntVinculadasContribuicaoSocial As String = "C - Vinculadas a Contribuição Social do Salário-Educação \ "
    ''' <summary>
    ''' The "Exceto FUNDEB" list numbers 1 to 3 and the following list numbers 1 to 6 independently.
    ''' Both lists open with "1 - Ensino Fundamental", with different remaining text.
    ''' </summary>
    Private Const cntEnsinoFundamentalExcetoFUNDEB As String = "1 - Ensino Fundamental - Exceto FUNDEB \ "
    Private Const cntEducacaoInfantilCrecheExcetoFUNDEB As String = "2 - Educação Infantil (Creche) - Exceto FUNDEB \ "
    Private Const cntEducacaoInfantilPreEscolaExcetoFUNDEB As String = "3 - Educação Infantil (Pré-Escola) - Exceto FUNDEB \ "
    Private Const cntEnsinoFundamental As String = "1 - Ensino Fundamental \ "
    Private Const cntEnsinoMedio As String = "2 - Ensino Médio \ "
    Private Const cntEnsinoProfissional As String = "3 - Ensino Profissional \ "
    Private Const cntEnsinoSuperior As String = "4 - Ensino Superior \ "
    Private Const cntEducacaoInfantilCreche As String = "5 - Educação Infantil (Creche) \ "
    Private Const cntEducacaoInfantilPreEscola As String = "6 - Educação Infantil (Pré-Escola) \ "


    ''' <summary>
    ''' Subgroup labels carry a three-digit code and no trailing " \ ", so they close a path. For
    ''' example, joining the root, cntDespPropriaCusteadaImpostoTransferencia, cntEnsinoFundamental
    ''' and cntSubGrupoEnsinoFundamental361 yields "Dados Gerais \ ... \ 1 - Ensino Fundamental \
    ''' 361 - Ensino Fundamental".
    ''' </summary>
    Private Const cntSubGrupoAdministracaoGeral122 As String = "122 - Administração Geral"
    Private Const cntSubGrupoAlimentacaoNutricaoMerendaEscolar306 As String = "306 - Alimentação e Nutrição - Merenda Escolar"
    Private Const cntSubGrupoEnsinoFundamental361 As String = "361 - Ensino Fundamental"
    Private Const cntSubGrupoEnsinoMedio362 As String = "362 - Ensino Médio"
    Private Const cntSubGrupoEnsinoProfissional363 As String = "363 - Ensino Profissional"
    Private Const cntSubGrupoEnsinoSuperior364 As String = "364 - Ensino Superior"
    Private Const cntSubGrupoEducacaoInfantil365 As String = "365 - Educação Infantil"
    Private Const cntSubGrupoEducacaoJovensAdultos366 As String = "366 - Educação de Jovens e Adultos"
    Private Const cntSubGrupoEducacaoEspecial367 As String = "367 - Educação Especial"
    Private Const cntSubGrupoTransporteEscolar782 As String = "782 - Transporte Escolar"

    'Planilhas Usadas - Referencia o cod da plakan_codigo
    Public Const cntIdPlanilhaReceitaSIOPE As Integer = 1
    ''' <summary>
    ''' Unlike the path fragments, these identifiers are Public, so code outside the module can read
    ''' them. As module members, they need no module-name qualifier.
    ''' </summary>
    Public Const cntIdPlanilhaInformacaoComplementarSIOPE As Integer = 663
End Module
