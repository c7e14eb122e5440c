''' <summary>
''' Builds a fixed list of pairs that link a TCE modality id to a TCE hiring-regime id, exposed
''' through the generic clsTabelaFixa base. GetDados creates a new list on each call and passes it
''' to AdicionaDadosUFRS. AdicionaDadosUFRS first resolves the federation unit for the "RS" code.
''' For seven regime numbers it then resolves each modality code and the regime id through
''' repository lookups and passes the pair to AdicionaItemListaDados. That helper keeps a pair only
''' when both ids are nonzero and wraps it in a clsItem through Item. Tabela and CamposKey expose
''' the table name and the two key columns, whose names match the properties of clsItem.
''' </summary>
Public Class clsTabelaFixa_REGIMECONTRATACAOTCE_X_MODALIDADE_TCE
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsItem)

    ''' <summary>
    ''' Table name handed out by Tabela; this class only reads it and never reassigns it.
    ''' </summary>
    Private _Tabela As String = "REGIMECONTRATACAOTCE_X_MODALIDADE_TCE"
    ''' <summary>
    ''' Composite key with the modality column first and the regime column second. These are the
    ''' same names, in the same order, as the properties of clsItem and the parameters of Item and
    ''' AdicionaItemListaDados.
    ''' </summary>
    Private _CamposKey() As String = {"ID_MODALIDADE_TCE", "ID_REGIMECONTRATACAO_TCE"}

    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored array reference, not a copy, so a caller that writes into the array
    ''' changes the key for this instance. With two entries, each row is identified by its modality
    ''' id and regime id together, not by either one alone.
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' Builds one row from a modality id and a regime id, in that order. Both parameters are
    ''' Integer, so swapped arguments still compile and silently store the values in the wrong
    ''' columns. This method does no validation; the zero check lives in AdicionaItemListaDados,
    ''' which is its only caller here.
    ''' </summary>
    Private Function Item(ByVal idModalidadeTce As Integer, ByVal idRegimeContratacaoTce As Integer) As clsItem
        ' Each call returns a new instance, so no two rows in the list share an object. The
        ' initializer sets both properties right after the default constructor runs.
        Return New clsItem With _
        {
            .ID_MODALIDADE_TCE = idModalidadeTce,
            .ID_REGIMECONTRATACAO_TCE = idRegimeContratacaoTce
        }
    End Function

    ''' <summary>
    ''' Nothing is cached in a field, so every call repeats all the repository lookups and returns a
    ''' new list. Results from separate calls never share state. Any change in what the lookups
    ''' return shows up on the next call.
    ''' </summary>
    Public Overrides Function GetDados() As System.Collections.Generic.IEnumerable(Of clsItem)
        ' Starts empty. If the federation-unit lookup finds nothing, GetDados returns this empty
        ' list.
        Dim itens = New List(Of clsItem)

        ' This is the only source of rows. ByVal passes the list reference, so the Add calls
        ' inside AdicionaDadosUFRS and AdicionaItemListaDados fill this same list in place.
        AdicionaDadosUFRS(itens)

        ' The declared type is IEnumerable(Of clsItem), but the object returned is the List
        ' itself. Row order is exactly the order of the Add calls, starting with the regime number
        ' 5 group.
        Return itens
    End Function

    ''' <summary>
    ''' Appends up to 86 rows, grouped by the regime number passed to the regime lookup, in the
    ''' order 5, 1, 2, 3, 4, 6, 7. The regime 5 group has eight modality codes, groups 1 through 4
    ''' have seventeen each, and groups 6 and 7 have five each. Every lookup gets the same country
    ''' code and the unit id resolved first, so every id is resolved against that one unit.
    ''' </summary>
    Private Sub AdicionaDadosUFRS(ByVal dados As List(Of clsItem))

        ' Resolves the unit id from the current prefeitura's country code and the literal "RS".
        ' This one id feeds every modality and regime lookup below.
        Dim idUnidadeFederacao = Global.[AS].Comum.clsUnidadeFederacaoRepository.RetornaCodigoUF(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, "RS")

        ' Zero is treated as not found. In that case no modality or regime lookup runs, and the
        ' list stays empty instead of being queried with a unit id of 0.
        If idUnidadeFederacao <> 0 Then

            '1-ESTATUTÁRIOS
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRD"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 5))
            ' Same regime number 5 as the line above; only the modality code changes. Both ids are
            ' looked up again for every call, so if either lookup fails, only this one pair is
            ' dropped.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PDE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 5))
            ' Both arguments are evaluated before AdicionaItemListaDados runs. The regime lookup
            ' therefore still happens even when the modality lookup returns 0.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRI"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 5))
            ' The modality lookup takes a three-letter code string, while the regime lookup takes
            ' an Integer number. Each line therefore pairs two different kinds of identifier, both
            ' turned into ids for the same unit.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "RPO"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 5))

            ' The blank line above only groups the source. These four rows follow straight after
            ' the previous four in the list, with nothing between them.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 5))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 5))
            ' Position within a group only affects list order. Moving a call changes where its row
            ' appears, not which rows exist.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 5))
            ' Last of the eight regime 5 rows. When every lookup succeeds, the list holds eight
            ' items at this point.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 5))

            '2-COMISSIONADOS
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRD"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            ' Regime number 1 from here to the next group. PDE, CCE, CCP, PCE and PCP appear here
            ' as well as in the regime 5 group, so one modality id can end up in several rows,
            ' each with a different regime id.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRI"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            ' CHP and the next code, CPC, are not in the regime 5 group, so rows with them exist
            ' only for regime numbers 1 through 4.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CHP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CPC"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            ' RPO appears in every one of the seven groups, so if its modality lookup returns 0,
            ' seven rows disappear at once.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "RPO"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))

            ' The seven codes from CNC through PRE appear only in groups 1 through 4. If one of
            ' them fails its modality lookup, four rows are dropped; for example, a failed TMP
            ' lookup leaves 82 rows instead of 86.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CNC"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "TMP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CNV"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            ' The regime lookup repeats here with the same arguments as on every other regime 1
            ' line. Each repetition is a separate call, and the code relies on it returning the
            ' same id each time.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "LEI"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "LEE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            ' Ends the seven-code run; the five codes after the blank line close every one of
            ' groups 1 through 4.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))

            ' PDE, CCE, CCP, PCE and PCP close each of groups 1 to 4 in this same order. Their
            ' rows land at the same relative position in each group.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PDE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))
            ' Last regime 1 row. With all lookups succeeding, the list now holds 8 + 17 = 25
            ' items.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 1))

            '3-CONSELHEIRO TUTELAR
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRD"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            ' Regime number 2 now, with the same seventeen codes in the same order as the regime 1
            ' group. A row present in one of groups 1 to 4 is present in all four, so a change
            ' meant for all of them has to be made four times.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRI"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CHP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CPC"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "RPO"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))

            ' Same seven-code run as in the regime 1 group; only the final lookup argument
            ' differs.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CNC"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "TMP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CNV"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "LEI"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "LEE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            ' Nothing in AdicionaItemListaDados checks for existing pairs. If two regime numbers
            ' resolved to the same id, lines like this would add identical rows.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))

            ' Closing five codes of the regime 2 group.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PDE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))
            ' With all lookups succeeding, the list now holds 42 items.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 2))

            '4-SERVIDOR TEMPORÁRIO
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRD"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            ' Regime number 3 group. The last argument is a number passed to the lookup, not the
            ' stored id; the value stored is whatever RetornaIdRegimeContratacaoTce returns for 3
            ' and this unit.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRI"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CHP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CPC"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            ' RPO again ends the first five-code run, the same as in groups 1, 2 and 4.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "RPO"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))

            ' Same seven-code run as the regime 1 and 2 groups.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CNC"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "TMP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CNV"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "LEI"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "LEE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))

            ' Closing five codes of the regime 3 group; afterwards the list holds up to 59 items.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PDE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 3))

            '5-AGENTE POLITICO
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRD"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            ' Regime number 4 group, the last of the four seventeen-code groups.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRI"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CHP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CPC"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "RPO"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))

            ' Same seven-code run again. Each code here is looked up a fourth time with identical
            ' inputs.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CNC"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "TMP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CNV"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "LEI"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "LEE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PRE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))

            ' Closing five codes of the regime 4 group.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PDE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))
            ' The list now holds up to 76 items. After this line, the groups shrink to five codes
            ' each.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 4))

            '6-Cargos em comissão provido por servidor efetia
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 6))
            ' Regime number 6 uses only CCE, CCP, PCE, PCP and RPO, with RPO moved to the end of
            ' the group. If the regime lookup for 6 returns 0, all five rows are dropped and 81
            ' remain.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 6))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 6))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 6))
            ' RPO sits last here, unlike groups 1 to 4; this only changes its position in the
            ' list.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "RPO"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 6))

            '7-Cargos em comissão provido por servidor efetia
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 7))
            ' Regime number 7 repeats the regime 6 codes in the same order. The two groups differ
            ' only in the number passed to the regime lookup, so they give distinct rows unless
            ' both numbers resolve to the same id.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "CCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 7))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCE"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 7))
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "PCP"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 7))
            ' Last row added. When every lookup succeeds, the list now holds 86 items.
            AdicionaItemListaDados(dados, Global.[AS].Comum.clsModalidadeRepository.RetornaIdModalidadeTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, "RPO"), clsRegimeContratacaoRepository.RetornaIdRegimeContratacaoTce(Global.[AS].Comum.modXLIB.glbPrefeitura.cdPais, idUnidadeFederacao, 7))

        End If

    End Sub

    ''' <summary>
    ''' Shared guard for every row. It receives ids that are already resolved, so a lookup that
    ''' returns 0 leaves its pair out instead of producing a row with an empty key part. Nothing
    ''' checks whether the pair is already in the list.
    ''' </summary>
    Private Sub AdicionaItemListaDados(ByVal dados As List(Of clsItem), ByVal idModalidadeTce As Integer, ByVal idRegimeContratacaoTce As Integer)
        ' Both ids must be nonzero, and AndAlso skips the second test when the first id is 0.
        ' Negative ids pass this check. For example, (12, 0) is dropped and (12, 3) is added.
        If idModalidadeTce <> 0 AndAlso idRegimeContratacaoTce <> 0 Then
            ' Add appends to the end, so the list keeps the call order. dados is the list created
            ' in GetDados.
            dados.Add(Item(idModalidadeTce, idRegimeContratacaoTce))
        End If
    End Sub

    ''' <summary>
    ''' Plain row type with two Integer properties and no constructor logic, so a new instance
    ''' starts with both at 0.
    ''' </summary>
    Public Class clsItem
        ''' <summary>
        ''' Its name matches the first entry of _CamposKey; it receives the modality id.
        ''' </summary>
        Public Property ID_MODALIDADE_TCE As Integer
        ''' <summary>
        ''' Its name matches the second entry of _CamposKey; it receives the regime id.
        ''' </summary>
        Public Property ID_REGIMECONTRATACAO_TCE As Integer
    End Class

End Class
