''' <summary>
''' Seeds three linked lookup tables for education spending, and opens a database through an ODBC
''' settings file. The three seeding functions share one pattern. Each builds its own clsContainerDB
''' bound to a table and names the key field. It then fills one row's fields, runs Executar, and
''' moves to the next row only when that call succeeds, so each function returns True only when
''' every one of its rows ran. The rows refer to each other by number: subgroup rows carry an
''' ID_GRUPO written by the group function, and link rows carry an ID_SUBGRUPO written by the
''' subgroup function. fugAbreBancoDadosCPC is independent of them; it builds a settings file path,
''' hands it to a library routine and turns any exception into False.
''' </summary>
Public Module modFuncoesGerais

    ''' <summary>
    ''' Writes the four expense groups through a single container, one Executar call per group, each
    ''' nested inside the success branch of the previous one. The function name is never assigned
    ''' False, so it returns the Boolean default, False, unless the fourth Executar succeeds. If
    ''' group 3 fails, for example, groups 1 and 2 have already been executed and nothing here
    ''' undoes them, and the caller sees only False without knowing which row stopped the chain.
    ''' There is no Try block, so an exception thrown inside clsContainerDB goes straight to the
    ''' caller.
    ''' </summary>
    Public Function funInsereGrupoDespesaEducacao() As Boolean

        ' A fresh container is created on each call and is not shared with the other seeding
        ' functions, so each one configures its own table, key and service.
        Dim Container As New clsContainerDB

        ' Binds the container to the target table name. The two numeric arguments are passed as 6
        ' and 512 in all three seeding functions, so a change to them should be made in all three.
        ' The following lines reach fields through the container's default indexer by column name.
        Container.Inicializar("GRUPO_DESPESA_EDUCACAO", 6, 512)
        ' ID_GRUPO is declared as the key column. Each of the four rows below gives it a different
        ' value, 1 to 4, so the key tells apart the rows sent by the repeated Executar calls.
        Container.CamposChave = "ID_GRUPO"

        ' Group 1. In all four groups ORDEM_GRUPO gets the same number as ID_GRUPO, so the
        ' ordering field and the key run 1, 2, 3, 4 in step. Changing one without the other makes
        ' the display order diverge from the key order.
        Container("ID_GRUPO").AsInteger = 1
        ' The descriptions contain accented characters. .NET strings hold them as UTF-16, and how
        ' they are encoded on the way into the table is left to clsContainerDB and the connection.
        Container("DS_GRUPO").AsString = "Despesas Vinculadas às Receitas de Impostos (25%)"
        Container("ORDEM_GRUPO").AsInteger = 1
        ' TMP_idTipo is 2 for groups 1, 2 and 3, and 8 only for group 4. Nothing in this module
        ' explains those numbers, so they are kept exactly as written.
        Container("TMP_idTipo").AsInteger = 2

        ' The service is assigned after the first row's fields are set but before the first
        ' Executar. Nothing in the method changes it afterwards, so all four Executar calls run
        ' with the enuUpdateInsert setting.
        Container.Servico = enumContainerDBServico.enuUpdateInsert
        ' Executar sends the values the container holds at this moment. Its Boolean result is the
        ' only success signal this method checks, and a False here skips groups 2 to 4 entirely.
        If Container.Executar Then

            ' Row 2 reuses the same container. The method depends on field values staying in it
            ' between calls, and overwrites all four of them, so nothing from group 1 carries over
            ' into this row.
            Container("ID_GRUPO").AsInteger = 2
            ' Group 2's description differs from group 1's only in the qualifier in brackets, so
            ' the key, not the text, is what tells the two rows apart.
            Container("DS_GRUPO").AsString = "Despesas Vinculadas às Receitas de Impostos (Exceto 25%)"
            Container("ORDEM_GRUPO").AsInteger = 2
            Container("TMP_idTipo").AsInteger = 2
            ' Reached only if group 1 succeeded; a False here leaves groups 3 and 4 unsent.
            If Container.Executar Then

                Container("ID_GRUPO").AsInteger = 3
                Container("DS_GRUPO").AsString = "Despesas com Recursos Adicionais (100%)"
                Container("ORDEM_GRUPO").AsInteger = 3
                Container("TMP_idTipo").AsInteger = 2
                ' Third call. Group 3 differs from groups 1 and 2 only in key, description and
                ' order, and keeps the same TMP_idTipo of 2.
                If Container.Executar Then

                    Container("ID_GRUPO").AsInteger = 4
                    Container("DS_GRUPO").AsString = "FUNDEB"
                    Container("ORDEM_GRUPO").AsInteger = 4
                    ' The only group row whose TMP_idTipo is not 2.
                    Container("TMP_idTipo").AsInteger = 8
                    ' Last call in the chain; only its success makes the function return True.
                    If Container.Executar Then

                        ' Assigning to the function name sets the return value without leaving the
                        ' function. Execution then falls through the End If lines to the cleanup
                        ' below, and this is the only path that yields True.
                        funInsereGrupoDespesaEducacao = True

                    End If

                End If

            End If

        End If

        ' Only the local reference is cleared, and only on paths that do not throw. No Close or
        ' Dispose call appears here, so any release of resources is left to clsContainerDB and the
        ' garbage collector.
        Container = Nothing

    End Function

    ''' <summary>
    ''' Writes the eighteen subgroups in one chain of eighteen nested Executar calls, each subgroup
    ''' linked to one of the four groups by ID_GRUPO. Rows 1-3 belong to group 1, rows 4-7 to group
    ''' 2, rows 8-16 to group 3 and rows 17-18 to group 4, so these group numbers must match the
    ''' ID_GRUPO values written by funInsereGrupoDespesaEducacao. The result stays False unless the
    ''' eighteenth call succeeds, and this method does not undo rows sent before a failure.
    ''' </summary>
    Public Function funInsereSubgrupoDespesaEducacao() As Boolean

        Dim Container As New clsContainerDB

        ' Built the same way as the group container, but bound to the subgroup table, with the
        ' same 6 and 512 arguments.
        Container.Inicializar("SUBGRUPO_DESPESA_EDUCACAO", 6, 512)
        ' ID_SUBGRUPO is the key and runs from 1 to 18 with no gaps or repeats, one value per row
        ' below.
        Container.CamposChave = "ID_SUBGRUPO"

        'Ensino Fundamental
        Container("ID_SUBGRUPO").AsInteger = 1
        Container("DS_SUBGRUPO").AsString = "Ensino Fundamental"
        ' ORDEM_SUBGRUPO counts within a group, not across the table. It runs 1-3 for group 1,
        ' restarts at 1 for subgroup 4 in group 2, again for subgroup 8 in group 3, and again for
        ' subgroup 17 in group 4. It is therefore meaningful only together with ID_GRUPO; on its
        ' own it has up to four rows with each value.
        Container("ORDEM_SUBGRUPO").AsInteger = 1
        ' Parent group 1; subgroups 1, 2 and 3 all point to it.
        Container("ID_GRUPO").AsInteger = 1
        ' TMP_idNivel differs from ID_SUBGRUPO for most rows: it matches here (1), but subgroup 3
        ' gets 13 and subgroup 4 gets 8. Across subgroups 1-16 each value from 1 to 16 appears
        ' once, while subgroups 17 and 18 reuse 1 and 2.
        Container("TMP_idNivel").AsInteger = 1

        ' Set once before the first call. The other seventeen Executar calls keep this setting
        ' because nothing resets it.
        Container.Servico = enumContainerDBServico.enuUpdateInsert
        ' First link of the chain; a False here means no subgroup after row 1 is attempted.
        If Container.Executar Then

            'Educação Infantil em Creches
            Container("ID_SUBGRUPO").AsInteger = 2
            ' Subgroup 2 also belongs to group 1 and is ordered second within it.
            Container("DS_SUBGRUPO").AsString = "Educação Infantil em Creches"
            Container("ORDEM_SUBGRUPO").AsInteger = 2
            Container("ID_GRUPO").AsInteger = 1
            ' Subgroup 2 still has TMP_idNivel equal to its key (2); from subgroup 3 on the two
            ' diverge.
            Container("TMP_idNivel").AsInteger = 2
            If Container.Executar Then

                'Educação Infantil em Pré-escolas
                Container("ID_SUBGRUPO").AsInteger = 3
                Container("DS_SUBGRUPO").AsString = "Educação Infantil em Pré-escolas"
                Container("ORDEM_SUBGRUPO").AsInteger = 3
                Container("ID_GRUPO").AsInteger = 1
                ' Subgroup 3 takes 13; the value 3 goes to subgroup 8 instead.
                Container("TMP_idNivel").AsInteger = 13
                If Container.Executar Then

                    'Outras Despesas com Ensino
                    Container("ID_SUBGRUPO").AsInteger = 4
                    Container("DS_SUBGRUPO").AsString = "Outras Despesas com Ensino"
                    ' First row of group 2, so the order restarts at 1 even though the key is 4.
                    Container("ORDEM_SUBGRUPO").AsInteger = 1
                    ' Every row from here to subgroup 7 points to group 2.
                    Container("ID_GRUPO").AsInteger = 2
                    ' Subgroups 4 to 7 take TMP_idNivel 8, 9, 10 and 11 in that order.
                    Container("TMP_idNivel").AsInteger = 8
                    If Container.Executar Then

                        'Ensino Médio
                        Container("ID_SUBGRUPO").AsInteger = 5
                        ' Subgroup 5 has key 5, order 2 and TMP_idNivel 9. Key and order differ
                        ' because the order counts from the first row of group 2, which is
                        ' subgroup 4.
                        Container("DS_SUBGRUPO").AsString = "Ensino Médio"
                        Container("ORDEM_SUBGRUPO").AsInteger = 2
                        Container("ID_GRUPO").AsInteger = 2
                        Container("TMP_idNivel").AsInteger = 9
                        If Container.Executar Then

                            'Ensino Superior
                            Container("ID_SUBGRUPO").AsInteger = 6
                            Container("DS_SUBGRUPO").AsString = "Ensino Superior"
                            Container("ORDEM_SUBGRUPO").AsInteger = 3
                            Container("ID_GRUPO").AsInteger = 2
                            Container("TMP_idNivel").AsInteger = 10
                            If Container.Executar Then

                                'Profissional não Integrado ao Ensino Regular
                                Container("ID_SUBGRUPO").AsInteger = 7
                                Container("DS_SUBGRUPO").AsString = "Profissional não Integrado ao Ensino Regular"
                                Container("ORDEM_SUBGRUPO").AsInteger = 4
                                Container("ID_GRUPO").AsInteger = 2
                                ' Subgroup 7 closes group 2 with order 4. If this call fails, no
                                ' group 3 or group 4 subgroup is attempted.
                                Container("TMP_idNivel").AsInteger = 11
                                If Container.Executar Then

                                    ' Subgroup 8 opens group 3, and the order restarts at 1 again.
                                    ' Group 3 holds the nine subgroups 8 to 16, ordered 1 to 9.
                                    Container("ID_SUBGRUPO").AsInteger = 8
                                    Container("DS_SUBGRUPO").AsString = "Contribuição Social do Salário Educação"
                                    Container("ORDEM_SUBGRUPO").AsInteger = 1
                                    Container("ID_GRUPO").AsInteger = 3
                                    ' Subgroups 8 to 16 take TMP_idNivel 3, 14, 15, 16, 4, 5, 6, 7
                                    ' and 12, so within group 3 that column does not follow the
                                    ' key order.
                                    Container("TMP_idNivel").AsInteger = 3
                                    If Container.Executar Then

                                        Container("ID_SUBGRUPO").AsInteger = 9
                                        Container("DS_SUBGRUPO").AsString = "Transferências Diretas do FNDE - PDDE"
                                        Container("ORDEM_SUBGRUPO").AsInteger = 2
                                        Container("ID_GRUPO").AsInteger = 3
                                        Container("TMP_idNivel").AsInteger = 14
                                        If Container.Executar Then

                                            Container("ID_SUBGRUPO").AsInteger = 10
                                            Container("DS_SUBGRUPO").AsString = "Transferências Diretas do FNDE - PNAE"
                                            Container("ORDEM_SUBGRUPO").AsInteger = 3
                                            Container("ID_GRUPO").AsInteger = 3
                                            Container("TMP_idNivel").AsInteger = 15
                                            If Container.Executar Then

                                                Container("ID_SUBGRUPO").AsInteger = 11
                                                Container("DS_SUBGRUPO").AsString = "Transferências Diretas do FNDE - PNATE"
                                                Container("ORDEM_SUBGRUPO").AsInteger = 4
                                                Container("ID_GRUPO").AsInteger = 3
                                                Container("TMP_idNivel").AsInteger = 16
                                                If Container.Executar Then

                                                    Container("ID_SUBGRUPO").AsInteger = 12
                                                    Container("DS_SUBGRUPO").AsString = "Outras Transferências do FNDE"
                                                    Container("ORDEM_SUBGRUPO").AsInteger = 5
                                                    Container("ID_GRUPO").AsInteger = 3
                                                    Container("TMP_idNivel").AsInteger = 4
                                                    ' Each row still reassigns all five fields, so
                                                    ' nothing is inherited from the previous row even
                                                    ' though ID_GRUPO repeats.
                                                    If Container.Executar Then

                                                        Container("ID_SUBGRUPO").AsInteger = 13
                                                        Container("DS_SUBGRUPO").AsString = "Transferências de Convênios aos Programas de Educação"
                                                        Container("ORDEM_SUBGRUPO").AsInteger = 6
                                                        Container("ID_GRUPO").AsInteger = 3
                                                        Container("TMP_idNivel").AsInteger = 5
                                                        If Container.Executar Then

                                                            Container("ID_SUBGRUPO").AsInteger = 14
                                                            Container("DS_SUBGRUPO").AsString = "Despesa de Operações de Crédito Destinada à Educação"
                                                            Container("ORDEM_SUBGRUPO").AsInteger = 7
                                                            Container("ID_GRUPO").AsInteger = 3
                                                            Container("TMP_idNivel").AsInteger = 6
                                                            If Container.Executar Then

                                                                Container("ID_SUBGRUPO").AsInteger = 15
                                                                Container("DS_SUBGRUPO").AsString = "Outras Despesas Vinculadas à Educação"
                                                                Container("ORDEM_SUBGRUPO").AsInteger = 8
                                                                Container("ID_GRUPO").AsInteger = 3
                                                                Container("TMP_idNivel").AsInteger = 7
                                                                If Container.Executar Then

                                                                    Container("ID_SUBGRUPO").AsInteger = 16
                                                                    Container("DS_SUBGRUPO").AsString = "Aplicação Financeira de Outros Recursos da Educação"
                                                                    Container("ORDEM_SUBGRUPO").AsInteger = 9
                                                                    Container("ID_GRUPO").AsInteger = 3
                                                                    Container("TMP_idNivel").AsInteger = 12
                                                                    ' Last row of group 3, with order 9. If it fails,
                                                                    ' neither group 4 subgroup is attempted.
                                                                    If Container.Executar Then

                                                                        Container("ID_SUBGRUPO").AsInteger = 17
                                                                        Container("DS_SUBGRUPO").AsString = "Pessoal em Efetivo Exercício no Magistério"
                                                                        ' Subgroup 17 opens group 4, and the order goes back
                                                                        ' to 1.
                                                                        Container("ORDEM_SUBGRUPO").AsInteger = 1
                                                                        Container("ID_GRUPO").AsInteger = 4
                                                                        ' Subgroups 17 and 18 reuse TMP_idNivel 1 and 2, the
                                                                        ' same values as subgroups 1 and 2, so that column
                                                                        ' is not unique across the table even though
                                                                        ' ID_SUBGRUPO is.
                                                                        Container("TMP_idNivel").AsInteger = 1
                                                                        If Container.Executar Then

                                                                            Container("ID_SUBGRUPO").AsInteger = 18
                                                                            Container("DS_SUBGRUPO").AsString = "Outras Despesas"
                                                                            Container("ORDEM_SUBGRUPO").AsInteger = 2
                                                                            Container("ID_GRUPO").AsInteger = 4
                                                                            Container("TMP_idNivel").AsInteger = 2
                                                                            ' Eighteenth and last call of the chain.
                                                                            If Container.Executar Then

                                                                                ' The only path that returns True: all eighteen
                                                                                ' calls above returned True.
                                                                                funInsereSubgrupoDespesaEducacao = True

                                                                            End If

                                                                        End If

                                                                    End If

                                                                End If

                                                            End If

                                                        End If

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' Same cleanup as in the group function: only the reference is cleared, and this line is
        ' skipped if an exception escapes from the container.
        Container = Nothing

    End Function

    ''' <summary>
    ''' Writes 61 link rows that attach subgroups to ID_TIPO_ENSINO values, again as one chain of
    ''' nested Executar calls on one container. The rows fall into four blocks. Keys 1-7 link
    ''' subgroups 1-7 with no ID_TIPO_ENSINO field at all. Keys 8-40 give each of subgroups 8 to 18
    ''' the values 1, 2 and 3. Keys 41-52 give subgroups 8 to 13 the values 4 and 5. Keys 53-61 give
    ''' subgroups 14 to 16 the values 4, 5 and 6. The result is True only if all 61 calls succeed.
    ''' </summary>
    Public Function funInsereTipoEnsinoSubgrupoDespesa() As Boolean

        Dim Container As New clsContainerDB

        ' Bound to the link table with the same 6 and 512 arguments as the other two seeding
        ' functions.
        Container.Inicializar("TIPO_ENSINO_SUBGRUPO_DESPESA", 6, 512)
        ' The key ID_TIPO_ENSINO_SUBGRUPO runs from 1 to 61 without gaps. The same subgroup
        ' appears under several keys, so ID_SUBGRUPO alone does not identify a row here.
        Container.CamposChave = "ID_TIPO_ENSINO_SUBGRUPO"
        ' Unlike the other two functions, this one sets the service before any field is filled.
        ' The effect is the same, since the service is still set before the first Executar and
        ' never changed.
        Container.Servico = enumContainerDBServico.enuUpdateInsert

        ' Row 1 links subgroup 1. Rows 1 to 7 set only the key and the subgroup.
        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 1
        Container("ID_SUBGRUPO").AsInteger = 1
        ' Removes ID_TIPO_ENSINO from the container's data before the first call, so rows 1 to 7
        ' are executed with only the key and ID_SUBGRUPO. Nothing in this method adds that field
        ' before this line. Removing it here, before any Executar, is what keeps it out of rows 1
        ' to 7; placing the line after the first call would change what row 1 carries.
        Container.Data.DeleteField("ID_TIPO_ENSINO")

        'Ensino Fundamental
        If Container.Executar Then

            ' Each row overwrites only these two fields. The container keeps holding them between
            ' calls, so no other field needs to be set again.
            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 2
            Container("ID_SUBGRUPO").AsInteger = 2
            If Container.Executar Then

                ' In rows 1 to 7 the key and ID_SUBGRUPO are always equal.
                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 3
                Container("ID_SUBGRUPO").AsInteger = 3
                If Container.Executar Then

                    ' Subgroup 4 is the first subgroup of group 2 in the subgroup table, but it is
                    ' handled like rows 1 to 3, with no teaching type.
                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 4
                    Container("ID_SUBGRUPO").AsInteger = 4
                    If Container.Executar Then

                        'Ensino Médio
                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 5
                        Container("ID_SUBGRUPO").AsInteger = 5
                        If Container.Executar Then

                            'Ensino Superior
                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 6
                            Container("ID_SUBGRUPO").AsInteger = 6
                            If Container.Executar Then

                                'Profissional não Integrado ao Ensino Regular
                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 7
                                ' Seventh and last row of the block without ID_TIPO_ENSINO.
                                ' Subgroups 1 to 7 each get exactly one link row, and none of them
                                ' appears again further down.
                                Container("ID_SUBGRUPO").AsInteger = 7
                                If Container.Executar Then

                                    ' Adds ID_TIPO_ENSINO back to the container's data now that
                                    ' rows 1 to 7 are done; the second argument, 4, is not
                                    ' explained here. From row 8 on, every row sets this field
                                    ' before its Executar, so its value never carries over from
                                    ' one row to the next.
                                    Container.Data.AddField("ID_TIPO_ENSINO", 4)

                                    ' Row 8 starts the block in which each of subgroups 8 to 18
                                    ' gets three rows, with ID_TIPO_ENSINO 1, 2 and 3. In this
                                    ' block the key for subgroup s and type t is 8 + 3 × (s − 8) +
                                    ' (t − 1); for example, subgroup 12 with type 2 gives 8 + 12 +
                                    ' 1 = 21.
                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 8
                                    Container("ID_SUBGRUPO").AsInteger = 8
                                    Container("ID_TIPO_ENSINO").AsInteger = 1
                                    If Container.Executar Then

                                        ' Same subgroup, next type: the key goes up by one while
                                        ' ID_SUBGRUPO stays at 8 for three rows.
                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 9
                                        Container("ID_SUBGRUPO").AsInteger = 8
                                        Container("ID_TIPO_ENSINO").AsInteger = 2
                                        If Container.Executar Then

                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 10
                                            Container("ID_SUBGRUPO").AsInteger = 8
                                            Container("ID_TIPO_ENSINO").AsInteger = 3
                                            If Container.Executar Then

                                                'Transferências Diretas do FNDE - Federais/PDDE
                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 11
                                                ' Subgroup 9 begins at key 11, three keys after
                                                ' subgroup 8.
                                                Container("ID_SUBGRUPO").AsInteger = 9
                                                Container("ID_TIPO_ENSINO").AsInteger = 1
                                                ' The ID_TIPO_ENSINO values cycle 1, 2, 3 for every
                                                ' subgroup in this block, so a missing line in any
                                                ' triple would shift every later key if the
                                                ' numbering were kept contiguous.
                                                If Container.Executar Then

                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 12
                                                    Container("ID_SUBGRUPO").AsInteger = 9
                                                    Container("ID_TIPO_ENSINO").AsInteger = 2
                                                    If Container.Executar Then

                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 13
                                                        Container("ID_SUBGRUPO").AsInteger = 9
                                                        Container("ID_TIPO_ENSINO").AsInteger = 3
                                                        If Container.Executar Then

                                                            'Transferências Diretas do FNDE - Federais/PNAE
                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 14
                                                            ' Subgroup 10 uses keys 14 to 16.
                                                            Container("ID_SUBGRUPO").AsInteger = 10
                                                            Container("ID_TIPO_ENSINO").AsInteger = 1
                                                            If Container.Executar Then

                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 15
                                                                Container("ID_SUBGRUPO").AsInteger = 10
                                                                Container("ID_TIPO_ENSINO").AsInteger = 2
                                                                If Container.Executar Then

                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 16
                                                                    Container("ID_SUBGRUPO").AsInteger = 10
                                                                    Container("ID_TIPO_ENSINO").AsInteger = 3
                                                                    If Container.Executar Then

                                                                        'Transferências Diretas do FNDE - Federais/PNATE
                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 17
                                                                        ' Subgroup 11 uses keys 17 to 19.
                                                                        Container("ID_SUBGRUPO").AsInteger = 11
                                                                        Container("ID_TIPO_ENSINO").AsInteger = 1
                                                                        If Container.Executar Then

                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 18
                                                                            Container("ID_SUBGRUPO").AsInteger = 11
                                                                            Container("ID_TIPO_ENSINO").AsInteger = 2
                                                                            If Container.Executar Then

                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 19
                                                                                Container("ID_SUBGRUPO").AsInteger = 11
                                                                                Container("ID_TIPO_ENSINO").AsInteger = 3
                                                                                If Container.Executar Then

                                                                                    'Outras Transferências do FNDE
                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 20
                                                                                    ' Subgroup 12 uses keys 20 to 22.
                                                                                    Container("ID_SUBGRUPO").AsInteger = 12
                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 1
                                                                                    If Container.Executar Then

                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 21
                                                                                        Container("ID_SUBGRUPO").AsInteger = 12
                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 2
                                                                                        If Container.Executar Then

                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 22
                                                                                            Container("ID_SUBGRUPO").AsInteger = 12
                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 3
                                                                                            If Container.Executar Then

                                                                                                'Transferências de Convênios aos Programas de Educação
                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 23
                                                                                                ' Subgroup 13 uses keys 23 to 25. It is the last
                                                                                                ' subgroup that later receives types 4 and 5 but not
                                                                                                ' type 6.
                                                                                                Container("ID_SUBGRUPO").AsInteger = 13
                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 1
                                                                                                If Container.Executar Then

                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 24
                                                                                                    Container("ID_SUBGRUPO").AsInteger = 13
                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 2
                                                                                                    If Container.Executar Then

                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 25
                                                                                                        Container("ID_SUBGRUPO").AsInteger = 13
                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 3
                                                                                                        If Container.Executar Then

                                                                                                            'Despesa de Operações de Crédito Destinada à Educação
                                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 26
                                                                                                            ' Subgroup 14 uses keys 26 to 28. Subgroups 14 to 16
                                                                                                            ' are the only ones that later also receive type 6.
                                                                                                            Container("ID_SUBGRUPO").AsInteger = 14
                                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 1
                                                                                                            If Container.Executar Then

                                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 27
                                                                                                                Container("ID_SUBGRUPO").AsInteger = 14
                                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 2
                                                                                                                If Container.Executar Then

                                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 28
                                                                                                                    Container("ID_SUBGRUPO").AsInteger = 14
                                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 3
                                                                                                                    If Container.Executar Then

                                                                                                                        'Outras Despesas Vinculadas à Educação
                                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 29
                                                                                                                        ' Subgroup 15 uses keys 29 to 31.
                                                                                                                        Container("ID_SUBGRUPO").AsInteger = 15
                                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 1
                                                                                                                        If Container.Executar Then

                                                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 30
                                                                                                                            Container("ID_SUBGRUPO").AsInteger = 15
                                                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 2
                                                                                                                            If Container.Executar Then

                                                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 31
                                                                                                                                Container("ID_SUBGRUPO").AsInteger = 15
                                                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 3
                                                                                                                                If Container.Executar Then

                                                                                                                                    'Aplicação Financeira de Outros Recursos da Educação
                                                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 32
                                                                                                                                    ' Subgroup 16 uses keys 32 to 34.
                                                                                                                                    Container("ID_SUBGRUPO").AsInteger = 16
                                                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 1
                                                                                                                                    If Container.Executar Then

                                                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 33
                                                                                                                                        Container("ID_SUBGRUPO").AsInteger = 16
                                                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 2
                                                                                                                                        If Container.Executar Then

                                                                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 34
                                                                                                                                            Container("ID_SUBGRUPO").AsInteger = 16
                                                                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 3
                                                                                                                                            If Container.Executar Then

                                                                                                                                                'Pessoal em Efetivo Exercício no Magistério
                                                                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 35
                                                                                                                                                ' Subgroup 17 uses keys 35 to 37. Subgroups 17 and
                                                                                                                                                ' 18 get only types 1 to 3 and do not reappear in
                                                                                                                                                ' the later blocks.
                                                                                                                                                Container("ID_SUBGRUPO").AsInteger = 17
                                                                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 1
                                                                                                                                                If Container.Executar Then

                                                                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 36
                                                                                                                                                    Container("ID_SUBGRUPO").AsInteger = 17
                                                                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 2
                                                                                                                                                    If Container.Executar Then

                                                                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 37
                                                                                                                                                        Container("ID_SUBGRUPO").AsInteger = 17
                                                                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 3
                                                                                                                                                        If Container.Executar Then

                                                                                                                                                            'Outras Despesas
                                                                                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 38
                                                                                                                                                            ' Subgroup 18 uses keys 38 to 40, which closes the
                                                                                                                                                            ' three-per-subgroup block.
                                                                                                                                                            Container("ID_SUBGRUPO").AsInteger = 18
                                                                                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 1
                                                                                                                                                            If Container.Executar Then

                                                                                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 39
                                                                                                                                                                Container("ID_SUBGRUPO").AsInteger = 18
                                                                                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 2
                                                                                                                                                                If Container.Executar Then

                                                                                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 40
                                                                                                                                                                    Container("ID_SUBGRUPO").AsInteger = 18
                                                                                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 3
                                                                                                                                                                    ' Row 40 is the last of the 33 rows, 11 subgroups
                                                                                                                                                                    ' times 3 types, that began at key 8.
                                                                                                                                                                    If Container.Executar Then

                                                                                                                                                                        ' Key 41 starts a second pass over subgroups 8 to
                                                                                                                                                                        ' 13, now with ID_TIPO_ENSINO 4 and 5. Subgroup 8
                                                                                                                                                                        ' had types 1 to 3 at keys 8 to 10, so it reappears
                                                                                                                                                                        ' here after 30 other rows. In this block the key is
                                                                                                                                                                        ' 41 + 2 × (s − 8) + (t − 4); for example, subgroup
                                                                                                                                                                        ' 11 with type 5 gives 41 + 6 + 1 = 48.
                                                                                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 41
                                                                                                                                                                        Container("ID_SUBGRUPO").AsInteger = 8
                                                                                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 4
                                                                                                                                                                        If Container.Executar Then

                                                                                                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 42
                                                                                                                                                                            Container("ID_SUBGRUPO").AsInteger = 8
                                                                                                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 5
                                                                                                                                                                            If Container.Executar Then

                                                                                                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 43
                                                                                                                                                                                ' Subgroup 9 gets types 4 and 5 at keys 43 and 44.
                                                                                                                                                                                Container("ID_SUBGRUPO").AsInteger = 9
                                                                                                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 4
                                                                                                                                                                                If Container.Executar Then

                                                                                                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 44
                                                                                                                                                                                    Container("ID_SUBGRUPO").AsInteger = 9
                                                                                                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 5
                                                                                                                                                                                    If Container.Executar Then

                                                                                                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 45
                                                                                                                                                                                        ' Subgroup 10 gets keys 45 and 46.
                                                                                                                                                                                        Container("ID_SUBGRUPO").AsInteger = 10
                                                                                                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 4
                                                                                                                                                                                        If Container.Executar Then

                                                                                                                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 46
                                                                                                                                                                                            Container("ID_SUBGRUPO").AsInteger = 10
                                                                                                                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 5
                                                                                                                                                                                            If Container.Executar Then

                                                                                                                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 47
                                                                                                                                                                                                ' Subgroup 11 gets keys 47 and 48.
                                                                                                                                                                                                Container("ID_SUBGRUPO").AsInteger = 11
                                                                                                                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 4
                                                                                                                                                                                                If Container.Executar Then

                                                                                                                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 48
                                                                                                                                                                                                    Container("ID_SUBGRUPO").AsInteger = 11
                                                                                                                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 5
                                                                                                                                                                                                    If Container.Executar Then

                                                                                                                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 49
                                                                                                                                                                                                        ' Subgroup 12 gets keys 49 and 50.
                                                                                                                                                                                                        Container("ID_SUBGRUPO").AsInteger = 12
                                                                                                                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 4
                                                                                                                                                                                                        If Container.Executar Then

                                                                                                                                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 50
                                                                                                                                                                                                            Container("ID_SUBGRUPO").AsInteger = 12
                                                                                                                                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 5
                                                                                                                                                                                                            If Container.Executar Then

                                                                                                                                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 51
                                                                                                                                                                                                                ' Subgroup 13 gets keys 51 and 52, which ends the
                                                                                                                                                                                                                ' two-type block of 6 subgroups times 2 types, 12
                                                                                                                                                                                                                ' rows.
                                                                                                                                                                                                                Container("ID_SUBGRUPO").AsInteger = 13
                                                                                                                                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 4
                                                                                                                                                                                                                If Container.Executar Then

                                                                                                                                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 52
                                                                                                                                                                                                                    Container("ID_SUBGRUPO").AsInteger = 13
                                                                                                                                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 5
                                                                                                                                                                                                                    If Container.Executar Then

                                                                                                                                                                                                                        'Despesa de Operações de Crédito Destinada à Educação - Ensino Fundamental
                                                                                                                                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 53
                                                                                                                                                                                                                        ' Key 53 starts the last block, in which subgroups
                                                                                                                                                                                                                        ' 14, 15 and 16 each get types 4, 5 and 6. The key
                                                                                                                                                                                                                        ' is 53 + 3 × (s − 14) + (t − 4); for example,
                                                                                                                                                                                                                        ' subgroup 15 with type 6 gives 53 + 3 + 2 = 58.
                                                                                                                                                                                                                        Container("ID_SUBGRUPO").AsInteger = 14
                                                                                                                                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 4
                                                                                                                                                                                                                        If Container.Executar Then

                                                                                                                                                                                                                            'Despesa de Operações de Crédito Destinada à Educação - Ensino Médio
                                                                                                                                                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 54
                                                                                                                                                                                                                            Container("ID_SUBGRUPO").AsInteger = 14
                                                                                                                                                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 5
                                                                                                                                                                                                                            If Container.Executar Then

                                                                                                                                                                                                                                'Despesa de Operações de Crédito Destinada à Educação - Ensino Superior
                                                                                                                                                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 55
                                                                                                                                                                                                                                Container("ID_SUBGRUPO").AsInteger = 14
                                                                                                                                                                                                                                ' Type 6 is used only in this last block, for
                                                                                                                                                                                                                                ' subgroups 14 to 16.
                                                                                                                                                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 6
                                                                                                                                                                                                                                If Container.Executar Then

                                                                                                                                                                                                                                    'Outras Despesas Vinculadas à Educação - Ensino Fundamental
                                                                                                                                                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 56
                                                                                                                                                                                                                                    ' Subgroup 15 uses keys 56 to 58.
                                                                                                                                                                                                                                    Container("ID_SUBGRUPO").AsInteger = 15
                                                                                                                                                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 4
                                                                                                                                                                                                                                    If Container.Executar Then

                                                                                                                                                                                                                                        'Outras Despesas Vinculadas à Educação - Ensino Médio
                                                                                                                                                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 57
                                                                                                                                                                                                                                        Container("ID_SUBGRUPO").AsInteger = 15
                                                                                                                                                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 5
                                                                                                                                                                                                                                        If Container.Executar Then

                                                                                                                                                                                                                                            'Outras Despesas Vinculadas à Educação - Ensino Superior
                                                                                                                                                                                                                                            Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 58
                                                                                                                                                                                                                                            Container("ID_SUBGRUPO").AsInteger = 15
                                                                                                                                                                                                                                            Container("ID_TIPO_ENSINO").AsInteger = 6
                                                                                                                                                                                                                                            If Container.Executar Then

                                                                                                                                                                                                                                                'Aplicação Financeira de Outros Recursos da Educação - Ensino Fundamental
                                                                                                                                                                                                                                                Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 59
                                                                                                                                                                                                                                                ' Subgroup 16 uses keys 59 to 61.
                                                                                                                                                                                                                                                Container("ID_SUBGRUPO").AsInteger = 16
                                                                                                                                                                                                                                                Container("ID_TIPO_ENSINO").AsInteger = 4
                                                                                                                                                                                                                                                If Container.Executar Then

                                                                                                                                                                                                                                                    'Aplicação Financeira de Outros Recursos da Educação - Ensino Médio
                                                                                                                                                                                                                                                    Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 60
                                                                                                                                                                                                                                                    Container("ID_SUBGRUPO").AsInteger = 16
                                                                                                                                                                                                                                                    Container("ID_TIPO_ENSINO").AsInteger = 5
                                                                                                                                                                                                                                                    If Container.Executar Then

                                                                                                                                                                                                                                                        'Aplicação Financeira de Outros Recursos da Educação - Ensino Superior
                                                                                                                                                                                                                                                        Container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = 61
                                                                                                                                                                                                                                                        Container("ID_SUBGRUPO").AsInteger = 16
                                                                                                                                                                                                                                                        Container("ID_TIPO_ENSINO").AsInteger = 6
                                                                                                                                                                                                                                                        ' Sixty-first and last call. When it succeeds,
                                                                                                                                                                                                                                                        ' subgroups 14 to 16 have six rows each (types 1 to
                                                                                                                                                                                                                                                        ' 6), subgroups 8 to 13 have five, subgroups 17 and
                                                                                                                                                                                                                                                        ' 18 have three, and subgroups 1 to 7 have one.
                                                                                                                                                                                                                                                        If Container.Executar Then

                                                                                                                                                                                                                                                            ' Set only when all 61 calls returned True. Any
                                                                                                                                                                                                                                                            ' earlier False leaves the default False and stops
                                                                                                                                                                                                                                                            ' every later row, while the rows before it have
                                                                                                                                                                                                                                                            ' already been executed.
                                                                                                                                                                                                                                                            funInsereTipoEnsinoSubgrupoDespesa = True

                                                                                                                                                                                                                                                        End If

                                                                                                                                                                                                                                                    End If

                                                                                                                                                                                                                                                End If

                                                                                                                                                                                                                                            End If

                                                                                                                                                                                                                                        End If

                                                                                                                                                                                                                                    End If

                                                                                                                                                                                                                                End If

                                                                                                                                                                                                                            End If

                                                                                                                                                                                                                        End If

                                                                                                                                                                                                                    End If

                                                                                                                                                                                                                End If

                                                                                                                                                                                                            End If

                                                                                                                                                                                                        End If

                                                                                                                                                                                                    End If

                                                                                                                                                                                                End If

                                                                                                                                                                                            End If

                                                                                                                                                                                        End If

                                                                                                                                                                                    End If

                                                                                                                                                                                End If

                                                                                                                                                                            End If

                                                                                                                                                                        End If

                                                                                                                                                                    End If

                                                                                                                                                                End If

                                                                                                                                                            End If

                                                                                                                                                        End If

                                                                                                                                                    End If

                                                                                                                                                End If

                                                                                                                                            End If

                                                                                                                                        End If

                                                                                                                                    End If

                                                                                                                                End If

                                                                                                                            End If

                                                                                                                        End If

                                                                                                                    End If

                                                                                                                End If

                                                                                                            End If

                                                                                                        End If

                                                                                                    End If

                                                                                                End If

                                                                                            End If

                                                                                        End If

                                                                                    End If

                                                                                End If

                                                                            End If

                                                                        End If

                                                                    End If

                                                                End If

                                                            End If

                                                        End If

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' Reached after success and after any False in the chain, but not when an exception
        ' escapes from the container.
        Container = Nothing

    End Function

    '----------------------------------------------------------------------------
    ' Descrição...: Abre banco de dados
    '----------------------------------------------------------------------------
    Public Function fugAbreBancoDadosCPC(ByVal parCaminhoDiretorio As String, _
                                         ByRef parDataBase As VBLibrary.DAODatabase) As Boolean
        ' Returns whether the database described by CPODBC.INI could be opened. The opened object
        ' reaches the caller through parDataBase, which is passed ByRef, so an assignment made by
        ' the library routine is visible after the call. The whole body is inside a Try, so any
        ' exception, from building the path or from the library, is reported only as False; it is
        ' neither logged nor rethrown.
        Try

            ' The If operator evaluates only the chosen branch. With parCaminhoDiretorio =
            ' "C:\Dados" the file becomes "C:\Dados\CPODBC.INI"; with an empty string only
            ' "CPODBC.INI" is passed and the library routine decides where to look. VB string
            ' comparison treats Nothing as equal to an empty string, so a Nothing argument also
            ' takes the bare-name branch. A directory that already ends in a backslash is not
            ' trimmed, so "C:\Dados\" yields a doubled separator. The second argument is passed on
            ' as written.
            If Not SULibrary.modSUSQL.supAbreBancoDadosODBC(If(parCaminhoDiretorio <> "", parCaminhoDiretorio & "\CPODBC.INI", "CPODBC.INI"), "ODBC32", parDataBase) Then
                ' A False from the library ends the function with False. This method does not
                ' reset parDataBase on failure, so the caller should check the return value before
                ' using it.
                fugAbreBancoDadosCPC = False
                Exit Function
            End If

            ' Reached only when the library routine returned True.
            fugAbreBancoDadosCPC = True

        Catch e As Exception

            ' Every exception ends here. This handler does not reset parDataBase, so it keeps
            ' whatever value it had when the exception was thrown.
            fugAbreBancoDadosCPC = False

        End Try

    End Function

End Module
