' Builds the report tables of Siconfi RREO annex 08 from ledger balance rows.
' ObterValores_Siconfi_RREO_Anexo08 loads the balance rows for a month range through the DAO and
' maps them to view models. Each Obter_ method passes that list to funConstroiQuadroNatureza,
' together with the rule set for its table and for the current fiscal year.
' funConstroiQuadroNatureza expands total rows into their children's rules and sums balances per
' row and column into a clsContainer. The Calcular_ methods then overwrite derived rows in place,
' found by cdLinha, from percentages and from other tables. Several of them read rows that another
' Calcular_ method fills, so they must run in dependency order.
Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

''' <summary>
''' An instance is bound through its DAO to one management unit, year and database. Every table
''' builder works only on the list it is handed, so one loaded list can feed all of them. Every
''' Calcular_ method edits the container it receives and returns that same object, so the caller's
''' reference already holds the result.
''' </summary>
Public Class Siconfi_RREO_Anexo08Servico
    Implements ISiconfi_RREO_Anexo08Servico

    ''' <summary>
    ''' Created once in the constructor. ObterValores_Siconfi_RREO_Anexo08 is its only user, so the
    ''' table builders and Calcular_ methods never reach the database and can be run again on the
    ''' same list.
    ''' </summary>
    Private locSiconfi_RREO_Anexo08Dao As Siconfi_RREO_Anexo08DAO

    ''' <summary>
    ''' Receives the management unit code, year and database that the DAO uses for its queries.
    ''' Nothing else in the instance depends on these arguments; in particular the Obter_ methods
    ''' pick their rule sets from ParametrosSistema.Exercicio, not from parExercicio.
    ''' </summary>
    Public Sub New(parCdUnidadeGestora As String, parExercicio As Integer, parDatabase As VBLibrary.DAODatabase)
        ' The annex mappings must be registered before ObterValores_Siconfi_RREO_Anexo08 calls
        ' AutoMapper.Mapper.Map. That is why this call comes first in the constructor.
        AutoMapperConfig.InicializarAutoMapperSiconfi_RREO_Anexo08()

        locSiconfi_RREO_Anexo08Dao = New Siconfi_RREO_Anexo08DAO(parCdUnidadeGestora, parExercicio, parDatabase)
    End Sub

    ''' <summary>
    ''' Builds one table. It resolves every total row into leaf rules and creates a container with
    ''' four fixed fields plus one currency field per column. It then inserts one record per row of
    ''' parDicLinhaQuadro, selects the balance rows matching that row's add rules and subtract
    ''' rules, and lets subCalculaValoresColuna fill each column. A balance row that matches several
    ''' rules of one row still counts once, because the selection uses Any over the rules rather
    ''' than summing once per rule.
    ''' </summary>
    Private Function funConstroiQuadroNatureza(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel), parListalRelColComConta() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08, parDicLinhaQuadro As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08), parDicListaNatureza As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08)), parDicListaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))) As clsContainer
        Dim locDicListaAtualizadaNatureza As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))
        Dim locDicListaAtualizadaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))

        ' The dictionaries are copied because subPreencheLinhasAnaliticas adds the total rows to
        ' them; writing into the shared rule constants would carry totals into the next call. The
        ' copy is shallow, so the rule lists inside still belong to the constants. They are only
        ' read here, never changed.
        locDicListaAtualizadaNatureza = New Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))(parDicListaNatureza)
        locDicListaAtualizadaNatureza_Subtrair = New Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08))(parDicListaNatureza_Subtrair)

        ' Must run before the row loop. After it, each total row has its own merged rule lists
        ' under its key, so the loop below handles total rows and leaf rows the same way and never
        ' sums child records of the container.
        subPreencheLinhasAnaliticas(parDicLinhaQuadro, locDicListaAtualizadaNatureza, locDicListaAtualizadaNatureza_Subtrair)

        'Inicializa Containers
        Dim locQuadro As clsContainer = funCriaContainerParaQuadro((From detCol In parListalRelColComConta
                                                                    Select detCol.Nome).ToList())
        Dim locListaColunas As New Dictionary(Of String, Double)


        '---------------------------------------------------------------------------------------------------------------------
        'Calcula as linhas do tipo analíticas 
        For Each locDetLinha In parDicLinhaQuadro
            ' Insert adds a new record, and the FieldByName writes below, as well as those in
            ' subCalculaValoresColuna, go to it. Records follow the enumeration order of
            ' parDicLinhaQuadro. SomaValorContainers relies on that order when it pairs records of
            ' two builds made from the same row dictionary.
            locQuadro.Insert()
            locQuadro.FieldByName("nrLinha").Value = locDetLinha.Key
            ' cdLinha is the code every Calcular_ method uses in its LocateWhere and SumWhere
            ' filters, for example '4', '6.1.1' or '23.1'. The codes in the row constants must
            ' therefore match the literals written in those methods.
            locQuadro.FieldByName("cdLinha").Value = locDetLinha.Value.Codigo
            ' Indents the description by two spaces per hierarchy level. A row at level 2 gets
            ' four leading spaces before its text; level 0 gets none.
            locQuadro.FieldByName("dsLinha").Value = Space(locDetLinha.Value.NivelLinha_Siconfi_RREO_Anexo08 * 2) & locDetLinha.Value.Descricao
            ' Stores the row's formatting enum as its integer value, matching the dtInteger type
            ' the field was created with.
            locQuadro.FieldByName("tipoLinha").Value = CInt(locDetLinha.Value.FormatacaoLinha_Siconfi_RREO_Anexo08)

            Dim locListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)

            Dim locListaValoresSubtrair As List(Of Siconfi_RREO_Anexo08ViewModel)

            ' A row without an add entry gets an empty list, so every value column of that record
            ' becomes 0 rather than staying unset.
            If locDicListaAtualizadaNatureza.ContainsKey(locDetLinha.Key) Then
                ' A balance row is taken if any single rule of this row matches it on every test:
                ' nature prefix and suffix, resource source, function, subfunction, source
                ' complement and FNDE split. A zero Funcao, SubFuncao or ComplementoFonte turns
                ' its test off. So do an empty Fonte and a RateioFNDE of exactly '0.00.00'. A rule
                ' with all of these set that way matches on the nature alone.
                locListaValores = (From Natureza In parListaValores
                                   Where (locDicListaAtualizadaNatureza(locDetLinha.Key).Any(Function(DetNatureza)
                                                                                                 ' NATUREZA must start with Inicio and end with Fim.
                                                                                                 ' The source matches if Fonte contains the whole
                                                                                                 ' ES_ASPS_FONTE_RECURSO or one of four slices of it.
                                                                                                 ' For a made-up source 'ABCDEFGHIJKL' the slices are
                                                                                                 ' 'ABCDEFGH', 'CDEFGH', 'DEFGH' and 'CDEFGHIJKL'.
                                                                                                 ' Substring throws when the source is shorter than a
                                                                                                 ' slice needs, and the last slice needs 12
                                                                                                 ' characters. OrElse stops at the first hit, so a
                                                                                                 ' slice is only taken when every earlier test
                                                                                                 ' failed.
                                                                                                 Return (Natureza.NATUREZA.StartsWith(DetNatureza.Inicio) AndAlso Natureza.NATUREZA.EndsWith(DetNatureza.Fim)) _
                                                                                                         AndAlso (DetNatureza.Fonte.Length = 0 OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO) OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO.Substring(0, 8)) OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO.Substring(2, 6)) OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO.Substring(3, 5)) OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO.Substring(2, 10))) _
                                                                                                         AndAlso (DetNatureza.Funcao = 0 OrElse Natureza.FUNCAO = DetNatureza.Funcao) _
                                                                                                         AndAlso (DetNatureza.SubFuncao = 0 OrElse Natureza.SUB_FUNCAO = DetNatureza.SubFuncao) _
                                                                                                         AndAlso (DetNatureza.ComplementoFonte = 0 OrElse Natureza.COMPLEMENTO_FONTE = DetNatureza.ComplementoFonte) _
                                                                                                         AndAlso (DetNatureza.RateioFNDE = "0.00.00" OrElse DetNatureza.RateioFNDE.Contains(Natureza.RATEIO_FNDE) OrElse DetNatureza.RateioFNDE.Contains(Natureza.RATEIO_FNDE_GRUPO_3))
                                                                                             End Function))).ToList()
            Else
                locListaValores = New List(Of Siconfi_RREO_Anexo08ViewModel)
            End If

            ' Same selection against the subtract rules. The add and subtract lists may still
            ' share balance rows through different rules; their sums are netted column by column
            ' in subCalculaValoresColuna.
            If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(locDetLinha.Key) Then
                locListaValoresSubtrair = (From Natureza In parListaValores
                                           Where (locDicListaAtualizadaNatureza_Subtrair(locDetLinha.Key).Any(Function(DetNatureza)
                                                                                                                  ' The predicate is the same as on the add side, so a
                                                                                                                  ' balance row lands in the subtract list under
                                                                                                                  ' exactly the same tests.
                                                                                                                  Return (Natureza.NATUREZA.StartsWith(DetNatureza.Inicio) AndAlso Natureza.NATUREZA.EndsWith(DetNatureza.Fim)) _
                                                                                                                         AndAlso (DetNatureza.Fonte.Length = 0 OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO) OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO.Substring(0, 8)) OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO.Substring(2, 6)) OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO.Substring(3, 5)) OrElse DetNatureza.Fonte.Contains(Natureza.ES_ASPS_FONTE_RECURSO.Substring(2, 10))) _
                                                                                                                         AndAlso (DetNatureza.Funcao = 0 OrElse Natureza.FUNCAO = DetNatureza.Funcao) _
                                                                                                                         AndAlso (DetNatureza.SubFuncao = 0 OrElse Natureza.SUB_FUNCAO = DetNatureza.SubFuncao) _
                                                                                                                         AndAlso (DetNatureza.ComplementoFonte = 0 OrElse Natureza.COMPLEMENTO_FONTE = DetNatureza.ComplementoFonte) _
                                                                                                                         AndAlso (DetNatureza.RateioFNDE = "0.00.00" OrElse DetNatureza.RateioFNDE.Contains(Natureza.RATEIO_FNDE) OrElse DetNatureza.RateioFNDE.Contains(Natureza.RATEIO_FNDE_GRUPO_3))
                                                                                                              End Function))).ToList()

            Else
                ' No subtract entry means nothing is subtracted. subPreencheLinhasAnaliticas
                ' stores a subtract list only when it is non-empty, so total rows without
                ' subtractions reach this branch.
                locListaValoresSubtrair = New List(Of Siconfi_RREO_Anexo08ViewModel)
            End If

            ' Fills every value column of the record just inserted from the two selected lists.
            subCalculaValoresColuna(locQuadro, locListaValores, locListaValoresSubtrair, parListalRelColComConta)

        Next

        ' The container is returned with its cursor on the last inserted record. The Calcular_
        ' methods find records with LocateWhere, and SomaValorContainers and
        ' Calcular_Restos_A_Pagar_Saldo_final rewind before walking.
        Return locQuadro

    End Function
    ''' <summary>
    ''' Sets each value column of the current record. It sums SALDO over the add list and over the
    ''' subtract list, each filtered by the column's account prefixes, financial availability codes
    ''' and month range, and stores the difference multiplied by the column's sign.
    ''' </summary>
    Private Sub subCalculaValoresColuna(parQuadro As clsContainer, parValorQuadro As List(Of Siconfi_RREO_Anexo08ViewModel), parValorSubtrairQuadro As List(Of Siconfi_RREO_Anexo08ViewModel), parListaRelColComContaQuadro() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08)
        '---------------------------------------------------------------------------------------------------------------------
        For Each locDetColuna In parListaRelColComContaQuadro
            ' Looked up by the column's Nome, which funCriaContainerParaQuadro also used as the
            ' field name. Both must therefore come from the same column array.
            Dim locValorCelula As clsContainerField = parQuadro.FieldByName(locDetColuna.Nome)
            ' An empty ListaConta accepts every account, and a MesInicial of -1 accepts every
            ' month. Otherwise MES must lie between MesInicial and MesFinal inclusive; for example
            ' 1 and 4 keep months 1, 2, 3 and 4. Disponibilidade has no such wildcard: the row's
            ' availability code must be in it. A Sum over no rows gives 0.
            Dim locSomatorio As Double = (From Valor In parValorQuadro
                                          Where ((locDetColuna.ListaConta.Count = 0 OrElse locDetColuna.ListaConta.Any(Function(Conta)
                                                                                                                           ' Prefix match on the ledger account code. A listed
                                                                                                                           ' prefix 'ABC' keeps 'ABC123' and 'ABC' but not
                                                                                                                           ' 'XABC'.
                                                                                                                           Return Valor.CODIGO_PLANO_CONTA_MSC.StartsWith(Conta)
                                                                                                                       End Function)) _
                                          AndAlso (locDetColuna.Disponibilidade.Contains(Valor.DISPONIBILIDADE_FINANCEIRA)) _
                                           AndAlso (locDetColuna.MesInicial = -1 OrElse (Valor.MES >= locDetColuna.MesInicial AndAlso Valor.MES <= locDetColuna.MesFinal))
                                          )
                                          Select Valor.SALDO).Sum

            ' Uses the same column filters on the subtract list, so both sums cover the same
            ' accounts, availabilities and months. The cell then gets (add − subtract) × Sinal;
            ' for example 1,000 − 200 with Sinal -1 stores -800.
            Dim locSomatorioSubtrair As Double = (From Valor In parValorSubtrairQuadro
                                                  Where ((locDetColuna.ListaConta.Count = 0 OrElse locDetColuna.ListaConta.Any(Function(Conta)
                                                                                                                                   Return Valor.CODIGO_PLANO_CONTA_MSC.StartsWith(Conta)
                                                                                                                               End Function)) _
                                                AndAlso (locDetColuna.Disponibilidade.Contains(Valor.DISPONIBILIDADE_FINANCEIRA)) _
                                                 AndAlso (locDetColuna.MesInicial = -1 OrElse (Valor.MES >= locDetColuna.MesInicial AndAlso Valor.MES <= locDetColuna.MesFinal))
                                                )
                                                  Select Valor.SALDO).Sum
            'Cálculo considerando o sinal.
            locValorCelula.Value = (locSomatorio - locSomatorioSubtrair) * locDetColuna.Sinal
        Next
    End Sub
    ''' <summary>
    ''' Resolves total rows bottom-up into leaf rules. A row is ready once every child id, taken in
    ''' absolute value, already has an add entry. Its add and subtract lists are then the union of
    ''' its children's lists, with a negative child's lists swapped. Rows listed directly in the
    ''' rule dictionaries count as resolved from the start. Every child id must be a row of
    ''' parDicLinhaQuadro or already be in the add dictionary; otherwise no pass can resolve its
    ''' parent and the While keeps repeating.
    ''' </summary>
    Private Shared Sub subPreencheLinhasAnaliticas(parDicLinhaQuadro As Dictionary(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08), locDicListaAtualizadaNatureza As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08)),
                                                                                                   locDicListaAtualizadaNatureza_Subtrair As Dictionary(Of Integer, List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08)))
        Dim locListaNatureza As List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08)
        Dim locListaNatureza_Subtrair As List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08)

        '-------------------------------------------------------------------------------------
        'Esta rotina é repetida até que todas as linhas sejam preenchidas, para garantir que as linhas sejam somadas na ordem das hierarquias.
        '-------------------------------------------------------------------------------------
        While (parDicLinhaQuadro.Count > locDicListaAtualizadaNatureza.Count)
            ' Each pass takes the rows not yet resolved whose children are all resolved. Where is
            ' lazy and tests each row as the enumeration reaches it, and parDicLinhaQuadro itself
            ' is never changed. A parent listed after its child can therefore be resolved in the
            ' same pass; a parent listed earlier is picked up by the next pass of the While.
            For Each locDetLinha As KeyValuePair(Of Integer, ConstantesRegrasSiconfi_RREO_Anexo08.DetLinhaQuadro_Siconfi_RREO_Anexo08) In parDicLinhaQuadro.Where(Function(Linha)
                                                                                                                                                                    ' Child ids are signed, so Math.Abs turns a
                                                                                                                                                                    ' subtracted child -7 into key 7 for the readiness
                                                                                                                                                                    ' check. A row with no children passes All at once
                                                                                                                                                                    ' and, unless it was already in the dictionary, gets
                                                                                                                                                                    ' an empty add list.
                                                                                                                                                                    Return locDicListaAtualizadaNatureza.ContainsKey(Linha.Key) = False AndAlso Linha.Value.ListaLinhaFilha.All(Function(LinhaFilha)
                                                                                                                                                                                                                                                                                                   Return locDicListaAtualizadaNatureza.ContainsKey(Math.Abs(LinhaFilha))
                                                                                                                                                                                                                                                                                               End Function)


                                                                                                                                                                End Function)
                ' Fresh lists for every row, so adding and removing rules never alters a child's
                ' lists or the rule constants they came from.
                locListaNatureza = New List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08)
                locListaNatureza_Subtrair = New List(Of ConstantesRegrasSiconfi_RREO_Anexo08.DetRegraLinha_Siconfi_RREO_Anexo08)

                For Each locIdLinhaFilha As Integer In locDetLinha.Value.ListaLinhaFilha
                    ' A positive child passes on its rules unchanged: its add rules join this
                    ' row's add list and its subtract rules join the subtract list.
                    If (locIdLinhaFilha > 0) Then
                        If locDicListaAtualizadaNatureza.ContainsKey(locIdLinhaFilha) Then
                            'Se Positivo é somado, pois é uma conta sintética que sempre é somada.
                            locListaNatureza.AddRange(locDicListaAtualizadaNatureza(locIdLinhaFilha))
                        End If

                        ' A child has a subtract entry only when it had subtract rules, hence the
                        ' check.
                        If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(locIdLinhaFilha) Then
                            locListaNatureza_Subtrair.AddRange(locDicListaAtualizadaNatureza_Subtrair(locIdLinhaFilha))
                        End If
                    Else
                        'Se Negtivo é Subtraído
                        Dim locId As Integer = Math.Abs(locIdLinhaFilha)
                        ' A negative child is subtracted as a whole, so its lists change sides.
                        ' Example: with children {1, -2}, where row 1 adds A and row 2 adds B and
                        ' subtracts C, this row adds A and C and subtracts B. That is A − (B − C).
                        If locDicListaAtualizadaNatureza_Subtrair.ContainsKey(locId) Then
                            locListaNatureza.AddRange(locDicListaAtualizadaNatureza_Subtrair(locId))
                        End If
                        If locDicListaAtualizadaNatureza.ContainsKey(locId) Then
                            locListaNatureza_Subtrair.AddRange(locDicListaAtualizadaNatureza(locId))
                        End If

                    End If
                Next

                'Ajustar Lista para omitir regras repetidas
                For Each locRegra In (From Regra In locListaNatureza
                                      Where locListaNatureza_Subtrair.Any(Function(S)
                                                                              ' A rule present in both lists would cancel itself,
                                                                              ' so it is dropped from both. Two rules count as the
                                                                              ' same when Inicio, Fim and Fonte agree; Funcao,
                                                                              ' SubFuncao, ComplementoFonte and RateioFNDE are not
                                                                              ' compared. ToList takes the matches first because
                                                                              ' the loop body removes items from the list being
                                                                              ' scanned.
                                                                              Return Regra.Inicio = S.Inicio AndAlso Regra.Fim = S.Fim AndAlso Regra.Fonte.SequenceEqual(S.Fonte)


                                                                          End Function) = True).ToList
                    ' RemoveAll drops every copy of the rule from the add list, not just one.
                    locListaNatureza.RemoveAll(Function(S)
                                                   Return S.Inicio = locRegra.Inicio AndAlso S.Fim = locRegra.Fim AndAlso S.Fonte.SequenceEqual(locRegra.Fonte)


                                               End Function)

                    ' Every copy also leaves the subtract list. Later iterations for a rule
                    ' already removed find nothing left to remove.
                    locListaNatureza_Subtrair.RemoveAll(Function(S)
                                                            Return S.Inicio = locRegra.Inicio AndAlso S.Fim = locRegra.Fim AndAlso S.Fonte.SequenceEqual(locRegra.Fonte)


                                                        End Function)

                Next

                ' Add cannot meet an existing key, because the selection above skips rows already
                ' present. This entry also raises the count that ends the While loop.
                locDicListaAtualizadaNatureza.Add(locDetLinha.Key, locListaNatureza)

                ' Empty subtract lists are not stored; funConstroiQuadroNatureza treats a missing
                ' key as an empty list.
                If locListaNatureza_Subtrair.Count > 0 Then
                    locDicListaAtualizadaNatureza_Subtrair.Add(locDetLinha.Key, locListaNatureza_Subtrair)
                End If

            Next

        End While

    End Sub


    ''' <summary>
    ''' Creates the empty table: nrLinha, cdLinha, dsLinha and tipoLinha first, then one field per
    ''' value column in the given order. The column names become field names, which
    ''' subCalculaValoresColuna and the Calcular_ methods read, such as
    ''' vlReceitaArrecadadaLiquidaTotal.
    ''' </summary>
    Private Function funCriaContainerParaQuadro(parListaColunasDeValores As List(Of String)) As clsContainer
        Dim lvrQuadro As New clsContainer

        '-------------------------------------------------------------------------------------
        'Inclui os campos padrões
        lvrQuadro.AddField("nrLinha", enuContainerDataType.dtInteger)
        lvrQuadro.AddField("cdLinha", enuContainerDataType.dtString)
        lvrQuadro.AddField("dsLinha", enuContainerDataType.dtString)
        lvrQuadro.AddField("tipoLinha", enuContainerDataType.dtInteger)
        '-------------------------------------------------------------------------------------

        '-------------------------------------------------------------------------------------
        'Inclui as colunas de valores do anexo
        For Each locColunaAnexo In parListaColunasDeValores
            ' Every value column is dtCurrency; the Calcular_ methods read and write these fields
            ' through AsCurrency.
            lvrQuadro.AddField(locColunaAnexo, enuContainerDataType.dtCurrency)
        Next
        '-------------------------------------------------------------------------------------

        Return lvrQuadro
    End Function


    ''' <summary>
    ''' Loads the balance rows for months parMesInicial to parMesFinal through the DAO and maps each
    ''' DTO to a view model, keeping the DAO's order. The resulting list is the input of every
    ''' Obter_ table method and relies on the mappings registered in the constructor.
    ''' </summary>
    Public Function ObterValores_Siconfi_RREO_Anexo08(parMesInicial As Int16, parMesFinal As Int16) As List(Of Siconfi_RREO_Anexo08ViewModel) Implements ISiconfi_RREO_Anexo08Servico.ObterValores_Siconfi_RREO_Anexo08

        Dim locEstruturaVM As New List(Of Siconfi_RREO_Anexo08ViewModel)

        '---------------------
        'Obtendo os valores do banco de dados INTERMEDIÁRIO
        Dim locEstruturaDTO As List(Of Siconfi_RREO_Anexo08DTO) = locSiconfi_RREO_Anexo08Dao.ObterValoresSiconfi_RREO_Anexo08DAO(parMesInicial, parMesFinal)

        '---------------------
        'Jogando os valores para uma estrutura ViewModel 
        For Each locValor In locEstruturaDTO
            ' One mapped view model per DTO. An empty DAO result gives an empty list, and tables
            ' built from it hold zero in every value column.
            locEstruturaVM.Add(AutoMapper.Mapper.Map(Of Siconfi_RREO_Anexo08DTO, Siconfi_RREO_Anexo08ViewModel)(locValor))

        Next

        Return locEstruturaVM
    End Function


    ''' <summary>
    ''' Its rows 4 and 5 are filled by Calcular_Receita_Resultante_de_Impostos. Row 4 is read by
    ''' Calcular_Receita_Recebida_do_FUNDEB, and rows 3, 4 and 5 by
    ''' Calcular_Limite_Minimo_Constitucional.
    ''' </summary>
    Public Function Obter_Receita_Resultante_de_Impostos(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Receita_Resultante_de_Impostos

        Dim lvrReceitaResultanteImpostos As clsContainer

        ' The rule set is chosen by the global ParametrosSistema.Exercicio, not by the year given
        ' to the constructor. Years before 2022 use the plain constants; later years use the
        ' constants ending in 22. Every Obter_ table method switches the same way.
        If ParametrosSistema.Exercicio < 2022 Then
            lvrReceitaResultanteImpostos = funConstroiQuadroNatureza(parListaValores,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroReceitaResultanteImpostos,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroReceitaResultanteImpostos,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitaResultanteImpostos,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair)
        Else
            lvrReceitaResultanteImpostos = funConstroiQuadroNatureza(parListaValores,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroReceitaResultanteImpostos22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroReceitaResultanteImpostos22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitaResultanteImpostos22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitaResultanteImpostos_Subtrair22)
        End If

        Return lvrReceitaResultanteImpostos

    End Function


    ''' <summary>
    ''' Its row 7 is filled by Calcular_Receita_Recebida_do_FUNDEB. Row 6 is read by
    ''' Calcular_Recursos_Recebidos_Exercicios_Anteriores, Calcular_Indicador_Constituicao_Federal
    ''' and Calcular_Indicador_Maximo. Row 6.3 is read by Calcular_Indicador_Constituicao_Federal,
    ''' and row 7 by Calcular_Despesas_Limite_Minimo_Constitucional.
    ''' </summary>
    Public Function Obter_Receita_Recebida_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Receita_Recebida_do_FUNDEB
        Dim lvrReceitaRecebidaFUNDEB As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrReceitaRecebidaFUNDEB = funConstroiQuadroNatureza(parListaValores,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroReceitasRecebidasDoFUNDEB,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroReceitasRecebidasDoFUNDEB,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Subtrair)
        Else
            lvrReceitaRecebidaFUNDEB = funConstroiQuadroNatureza(parListaValores,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroReceitasRecebidasDoFUNDEB22,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroReceitasRecebidasDoFUNDEB22,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB22,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasRecebidasDoFUNDEB_Subtrair22)
        End If

        Return lvrReceitaRecebidaFUNDEB
    End Function

    ''' <summary>
    ''' Calcular_Recursos_Recebidos_Exercicios_Anteriores writes its row 9 from its own row 8 and
    ''' from row 6 of the Obter_Receita_Recebida_do_FUNDEB table.
    ''' </summary>
    Public Function Obter_Recursos_Recebidos_Exercicios_Anteriores(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Recursos_Recebidos_Exercicios_Anteriores
        Dim lvrRecursosRecebidosExerciciosAnteriores As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrRecursosRecebidosExerciciosAnteriores = funConstroiQuadroNatureza(parListaValores,
                                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroRecursosRecebidosExerciciosAnteriores,
                                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroRecursosRecebidosExerciciosAnteriores,
                                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores,
                                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Subtrair)
        Else
            lvrRecursosRecebidosExerciciosAnteriores = funConstroiQuadroNatureza(parListaValores,
                                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroRecursosRecebidosExerciciosAnteriores22,
                                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroRecursosRecebidosExerciciosAnteriores22,
                                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores22,
                                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRecursosRecebidosExerciciosAnteriores_Subtrair22)
        End If

        Return lvrRecursosRecebidosExerciciosAnteriores
    End Function

    ''' <summary>
    ''' The values come from the rule sums alone; none of the Calcular_ methods here reads or
    ''' rewrites this table.
    ''' </summary>
    Public Function Obter_Despesas_Recursos_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Despesas_Recursos_do_FUNDEB

        Dim lvrDespesasRecursosFUNDEB As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then

            lvrDespesasRecursosFUNDEB = funConstroiQuadroNatureza(parListaValores,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasRecursosFUNDEB,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasRecursosFUNDEB,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasRecursosFUNDEB,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Subtrair)
        Else
            lvrDespesasRecursosFUNDEB = funConstroiQuadroNatureza(parListaValores,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasRecursosFUNDEB22,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasRecursosFUNDEB22,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasRecursosFUNDEB22,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasRecursosFUNDEB_Subtrair22)
        End If

        Return lvrDespesasRecursosFUNDEB
    End Function

    ''' <summary>
    ''' Rows 13, 17 and 18 feed Calcular_Indicador_Constituicao_Federal, and rows 14 to 16 feed
    ''' Calcular_Indicador_Maximo. Row 14 also feeds Calcular_Despesas_Limite_Minimo_Constitucional.
    ''' Each of these reads vlDespesasEmpenhadas or vlDespesasLiquidadas, depending on the final
    ''' month, plus vlNaoProcessadoSemDisponibilidade.
    ''' </summary>
    Public Function Obter_Despesas_Custeadas_Recursos_do_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Despesas_Custeadas_Recursos_do_FUNDEB
        Dim lvrDespesasCusteadasRecursosFUNDEB As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrDespesasCusteadasRecursosFUNDEB = funConstroiQuadroNatureza(parListaValores,
                                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasCusteadasRecursosFUNDEB,
                                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasCusteadasRecursosFUNDEB,
                                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB,
                                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Subtrair)
        Else
            lvrDespesasCusteadasRecursosFUNDEB = funConstroiQuadroNatureza(parListaValores,
                                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasCusteadasRecursosFUNDEB22,
                                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasCusteadasRecursosFUNDEB22,
                                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB22,
                                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasRecursosFUNDEB_Subtrair22)
        End If

        Return lvrDespesasCusteadasRecursosFUNDEB
    End Function

    ''' <summary>
    ''' Provides the records for rows 19, 20 and 21, whose value fields
    ''' Calcular_Indicador_Constituicao_Federal later overwrites.
    ''' </summary>
    Public Function Obter_Indicador_Constituicao_Federal(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Indicador_Constituicao_Federal
        Dim lvrIndicadorConstituicaoFederal As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrIndicadorConstituicaoFederal = funConstroiQuadroNatureza(parListaValores,
                                                                        ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroIndicadorConstituicaoFederal,
                                                                        ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroIndicadorConstituicaoFederal,
                                                                        ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorConstituicaoFederal,
                                                                        ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Subtrair)
        Else
            lvrIndicadorConstituicaoFederal = funConstroiQuadroNatureza(parListaValores,
                                                                        ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroIndicadorConstituicaoFederal22,
                                                                        ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroIndicadorConstituicaoFederal22,
                                                                        ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorConstituicaoFederal22,
                                                                        ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorConstituicaoFederal_Subtrair22)
        End If

        Return lvrIndicadorConstituicaoFederal
    End Function

    ''' <summary>
    ''' Provides row 22, which Calcular_Indicador_Maximo completes.
    ''' </summary>
    Public Function Obter_Indicador_Maximo(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Indicador_Maximo
        Dim lvrIndicadorMaximo As clsContainer
        If ParametrosSistema.Exercicio < 2022 Then
            lvrIndicadorMaximo = funConstroiQuadroNatureza(parListaValores,
                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroIndicadorMaximo,
                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroIndicadorMaximo,
                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorMaximo,
                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorMaximo_Subtrair)
        Else
            lvrIndicadorMaximo = funConstroiQuadroNatureza(parListaValores,
                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroIndicadorMaximo22,
                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroIndicadorMaximo22,
                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorMaximo22,
                                                            ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorMaximo_Subtrair22)
        End If

        Return lvrIndicadorMaximo
    End Function
    ''' <summary>
    ''' Provides rows 23, 23.1 and 23.2. Calcular_Indicador_Aplicado_Superavit completes them from
    ''' the fields summed here, and row 23.1 is then read by
    ''' Calcular_Despesas_Limite_Minimo_Constitucional.
    ''' </summary>
    Public Function Obter_Indicador_Aplicacao_Superavit(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Indicador_Aplicacao_Superavit

        Dim lvrIndicadorAplicacaoSuperavit As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrIndicadorAplicacaoSuperavit = funConstroiQuadroNatureza(parListaValores,
                                                                       ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroIndicadorAplicacaoSuperavit,
                                                                       ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroIndicadorAplicacaoSuperavit,
                                                                       ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit,
                                                                       ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Subtrair)
        Else
            lvrIndicadorAplicacaoSuperavit = funConstroiQuadroNatureza(parListaValores,
                                                                       ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroIndicadorAplicacaoSuperavit22,
                                                                       ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroIndicadorAplicacaoSuperavit22,
                                                                       ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit22,
                                                                       ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroIndicadorAplicacaoSuperavit_Subtrair22)
        End If

        Return lvrIndicadorAplicacaoSuperavit

    End Function
    ''' <summary>
    ''' Its row 26 feeds rows 27 and 30 in Calcular_Despesas_Limite_Minimo_Constitucional.
    ''' </summary>
    Public Function Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Despesas_Acoes_Tipicas_Exceto_FUNDEB

        Dim lvrDespesasAcoesTipicasExcetoFUNDEB As clsContainer
        If ParametrosSistema.Exercicio < 2022 Then
            lvrDespesasAcoesTipicasExcetoFUNDEB = funConstroiQuadroNatureza(parListaValores,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasAcoesTipicasExcetoFUNDEB,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasAcoesTipicasExcetoFUNDEB,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Subtrair)

        Else
            lvrDespesasAcoesTipicasExcetoFUNDEB = funConstroiQuadroNatureza(parListaValores,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasAcoesTipicasExcetoFUNDEB22,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasAcoesTipicasExcetoFUNDEB22,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB22,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasAcoesTipicasExcetoFUNDEB_Subtrair22)

        End If

        Return lvrDespesasAcoesTipicasExcetoFUNDEB
    End Function

    ''' <summary>
    ''' Provides rows 27 to 32, whose vlLimiteMinimoConstitucional
    ''' Calcular_Despesas_Limite_Minimo_Constitucional overwrites. Row 32 then feeds
    ''' Calcular_Limite_Minimo_Constitucional.
    ''' </summary>
    Public Function Obter_Despesas_Limite_Minimo_Constitucional(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Despesas_Limite_Minimo_Constitucional

        Dim lvrDespesasLimiteMinimoConstitucional As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrDespesasLimiteMinimoConstitucional = funConstroiQuadroNatureza(parListaValores,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasLimiteMinimoConstitucional,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasLimiteMinimoConstitucional,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Subtrair)
        Else
            lvrDespesasLimiteMinimoConstitucional = funConstroiQuadroNatureza(parListaValores,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasLimiteMinimoConstitucional22,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasLimiteMinimoConstitucional22,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional22,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasLimiteMinimoConstitucional_Subtrair22)

        End If
        Return lvrDespesasLimiteMinimoConstitucional

    End Function

    ''' <summary>
    ''' Provides row 33, which Calcular_Limite_Minimo_Constitucional completes.
    ''' </summary>
    Public Function Obter_Limite_Minimo_Constitucional(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Limite_Minimo_Constitucional

        Dim lvrLimiteMinimoConstitucional As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrLimiteMinimoConstitucional = funConstroiQuadroNatureza(parListaValores,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroLimiteMinimoConstitucional,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroLimiteMinimoConstitucional,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroLimiteMinimoConstitucional,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Subtrair)
        Else
            lvrLimiteMinimoConstitucional = funConstroiQuadroNatureza(parListaValores,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroLimiteMinimoConstitucional22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroLimiteMinimoConstitucional22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroLimiteMinimoConstitucional22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroLimiteMinimoConstitucional_Subtrair22)
        End If


        Return lvrLimiteMinimoConstitucional
    End Function

    ''' <summary>
    ''' Calcular_Restos_A_Pagar_Saldo_final computes vlSaldoFinal on every record. The
    ''' vlRPCancelados of rows 34.1 and 34.2 feed row 31 in
    ''' Calcular_Despesas_Limite_Minimo_Constitucional.
    ''' </summary>
    Public Function Obter_Restos_APagar_Inscritos(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Restos_APagar_Inscritos
        Dim lvrRestosAPagarInscritos As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrRestosAPagarInscritos = funConstroiQuadroNatureza(parListaValores,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroRestosAPagarInscritos,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroRestosAPagarInscritos,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRestosAPagarInscritos,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRestosAPagarInscritos_Subtrair)
        Else
            lvrRestosAPagarInscritos = funConstroiQuadroNatureza(parListaValores,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroRestosAPagarInscritos22,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroRestosAPagarInscritos22,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRestosAPagarInscritos22,
                                                                  ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroRestosAPagarInscritos_Subtrair22)
        End If


        Return lvrRestosAPagarInscritos
    End Function

    ''' <summary>
    ''' Before 2022 a single rule set builds the table. From 2022 the same rows and columns are
    ''' built three times: with the base rule set, with the Regra2 set and with the Regra3 set. The
    ''' value columns of the last two are then added into the first, record by record. The shared
    ''' row and column layout is what lets SomaValorContainers pair records by position.
    ''' </summary>
    Public Function Obter_Receitas_Adicionais_Financiamento_Ensino(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Receitas_Adicionais_Financiamento_Ensino


        Dim lvrReceitasAdicionaisFinanciamentoEnsino As clsContainer
        If ParametrosSistema.Exercicio < 2022 Then
            lvrReceitasAdicionaisFinanciamentoEnsino = funConstroiQuadroNatureza(parListaValores,
                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino,
                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino,
                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino,
                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair)


        Else
            lvrReceitasAdicionaisFinanciamentoEnsino = funConstroiQuadroNatureza(parListaValores,
                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair22)

            ' Uses the same row dictionary and columns as the base build; only the rule
            ' dictionaries differ. Its records therefore line up one for one with the base
            ' container.
            Dim lvrReceitasAdicionaisFinanciamentoEnsinoRegra2 As clsContainer = funConstroiQuadroNatureza(parListaValores,
                                                                                                             ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                                                                                             ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                                                                                             ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino22_Regra2,
                                                                                                             ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair22_Regra2)

            ' Third build with the Regra3 rules, aligned with the base in the same way.
            Dim lvrReceitasAdicionaisFinanciamentoEnsinoRegra3 As clsContainer = funConstroiQuadroNatureza(parListaValores,
                                                                                                             ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                                                                                             ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroReceitasAdicionaisFinanciamentoEnsino22,
                                                                                                             ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino22_Regra3,
                                                                                                             ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroReceitasAdicionaisFinanciamentoEnsino_Subtrair22_Regra3)


            ' Adds the Regra2 and Regra3 builds into the base in place, so the returned container
            ' carries all three rule sets while keeping the base's fixed fields.
            SomaValorContainers(lvrReceitasAdicionaisFinanciamentoEnsino, lvrReceitasAdicionaisFinanciamentoEnsinoRegra2, ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroReceitasAdicionaisFinanciamentoEnsino22, lvrReceitasAdicionaisFinanciamentoEnsinoRegra3)
        End If
        Return lvrReceitasAdicionaisFinanciamentoEnsino
    End Function

    ''' <summary>
    ''' Adds the listed value columns of parContainerRegra2, and of parContainerRegra3 when given,
    ''' into the matching records of parContainerBase, moving all cursors in step. Pairing is by
    ''' position, so the containers must hold the same rows in the same order. Fields not in
    ''' parListaColunas, such as cdLinha and dsLinha, keep the base values.
    ''' </summary>
    Private Sub SomaValorContainers(parContainerBase As clsContainer, parContainerRegra2 As clsContainer, parListaColunas() As ConstantesRegrasSiconfi_RREO_Anexo08.DetColQuadroNatureza_Siconfi_RREO_Anexo08, Optional parContainerRegra3 As clsContainer = Nothing)

        ' Rewinds every container first, because the builders leave the cursor on the last
        ' inserted record.
        parContainerBase.MoveFirst()
        parContainerRegra2.MoveFirst()

        ' parContainerRegra3 is optional; Nothing means only two containers are added.
        If IsNothing(parContainerRegra3) = False Then
            parContainerRegra3.MoveFirst()
        End If

        ' The walk ends at the end of the base. It also ends when parContainerRegra2 runs out
        ' first, in which case the method returns at once and skips the final rewind.
        While parContainerBase.EOF = False
            If parContainerRegra2.EOF Then
                Exit Sub
            End If

            For Each detColuna In parListaColunas
                If IsNothing(parContainerRegra3) = False Then
                    ' Three-way sum of the same column. For example, 100 in the base, 30 in Regra2
                    ' and 5 in Regra3 store 135 in the base.
                    parContainerBase.FieldByName(detColuna.Nome).Value = parContainerBase.FieldByName(detColuna.Nome).Value + parContainerRegra2.FieldByName(detColuna.Nome).Value + parContainerRegra3.FieldByName(detColuna.Nome).Value
                Else
                    ' Two-way sum, used when no third container is given, as in
                    ' Obter_Total_Geral_Despesas_Educacao.
                    parContainerBase.FieldByName(detColuna.Nome).Value += parContainerRegra2.FieldByName(detColuna.Nome).Value
                End If
            Next
            ' All cursors advance together, so the next pass pairs the next records.
            parContainerBase.MoveNext()
            parContainerRegra2.MoveNext()

            If IsNothing(parContainerRegra3) = False Then
                parContainerRegra3.MoveNext()
            End If
        End While

        ' Rewinds again so callers find the containers at their first record.
        parContainerBase.MoveFirst()
        parContainerRegra2.MoveFirst()

        If IsNothing(parContainerRegra3) = False Then
            parContainerRegra3.MoveFirst()
        End If

    End Sub

    ''' <summary>
    ''' Plain rule-sum table with one rule set per year range; nothing in this class adjusts it
    ''' afterwards.
    ''' </summary>
    Public Function Obter_Despesas_Custeadas_Receitas_Adicionais(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Despesas_Custeadas_Receitas_Adicionais

        Dim lvrDespesasCusteadasReceitasAdicionais As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrDespesasCusteadasReceitasAdicionais = funConstroiQuadroNatureza(parListaValores,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasCusteadasReceitasAdicionais,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasCusteadasReceitasAdicionais,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Subtrair)


        Else
            lvrDespesasCusteadasReceitasAdicionais = funConstroiQuadroNatureza(parListaValores,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDespesasCusteadasReceitasAdicionais22,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDespesasCusteadasReceitasAdicionais22,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais22,
                                                                                ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDespesasCusteadasReceitasAdicionais_Subtrair22)

        End If
        Return lvrDespesasCusteadasReceitasAdicionais

    End Function

    ''' <summary>
    ''' From 2022 it is the sum of two builds, the base rule set and the Regra2 set, added by
    ''' SomaValorContainers without a third container. Earlier years use one build.
    ''' </summary>
    Public Function Obter_Total_Geral_Despesas_Educacao(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Total_Geral_Despesas_Educacao

        Dim lvrTotalGeralDespesasEducacao As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrTotalGeralDespesasEducacao = funConstroiQuadroNatureza(parListaValores,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroTotalGeralDespesasEducacao,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroTotalGeralDespesasEducacao,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair)


        Else
            lvrTotalGeralDespesasEducacao = funConstroiQuadroNatureza(parListaValores,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroTotalGeralDespesasEducacao22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroTotalGeralDespesasEducacao22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair22)

            ' Second build, aligned row for row with the base and differing only in its rule
            ' dictionaries.
            Dim lvrTotalGeralDespesasEducacaoRegra2 As clsContainer = funConstroiQuadroNatureza(parListaValores,
                                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroTotalGeralDespesasEducacao22,
                                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroTotalGeralDespesasEducacao22,
                                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao22_Regra2,
                                                                                                 ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroTotalGeralDespesasEducacao_Subtrair22_Regra2)

            SomaValorContainers(lvrTotalGeralDespesasEducacao, lvrTotalGeralDespesasEducacaoRegra2, ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroTotalGeralDespesasEducacao22)
        End If


        Return lvrTotalGeralDespesasEducacao

    End Function
    ''' <summary>
    ''' Auxiliary table, read here only by Calcular_Disponibilidade_Financeira. That method looks up
    ''' its records with cdLinha 'FUNDEB' and 'SE' in vlDisponibilidadeFinanceira,
    ''' vlIngressoRecursos, vlPagamentosEfetuados, vlAjustesPositivos and vlAjustesNegativos.
    ''' </summary>
    Public Function Obter_Disponibilidade_Financeira_Auxiliar(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Disponibilidade_Financeira_Auxiliar

        Dim lvrDisponibilidadeFinanceiraAuxiliar As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrDisponibilidadeFinanceiraAuxiliar = funConstroiQuadroNatureza(parListaValores,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair)

        Else
            lvrDisponibilidadeFinanceiraAuxiliar = funConstroiQuadroNatureza(parListaValores,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDisponibilidadeFinanceira_Auxiliar22,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDisponibilidadeFinanceira_Auxiliar22,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar22,
                                                                              ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Auxiliar_Subtrair22)

        End If

        Return lvrDisponibilidadeFinanceiraAuxiliar

    End Function

    ''' <summary>
    ''' Provides rows 48 to 54, which Calcular_Disponibilidade_Financeira fills from the auxiliary
    ''' table.
    ''' </summary>
    Public Function Obter_Disponibilidade_Financeira(parListaValores As List(Of Siconfi_RREO_Anexo08ViewModel)) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Obter_Disponibilidade_Financeira

        Dim lvrDisponibilidadeFinanceira As clsContainer

        If ParametrosSistema.Exercicio < 2022 Then
            lvrDisponibilidadeFinanceira = funConstroiQuadroNatureza(parListaValores,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDisponibilidadeFinanceira,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDisponibilidadeFinanceira,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDisponibilidadeFinanceira,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Subtrair)

        Else
            lvrDisponibilidadeFinanceira = funConstroiQuadroNatureza(parListaValores,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntListaRelColComContaQuadroDisponibilidadeFinanceira22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicLinhaQuadroDisponibilidadeFinanceira22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDisponibilidadeFinanceira22,
                                                                      ConstantesRegrasSiconfi_RREO_Anexo08.cntDicListaNaturezaQuadroDisponibilidadeFinanceira_Subtrair22)

        End If

        Return lvrDisponibilidadeFinanceira

    End Function

    ''' <summary>
    ''' Fills rows 4 and 5 from percentages of other rows of the same table, in both
    ''' vlReceitaPrevistaAtualizada and vlReceitaArrecadadaLiquidaTotal; a missing row is left
    ''' alone. Row 4 is 20% of rows 2.1.1 and 2.2 to 2.5. Example: if those rows total 1,000,000,
    ''' row 4 gets 200,000.
    ''' </summary>
    Public Function Calcular_Receita_Resultante_de_Impostos(parReceitaResultanteImpostos As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Receita_Resultante_de_Impostos

        If parReceitaResultanteImpostos.LocateWhere("cdLinha='4'", True) Then
            parReceitaResultanteImpostos.Fields("vlReceitaPrevistaAtualizada").AsCurrency = (parReceitaResultanteImpostos.SumWhere("vlReceitaPrevistaAtualizada", "cdLinha='2.1.1' OR cdLinha='2.2' OR cdLinha='2.3' OR cdLinha='2.4' OR cdLinha='2.5'") * 0.2)
            parReceitaResultanteImpostos.Fields("vlReceitaArrecadadaLiquidaTotal").AsCurrency = (parReceitaResultanteImpostos.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='2.1.1' OR cdLinha='2.2' OR cdLinha='2.3' OR cdLinha='2.4' OR cdLinha='2.5'") * 0.2)
        End If

        ' Row 5 takes 5% of the same group plus 25% of rows 1.1 to 1.4, 2.1.2, 2.6 and 2.7. With
        ' 1,000,000 and 400,000 it gets 50,000 + 100,000 = 150,000.
        If parReceitaResultanteImpostos.LocateWhere("cdLinha='5'", True) Then
            parReceitaResultanteImpostos.Fields("vlReceitaPrevistaAtualizada").AsCurrency = (parReceitaResultanteImpostos.SumWhere("vlReceitaPrevistaAtualizada", "cdLinha='2.1.1' OR cdLinha='2.2' OR cdLinha='2.3' OR cdLinha='2.4' OR cdLinha='2.5'") * 0.05) + (parReceitaResultanteImpostos.SumWhere("vlReceitaPrevistaAtualizada", "cdLinha='1.1' OR cdLinha='1.2' OR cdLinha='1.3' OR cdLinha='1.4' OR cdLinha='2.1.2' OR cdLinha='2.6' OR cdLinha='2.7'") * 0.25)
            parReceitaResultanteImpostos.Fields("vlReceitaArrecadadaLiquidaTotal").AsCurrency = (parReceitaResultanteImpostos.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='2.1.1' OR cdLinha='2.2' OR cdLinha='2.3' OR cdLinha='2.4' OR cdLinha='2.5'") * 0.05) + (parReceitaResultanteImpostos.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='1.1' OR cdLinha='1.2' OR cdLinha='1.3' OR cdLinha='1.4' OR cdLinha='2.1.2' OR cdLinha='2.6' OR cdLinha='2.7'") * 0.25)
        End If

        Return parReceitaResultanteImpostos

    End Function

    ''' <summary>
    ''' Row 7 becomes row 6.1.1 of this table minus row 4 of PARReceitaResultanteImpostos, in both
    ''' columns; for example 900,000 − 200,000 = 700,000. Row 4 only holds its percentage after
    ''' Calcular_Receita_Resultante_de_Impostos has run, so that call must come first.
    ''' </summary>
    Public Function Calcular_Receita_Recebida_do_FUNDEB(PARReceitaResultanteImpostos As clsContainer, parReceitaRecebidaFUNDEB As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Receita_Recebida_do_FUNDEB

        If parReceitaRecebidaFUNDEB.LocateWhere("cdLinha='7'", True) Then
            parReceitaRecebidaFUNDEB.Fields("vlReceitaPrevistaAtualizada").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaPrevistaAtualizada", "cdLinha='6.1.1'") - PARReceitaResultanteImpostos.SumWhere("vlReceitaPrevistaAtualizada", "cdLinha='4'")
            parReceitaRecebidaFUNDEB.Fields("vlReceitaArrecadadaLiquidaTotal").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6.1.1'") - PARReceitaResultanteImpostos.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='4'")
        End If

        Return parReceitaRecebidaFUNDEB

    End Function

    ''' <summary>
    ''' Row 9 gets, in vlRecebidoExercicioAnterior, the collected total of row 6 of
    ''' parReceitaRecebidaFUNDEB plus this table's own row 8; for example 1,000,000 + 50,000 =
    ''' 1,050,000.
    ''' </summary>
    Public Function Calcular_Recursos_Recebidos_Exercicios_Anteriores(parReceitaRecebidaFUNDEB As clsContainer, parRecursosRecebidosExerciciosAnteriores As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Recursos_Recebidos_Exercicios_Anteriores

        If parRecursosRecebidosExerciciosAnteriores.LocateWhere("cdLinha='9'", True) Then
            parRecursosRecebidosExerciciosAnteriores.Fields("vlRecebidoExercicioAnterior").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6'") + parRecursosRecebidosExerciciosAnteriores.SumWhere("vlRecebidoExercicioAnterior", "cdLinha='8'")
        End If
        Return parRecursosRecebidosExerciciosAnteriores
    End Function


    ''' <summary>
    ''' Fills rows 19, 20 and 21 with vlExigido, vlAplicado, vlConsideradoAposDeducao and
    ''' pcAplicado. vlExigido is 70% of row 6, or 50% or 15% of row 6.3, of
    ''' parReceitaRecebidaFUNDEB's collected total. vlAplicado comes from rows 13, 17 and 18 of
    ''' parDespesasCusteadasRecursosFUNDEB.
    ''' </summary>
    Public Function Calcular_Indicador_Constituicao_Federal(parReceitaRecebidaFUNDEB As clsContainer, parDespesasCusteadasRecursosFUNDEB As clsContainer, parIndicadorConstituicaoFederal As clsContainer, parMesFinal As Int16) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Indicador_Constituicao_Federal
        ' The expense column depends on the final month: 12 reads vlDespesasEmpenhadas, any other
        ' month reads vlDespesasLiquidadas. Calcular_Indicador_Maximo and
        ' Calcular_Despesas_Limite_Minimo_Constitucional choose the same way.
        Dim locCampoDespesa As String = If(parMesFinal = 12, "vlDespesasEmpenhadas", "vlDespesasLiquidadas")

        If parIndicadorConstituicaoFederal.LocateWhere("cdLinha='19'", True) Then
            ' Example for row 19: row 6 = 1,000,000 gives vlExigido 700,000. With row 13 at
            ' 750,000 and 50,000 in its vlNaoProcessadoSemDisponibilidade, vlAplicado is 750,000,
            ' vlConsideradoAposDeducao 700,000 and pcAplicado 70.
            parIndicadorConstituicaoFederal.Fields("vlExigido").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6'") * 0.7
            parIndicadorConstituicaoFederal.Fields("vlAplicado").AsCurrency = parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha='13'")
            parIndicadorConstituicaoFederal.Fields("vlConsideradoAposDeducao").AsCurrency = parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha='13'") - parDespesasCusteadasRecursosFUNDEB.SumWhere("vlNaoProcessadoSemDisponibilidade", "cdLinha='13'")
            ' pcAplicado is written only when the base is non-zero; otherwise the field keeps
            ' whatever the rule sums gave it, and no division by zero happens.
            If (parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6'") <> 0) Then
                parIndicadorConstituicaoFederal.Fields("pcAplicado").AsCurrency = (parIndicadorConstituicaoFederal.Fields("vlConsideradoAposDeducao").AsCurrency / parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6'")) * 100
            End If
        End If

        If parIndicadorConstituicaoFederal.LocateWhere("cdLinha='20'", True) Then
            ' Row 20 works like row 19, but against row 6.3 at 50% and expense row 17.
            parIndicadorConstituicaoFederal.Fields("vlExigido").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6.3'") * 0.5
            parIndicadorConstituicaoFederal.Fields("vlAplicado").AsCurrency = parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha ='17'")
            parIndicadorConstituicaoFederal.Fields("vlConsideradoAposDeducao").AsCurrency = parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha='17'") - parDespesasCusteadasRecursosFUNDEB.SumWhere("vlNaoProcessadoSemDisponibilidade", "cdLinha='17'")
            If (parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha = '6.3'") <> 0) Then
                parIndicadorConstituicaoFederal.Fields("pcAplicado").AsCurrency = (parIndicadorConstituicaoFederal.Fields("vlConsideradoAposDeducao").AsCurrency / parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6.3'")) * 100
            End If
        End If

        If parIndicadorConstituicaoFederal.LocateWhere("cdLinha='21'", True) Then
            ' Row 21 uses row 6.3 at 15% and expense row 18; for example 6.3 = 400,000 gives
            ' vlExigido 60,000.
            parIndicadorConstituicaoFederal.Fields("vlExigido").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6.3'") * 0.15
            parIndicadorConstituicaoFederal.Fields("vlAplicado").AsCurrency = parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha='18'")
            parIndicadorConstituicaoFederal.Fields("vlConsideradoAposDeducao").AsCurrency = parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha='18'") - parDespesasCusteadasRecursosFUNDEB.SumWhere("vlNaoProcessadoSemDisponibilidade", "cdLinha='18'")
            If (parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6.3'") <> 0) Then
                parIndicadorConstituicaoFederal.Fields("pcAplicado").AsCurrency = (parIndicadorConstituicaoFederal.Fields("vlConsideradoAposDeducao").AsCurrency / parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6.3'")) * 100
            End If
        End If

        Return parIndicadorConstituicaoFederal
    End Function

    ''' <summary>
    ''' Fills row 22. vlMaximoPermitido is 10% of row 6 of parReceitaRecebidaFUNDEB, and
    ''' vlNaoAplicado is row 6 less the expenses of rows 14, 15 and 16. vlNaoAplicadoAposAjuste adds
    ''' row 14's vlNaoProcessadoSemDisponibilidade and takes off those of rows 15 and 16.
    ''' pcNaoAplicado relates the adjusted value to row 6.
    ''' </summary>
    Public Function Calcular_Indicador_Maximo(parReceitaRecebidaFUNDEB As clsContainer, parDespesasCusteadasRecursosFUNDEB As clsContainer, parIndicadorMaximo As clsContainer, parMesFinal As Int16) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Indicador_Maximo
        Dim locCampoDespesa As String = If(parMesFinal = 12, "vlDespesasEmpenhadas", "vlDespesasLiquidadas")

        If parIndicadorMaximo.LocateWhere("cdLinha='22'", True) Then
            parIndicadorMaximo.Fields("vlMaximoPermitido").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6'") * 0.1
            ' Example: row 6 = 1,000,000 and rows 14 to 16 at 800,000, 100,000 and 50,000 give
            ' vlMaximoPermitido 100,000 and vlNaoAplicado 50,000.
            parIndicadorMaximo.Fields("vlNaoAplicado").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6'") - parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha='14'") - parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha='15'") - parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha='16'")
            ' Reads vlNaoAplicado back from the record just written, so this line has to stay
            ' after the previous one. Continuing the example, 20,000, 0 and 0 in
            ' vlNaoProcessadoSemDisponibilidade give an adjusted value of 70,000 and a
            ' pcNaoAplicado of 7.
            parIndicadorMaximo.Fields("vlNaoAplicadoAposAjuste").AsCurrency = parIndicadorMaximo.Fields("vlNaoAplicado").AsCurrency + parDespesasCusteadasRecursosFUNDEB.SumWhere("vlNaoProcessadoSemDisponibilidade", "cdLinha='14'") - parDespesasCusteadasRecursosFUNDEB.SumWhere("vlNaoProcessadoSemDisponibilidade", "cdLinha ='15'") - parDespesasCusteadasRecursosFUNDEB.SumWhere("vlNaoProcessadoSemDisponibilidade", "cdLinha='16'")
            If (parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6'") <> 0) Then
                parIndicadorMaximo.Fields("pcNaoAplicado").AsCurrency = (parIndicadorMaximo.Fields("vlNaoAplicadoAposAjuste").AsCurrency / parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='6'")) * 100
            End If
        End If

        Return parIndicadorMaximo

    End Function

    ''' <summary>
    ''' Fills rows 23.1 and 23.2 from their own fields, then row 23 from their results, so the
    ''' sub-rows must be handled before the total. The container is rewound at the start and at the
    ''' end.
    ''' </summary>
    Public Function Calcular_Indicador_Aplicado_Superavit(parIndicadorAplicadoSUperavit As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Indicador_Aplicado_Superavit

        Dim locTotalAplicado As Double = 0

        ' | ---------------------------------------------------------------------
        '   | Calculando o campo vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional (cdLinha ='23.1')
        '   | ---------------------------------------------------------------------
        parIndicadorAplicadoSUperavit.MoveFirst()
        If parIndicadorAplicadoSUperavit.LocateWhere("cdLinha='23.1'", True) Then
            ' vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional is the smaller of
            ' vlSuperavitPermitido and vlNaoAplicadoExercicioAnterior; for example 80 and 100 give
            ' 80. vlNaoAplicado is vlNaoAplicadoExercicioAnterior less
            ' vlSuperavitAplicadoAtePrimeiroQuadrimestre and vlAplicadoAposPrimeiroQuadrimestre;
            ' for example 100 − 60 − 30 = 10.
            parIndicadorAplicadoSUperavit.Fields("vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional").AsCurrency = Math.Min(parIndicadorAplicadoSUperavit.Fields("vlSuperavitPermitido").AsCurrency, parIndicadorAplicadoSUperavit.Fields("vlNaoAplicadoExercicioAnterior").AsCurrency)
            parIndicadorAplicadoSUperavit.Fields("vlNaoAplicado").AsCurrency = parIndicadorAplicadoSUperavit.Fields("vlNaoAplicadoExercicioAnterior").AsCurrency - parIndicadorAplicadoSUperavit.Fields("vlSuperavitAplicadoAtePrimeiroQuadrimestre").AsCurrency - parIndicadorAplicadoSUperavit.Fields("vlAplicadoAposPrimeiroQuadrimestre").AsCurrency
            ' Accumulates the capped amount for row 23.
            locTotalAplicado += parIndicadorAplicadoSUperavit.Fields("vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional").AsCurrency
        End If

        ' | ---------------------------------------------------------------------
        '   | Calculando o campo vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional (cdLinha ='23.2')
        '   | ---------------------------------------------------------------------
        If parIndicadorAplicadoSUperavit.LocateWhere("cdLinha='23.2'", True) Then
            ' Row 23.2 follows the same formulas and adds its capped amount to the running total.
            parIndicadorAplicadoSUperavit.Fields("vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional").AsCurrency = Math.Min(parIndicadorAplicadoSUperavit.Fields("vlSuperavitPermitido").AsCurrency, parIndicadorAplicadoSUperavit.Fields("vlNaoAplicadoExercicioAnterior").AsCurrency)
            parIndicadorAplicadoSUperavit.Fields("vlNaoAplicado").AsCurrency = parIndicadorAplicadoSUperavit.Fields("vlNaoAplicadoExercicioAnterior").AsCurrency - parIndicadorAplicadoSUperavit.Fields("vlSuperavitAplicadoAtePrimeiroQuadrimestre").AsCurrency - parIndicadorAplicadoSUperavit.Fields("vlAplicadoAposPrimeiroQuadrimestre").AsCurrency
            locTotalAplicado += parIndicadorAplicadoSUperavit.Fields("vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional").AsCurrency
        End If

        ' Row 23 takes the sum of the two capped amounts instead of capping its own figures, and a
        ' missing sub-row adds nothing. Its vlNaoAplicado subtracts only
        ' vlSuperavitAplicadoAtePrimeiroQuadrimestre; for example 100 − 60 = 40.
        If parIndicadorAplicadoSUperavit.LocateWhere("cdLinha='23'", True) Then
            parIndicadorAplicadoSUperavit.Fields("vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional").AsCurrency = locTotalAplicado

            parIndicadorAplicadoSUperavit.Fields("vlNaoAplicado").AsCurrency = parIndicadorAplicadoSUperavit.Fields("vlNaoAplicadoExercicioAnterior").AsCurrency - parIndicadorAplicadoSUperavit.Fields("vlSuperavitAplicadoAtePrimeiroQuadrimestre").AsCurrency
        End If
        parIndicadorAplicadoSUperavit.MoveFirst()
        Return parIndicadorAplicadoSUperavit
    End Function


    ''' <summary>
    ''' Fills vlLimiteMinimoConstitucional of rows 27 to 32. Row 27 combines three sources, rows 28
    ''' to 31 hold the amounts row 32 subtracts, and row 32 is row 27 less those. The method reads
    ''' row 7 as filled by Calcular_Receita_Recebida_do_FUNDEB and row 23.1 as filled by
    ''' Calcular_Indicador_Aplicado_Superavit, so those calls must come first.
    ''' </summary>
    Public Function Calcular_Despesas_Limite_Minimo_Constitucional(pardtMesFinal As Int16, parReceitaRecebidaFUNDEB As clsContainer, parDespesasCusteadasRecursosFUNDEB As clsContainer, parIndicadorAplicacaoSuperavit As clsContainer,
                                                                   parDespesasAcoesTipicasExcetoFUNDEB As clsContainer, parDespesasLimiteMinimoConstitucional As clsContainer, parRestosAPagarInscritos As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Despesas_Limite_Minimo_Constitucional
        Dim locCampoDespesa As String = If(pardtMesFinal = 12, "vlDespesasEmpenhadas", "vlDespesasLiquidadas")
        If parDespesasLimiteMinimoConstitucional.LocateWhere("cdLinha='27'", True) Then
            ' Row 27 adds row 14 of parDespesasCusteadasRecursosFUNDEB and row 26 of
            ' parDespesasAcoesTipicasExcetoFUNDEB, both in the month-dependent expense column,
            ' plus the capped amount of row 23.1; row 23.2 is not included.
            parDespesasLimiteMinimoConstitucional.Fields("vlLimiteMinimoConstitucional").AsCurrency = parDespesasCusteadasRecursosFUNDEB.SumWhere(locCampoDespesa, "cdLinha='14'") + parDespesasAcoesTipicasExcetoFUNDEB.SumWhere(locCampoDespesa, "cdLinha='26'") + parIndicadorAplicacaoSuperavit.SumWhere("vlAplicadoAtePrimeiroQuadrimestreLimiteConstitucional", "cdLinha='23.1'")

        End If
        If parDespesasLimiteMinimoConstitucional.LocateWhere("cdLinha='28'", True) Then
            ' Row 28 copies the collected total of row 7 of parReceitaRecebidaFUNDEB.
            parDespesasLimiteMinimoConstitucional.Fields("vlLimiteMinimoConstitucional").AsCurrency = parReceitaRecebidaFUNDEB.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='7'")
        End If
        If parDespesasLimiteMinimoConstitucional.LocateWhere("cdLinha='29'", True) Then
            ' Rows 29 and 30 copy vlNaoProcessadoSemDisponibilidade from row 14 and row 26 of
            ' their source tables.
            parDespesasLimiteMinimoConstitucional.Fields("vlLimiteMinimoConstitucional").AsCurrency = parDespesasCusteadasRecursosFUNDEB.SumWhere("vlNaoProcessadoSemDisponibilidade", "cdLinha='14'")

        End If
        If parDespesasLimiteMinimoConstitucional.LocateWhere("cdLinha='30'", True) Then
            parDespesasLimiteMinimoConstitucional.Fields("vlLimiteMinimoConstitucional").AsCurrency = parDespesasAcoesTipicasExcetoFUNDEB.SumWhere("vlNaoProcessadoSemDisponibilidade", "cdLinha='26'")
        End If

        If parDespesasLimiteMinimoConstitucional.LocateWhere("cdLinha='31'", True) Then
            ' Row 31 sums vlRPCancelados of rows 34.1 and 34.2 of parRestosAPagarInscritos.
            parDespesasLimiteMinimoConstitucional.Fields("vlLimiteMinimoConstitucional").AsCurrency = parRestosAPagarInscritos.SumWhere("vlRPCancelados", "cdLinha='34.1' OR cdLinha='34.2'")
        End If
        If parDespesasLimiteMinimoConstitucional.LocateWhere("cdLinha='32'", True) Then
            ' Must stay last, since it reads rows 27 to 31 written above; for example 500 − (100 +
            ' 20 + 10 + 5) = 365.
            parDespesasLimiteMinimoConstitucional.Fields("vlLimiteMinimoConstitucional").AsCurrency = parDespesasLimiteMinimoConstitucional.SumWhere("vlLimiteMinimoConstitucional", "cdLinha='27'") - parDespesasLimiteMinimoConstitucional.SumWhere("vlLimiteMinimoConstitucional", "cdLinha='28' OR cdLinha='29' OR cdLinha='30' OR cdLinha ='31'")
        End If
        Return parDespesasLimiteMinimoConstitucional
    End Function

    ''' <summary>
    ''' Fills row 33. vlExigido is the sum of the collected totals of rows 4 and 5 of
    ''' parReceitaResultanteImpostos, which Calcular_Receita_Resultante_de_Impostos must already
    ''' have filled. vlAplicado is row 32 from Calcular_Despesas_Limite_Minimo_Constitucional.
    ''' </summary>
    Public Function Calcular_Limite_Minimo_Constitucional(parReceitaResultanteImpostos As clsContainer, parDespesasLimiteMinimoConstitucional As clsContainer, parLimiteMinimoConstitucional As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Limite_Minimo_Constitucional
        If parLimiteMinimoConstitucional.LocateWhere("cdLinha='33'", True) Then
            parLimiteMinimoConstitucional.Fields("vlExigido").AsCurrency = parReceitaResultanteImpostos.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='4'") + parReceitaResultanteImpostos.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='5'")
            parLimiteMinimoConstitucional.Fields("vlAplicado").AsCurrency = parDespesasLimiteMinimoConstitucional.SumWhere("vlLimiteMinimoConstitucional", "cdLinha='32'")


            ' The percentage divides row 32 by row 3, not by vlExigido, and is skipped when row 3
            ' is zero; for example 365 over 1,400 gives about 26.07.
            If (parReceitaResultanteImpostos.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha = '3'") <> 0) Then
                parLimiteMinimoConstitucional.Fields("pcAplicado").AsCurrency = (parDespesasLimiteMinimoConstitucional.SumWhere("vlLimiteMinimoConstitucional", "cdLinha='32'") / parReceitaResultanteImpostos.SumWhere("vlReceitaArrecadadaLiquidaTotal", "cdLinha='3'")) * 100
            End If

        End If
        Return parLimiteMinimoConstitucional
    End Function

    ''' <summary>
    ''' Computes vlSaldoFinal on every record, totals included, as vlSaldoInicial − vlRPPagos −
    ''' vlRPCancelados; for example 1,000 − 600 − 50 = 350. It leaves the cursor on the first
    ''' record.
    ''' </summary>
    Public Function Calcular_Restos_A_Pagar_Saldo_final(parRestosAPagarInscritos As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Restos_A_Pagar_Saldo_final

        parRestosAPagarInscritos.MoveFirst()

        While Not parRestosAPagarInscritos.EOF

            parRestosAPagarInscritos.Fields("vlSaldoFinal").AsCurrency = (parRestosAPagarInscritos.Fields("vlSaldoInicial").AsCurrency - parRestosAPagarInscritos.Fields("vlRPPagos").AsCurrency - parRestosAPagarInscritos.Fields("vlRPCancelados").AsCurrency)

            parRestosAPagarInscritos.MoveNext()
        End While

        parRestosAPagarInscritos.MoveFirst()

        Return parRestosAPagarInscritos

    End Function


    ''' <summary>
    ''' Fills rows 48 to 54 in vlFUNDEB and vlSalarioEducacao. Rows 48, 49, 50, 52 and 53 copy
    ''' columns of the auxiliary records 'FUNDEB' and 'SE'. Rows 51 and 54 are running balances over
    ''' the rows above them, so the blocks must stay in this order.
    ''' </summary>
    Public Function Calcular_Disponibilidade_Financeira(parExercicio As Int16, parDisponibilidadeFinanceira As clsContainer, parDisponibilidadeFinanceiraAuxiliar As clsContainer) As clsContainer Implements ISiconfi_RREO_Anexo08Servico.Calcular_Disponibilidade_Financeira

        'Calcula a linha do exercício anterior 
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='48'", True) Then
            ' Appends a space and the year before parExercicio to the description, so year N shows
            ' N−1. The text is appended rather than replaced, so a second call on the same
            ' container appends it again.
            parDisponibilidadeFinanceira.Fields("dsLinha").AsString = parDisponibilidadeFinanceira.Fields("dsLinha").AsString & " " & (parExercicio - 1)
            ' Row 48 takes vlDisponibilidadeFinanceira; rows 49, 50, 52 and 53 below take
            ' vlIngressoRecursos, vlPagamentosEfetuados, vlAjustesPositivos and
            ' vlAjustesNegativos.
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlDisponibilidadeFinanceira", "cdLinha='FUNDEB'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlDisponibilidadeFinanceira", "cdLinha='SE'")
        End If
        'Calcula a linha de receita arrecadada 
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='49'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlIngressoRecursos", "cdLinha='FUNDEB'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlIngressoRecursos", "cdLinha='SE'")
        End If
        'Calcula a linha de despesas  
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='50'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlPagamentosEfetuados", "cdLinha='FUNDEB'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlPagamentosEfetuados", "cdLinha='SE'")
        End If
        'Calcula a linha de saldo atualizado
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='51'", True) Then
            ' Row 51 = row 48 + row 49 − row 50; for example 100 + 500 − 450 = 150.
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceira.SumWhere("vlFUNDEB", "cdLinha='48' or cdLinha ='49'") - parDisponibilidadeFinanceira.SumWhere("vlFUNDEB", "cdLinha ='50'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceira.SumWhere("vlSalarioEducacao", "cdLinha='48' or cdLinha='49'") - parDisponibilidadeFinanceira.SumWhere("vlSalarioEducacao", "cdLinha ='50'")
        End If
        'Calcula a linha de ajuste positivo
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='52'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlAjustesPositivos", "cdLinha='FUNDEB'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlAjustesPositivos", "cdLinha='SE'")
        End If
        'Calcula a linha de ajuste negativo
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='53'", True) Then
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlAjustesNegativos", "cdLinha='FUNDEB'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceiraAuxiliar.SumWhere("vlAjustesNegativos", "cdLinha='SE'")
        End If
        'Calcula a linha de Disponibilidade Financeira
        If parDisponibilidadeFinanceira.LocateWhere("cdLinha='54'", True) Then
            ' Row 54 = row 51 + row 52 − row 53, reading the row 51 just written; for example 150
            ' + 10 − 5 = 155.
            parDisponibilidadeFinanceira.Fields("vlFUNDEB").AsCurrency = parDisponibilidadeFinanceira.SumWhere("vlFUNDEB", "cdLinha='51' or cdLinha='52'") - parDisponibilidadeFinanceira.SumWhere("vlFUNDEB", "cdLinha='53'")
            parDisponibilidadeFinanceira.Fields("vlSalarioEducacao").AsCurrency = parDisponibilidadeFinanceira.SumWhere("vlSalarioEducacao", "cdLinha='51' or cdLinha='52'") - parDisponibilidadeFinanceira.SumWhere("vlSalarioEducacao", "cdLinha='53'")
        End If

        Return parDisponibilidadeFinanceira
    End Function


End Class
