' Builds in memory two fixed hierarchies of spending levels, one for health and one for education,
' without touching a database. Each is a clsContainer of rows keyed by a dotted level code. Each
' public list method first defines the container's fields through its subCria helper, then appends
' one row per subInsere call, and finally moves back to the first row. The two ObterIDGastos
' methods rebuild the matching list on every call, look up the row whose four classification
' values all match, and return its idGastos, or 0 when nothing matches.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Public Class RelacionamentosSaudeEducacao

    ''' <summary>
    ''' Defines the health container's columns. It must run before any subInsereNivelSaude call,
    ''' because the inserts address fields by name.
    ''' </summary>
    Private Sub subCriaListaRelacionamentosSaude(ByVal parNivel As clsContainer)

        ' Nivel holds the dotted code, nrNivel its depth and dsFonte the caption. idTipo through
        ' idTipoSaudeSUS form the lookup key, and idGastos is the value a lookup returns.
        parNivel.AddField("Nivel", enuContainerDataType.tpString)
        parNivel.AddField("dsFonte", enuContainerDataType.tpString)
        parNivel.AddField("idTipo", enuContainerDataType.tpInteger)
        parNivel.AddField("idTipoSaude", enuContainerDataType.tpInteger)
        parNivel.AddField("idSubTipoSaude", enuContainerDataType.tpInteger)
        parNivel.AddField("idTipoSaudeSUS", enuContainerDataType.tpInteger)
        parNivel.AddField("idGastos", enuContainerDataType.tpInteger)
        parNivel.AddField("nrNivel", enuContainerDataType.tpInteger)

    End Sub

    ''' <summary>
    ''' Same layout as the health list, but with the education key columns idTipoEducacao,
    ''' idSubTipoEducacao and idTipoEnsino in place of the three health ones. It also must run
    ''' before any insert.
    ''' </summary>
    Private Sub subCriaListaRelacionamentosEducacao(ByVal parNivel As clsContainer)

        parNivel.AddField("Nivel", enuContainerDataType.tpString)
        parNivel.AddField("dsFonte", enuContainerDataType.tpString)
        parNivel.AddField("idTipo", enuContainerDataType.tpInteger)
        parNivel.AddField("idTipoEducacao", enuContainerDataType.tpInteger)
        parNivel.AddField("idSubTipoEducacao", enuContainerDataType.tpInteger)
        parNivel.AddField("idTipoEnsino", enuContainerDataType.tpInteger)
        parNivel.AddField("idGastos", enuContainerDataType.tpInteger)
        parNivel.AddField("nrNivel", enuContainerDataType.tpInteger)

    End Sub

    ''' <summary>
    ''' Appends one row and fills every column on it, widening the Short arguments into the Integer
    ''' columns. nrNivel is passed separately from the code, so the caller must keep it equal to the
    ''' code's depth.
    ''' </summary>
    Private Sub subInsereNivelSaude(ByVal parNivel As clsContainer, ByVal parCdNivel As String, _
                                    ByVal parnrNivel As Short, ByVal parDsNivel As String, ByVal parIdTipo As Short, _
                                    ByVal paridTipoSaude As Short, ByVal paridSubTipoSaude As Short, ByVal paridTipoSaudeSUS As Short, ByVal paridGastos As Short)

        parNivel.Insert()
        parNivel.FieldByName("Nivel").AsString = parCdNivel
        parNivel.FieldByName("nrNivel").AsInteger = parnrNivel
        parNivel.FieldByName("dsFonte").AsString = parDsNivel
        parNivel.FieldByName("idTipo").AsInteger = parIdTipo
        parNivel.FieldByName("idTipoSaude").AsInteger = paridTipoSaude
        parNivel.FieldByName("idSubTipoSaude").AsInteger = paridSubTipoSaude
        parNivel.FieldByName("idTipoSaudeSUS").AsInteger = paridTipoSaudeSUS
        parNivel.FieldByName("idGastos").AsInteger = paridGastos

    End Sub

    ''' <summary>
    ''' Education counterpart of subInsereNivelSaude: it fills the shared columns plus the three
    ''' education key columns on the newly inserted row.
    ''' </summary>
    Private Sub subInsereNivelEducacao(ByVal parNivel As clsContainer, ByVal parCdNivel As String, _
                                        ByVal parnrNivel As Short, ByVal parDsNivel As String, ByVal parIdTipo As Short, _
                                        ByVal paridTipoEducacao As Short, ByVal paridSubTipoEducacao As Short, ByVal paridTipoEnsino As Short, ByVal paridGastos As Short)

        parNivel.Insert()
        parNivel.FieldByName("Nivel").AsString = parCdNivel
        parNivel.FieldByName("nrNivel").AsInteger = parnrNivel
        parNivel.FieldByName("dsFonte").AsString = parDsNivel
        parNivel.FieldByName("idTipo").AsInteger = parIdTipo
        parNivel.FieldByName("idTipoEducacao").AsInteger = paridTipoEducacao
        parNivel.FieldByName("idSubTipoEducacao").AsInteger = paridSubTipoEducacao
        parNivel.FieldByName("idTipoEnsino").AsInteger = paridTipoEnsino
        parNivel.FieldByName("idGastos").AsInteger = paridGastos

    End Sub

    Public Function ObterListaRelacionamentosSaudeDespesa() As clsContainer

        Dim vrLista As New clsContainer
        subCriaListaRelacionamentosSaude(vrLista)
        '0 - Saúde
        subInsereNivelSaude(vrLista, "2.00.00.00", 0, "Saúde", 2, 0, 0, 0, 0)
        ' Unlike the other first-level row, this one carries a nonzero idGastos (1), so its own
        ' key (2, 1, 0, 0) resolves to a spending code.
        subInsereNivelSaude(vrLista, "2.01.00.00", 1, "Despesas Vinculadas às Receitas Resultantes de Impostos (15%)", 2, 1, 0, 0, 1)

        ' This row has idGastos 0, so a lookup on (2, 2, 0, 0) returns 0, exactly as a miss would.
        subInsereNivelSaude(vrLista, "2.02.00.00", 1, "Despesas com Recursos Adicionais (100%)", 2, 2, 0, 0, 0)

        subInsereNivelSaude(vrLista, "2.02.01.00", 2, "Recursos do Sistema Único de Saúde - SUS", 2, 2, 1, 0, 0)
        ' The four SUS transfer rows all have idGastos 2 and differ only in idTipoSaudeSUS, 1 to
        ' 4, so any of those keys maps to the same code.
        subInsereNivelSaude(vrLista, "2.02.01.01", 3, "Transferências da União", 2, 2, 1, 1, 2)
        subInsereNivelSaude(vrLista, "2.02.01.02", 3, "Transferências dos Estados", 2, 2, 1, 2, 2)
        subInsereNivelSaude(vrLista, "2.02.01.03", 3, "Transferências de Outros Municípios", 2, 2, 1, 3, 2)
        subInsereNivelSaude(vrLista, "2.02.01.04", 3, "Demais Transferências", 2, 2, 1, 4, 2)

        ' From here on, each second-level row has idTipoSaudeSUS 0 and its own idGastos, running
        ' from 3 to 6 in code order.
        subInsereNivelSaude(vrLista, "2.02.02.00", 2, "Recursos de Operações de Créditos", 2, 2, 2, 0, 3)

        subInsereNivelSaude(vrLista, "2.02.03.00", 2, "Outros Recursos", 2, 2, 3, 0, 4)

        subInsereNivelSaude(vrLista, "2.02.04.00", 2, "Despesas que Não Atendam ao Princípio de Acesso Universal", 2, 2, 4, 0, 5)

        subInsereNivelSaude(vrLista, "2.02.05.00", 2, "Outras Ações e Serviços Não Computados", 2, 2, 5, 0, 6)

        ' Leaves the cursor on the root row, so a caller that iterates from the current row sees
        ' the whole list.
        vrLista.MoveFirst()
        Return vrLista

    End Function

    ''' <summary>
    ''' Follows the same conventions as the health list: idTipo is 2 everywhere, nrNivel gives the
    ''' depth, and in most rows the key values copy the code segments. Every row with idGastos 0 has
    ''' child rows, so only leaf rows give a lookup a usable code.
    ''' </summary>
    Public Function ObterListaRelacionamentosEducacaoDespesa() As clsContainer

        Dim vrLista As New clsContainer
        subCriaListaRelacionamentosEducacao(vrLista)

        '0 - Educação
        subInsereNivelEducacao(vrLista, "2.00.00.00", 0, "Educação", 2, 0, 0, 0, 0)
        '1 - Despesas Vinculadas às Receitas de Impostos (25%)
        subInsereNivelEducacao(vrLista, "2.01.00.00", 1, "Despesas Vinculadas às Receitas de Impostos (25%)", 2, 1, 0, 0, 0)
        ' The three second-level rows of the 25% group map directly to idGastos 1, 2 and 31 and
        ' have no third level.
        subInsereNivelEducacao(vrLista, "2.01.01.00", 2, "Ensino Fundamental", 2, 1, 1, 0, 1)

        subInsereNivelEducacao(vrLista, "2.01.02.00", 2, "Educação Infantil em Creches", 2, 1, 2, 0, 2)

        subInsereNivelEducacao(vrLista, "2.01.03.00", 2, "Educação Infantil em Pré-escolas", 2, 1, 3, 0, 31)

        '2 - Despesas Vinculadas às Receitas de Impostos (Exceto 25%)
        subInsereNivelEducacao(vrLista, "2.02.00.00", 1, "Despesas Vinculadas às Receitas de Impostos (Exceto 25%)", 2, 2, 0, 0, 0)

        subInsereNivelEducacao(vrLista, "2.02.01.00", 2, "Outras Despesas com Ensino", 2, 2, 1, 0, 3)

        subInsereNivelEducacao(vrLista, "2.02.02.00", 2, "Ensino Médio", 2, 2, 2, 0, 4)

        subInsereNivelEducacao(vrLista, "2.02.03.00", 2, "Ensino Superior", 2, 2, 3, 0, 5)

        subInsereNivelEducacao(vrLista, "2.02.04.00", 2, "Profissional não Integrado ao Ensino Regular", 2, 2, 4, 0, 6)

        subInsereNivelEducacao(vrLista, "2.02.05.00", 2, "Ensino Fundamental", 2, 2, 1, 0, 74)

        subInsereNivelEducacao(vrLista, "2.02.06.00", 2, "Educação Infantil em Creches", 2, 2, 2, 0, 75)

        subInsereNivelEducacao(vrLista, "2.02.07.00", 2, "Educação Infantil em Pré-escolas", 2, 2, 3, 0, 76)

        '3 - Despesas com Recursos Adicionais (100%)
        subInsereNivelEducacao(vrLista, "2.03.00.00", 1, "Despesas com Recursos Adicionais (100%)", 2, 3, 0, 0, 0)

        ' In the 100% group every second-level row is a parent with idGastos 0. Its third-level
        ' children take idTipoEnsino 1 to 5, or 1 to 6 where a higher-education row is added.
        subInsereNivelEducacao(vrLista, "2.03.01.00", 2, "Contribuição Social do Salário Educação", 2, 3, 1, 0, 0)

        ' The third-level codes within a group are not in numeric order (here 7, 8, 23, 41 and
        ' 42). idGastos therefore cannot be derived from a row's position and must be copied
        ' exactly when rows are added.
        subInsereNivelEducacao(vrLista, "2.03.01.01", 3, "Ensino Fundamental", 2, 3, 1, 1, 7)

        subInsereNivelEducacao(vrLista, "2.03.01.02", 3, "Educação Infantil em Creches", 2, 3, 1, 2, 8)

        subInsereNivelEducacao(vrLista, "2.03.01.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 1, 3, 23)

        subInsereNivelEducacao(vrLista, "2.03.01.04", 3, "Ensino Médio", 2, 3, 1, 4, 41)

        subInsereNivelEducacao(vrLista, "2.03.01.05", 3, "Ensino Profissional", 2, 3, 1, 5, 42)

        subInsereNivelEducacao(vrLista, "2.03.02.00", 2, "Transferências Diretas do FNDE - PDDE", 2, 3, 2, 0, 0)

        subInsereNivelEducacao(vrLista, "2.03.02.01", 3, "Ensino Fundamental", 2, 3, 2, 1, 32)

        subInsereNivelEducacao(vrLista, "2.03.02.02", 3, "Educação Infantil em Creches", 2, 3, 2, 2, 33)

        subInsereNivelEducacao(vrLista, "2.03.02.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 2, 3, 34)

        subInsereNivelEducacao(vrLista, "2.03.02.04", 3, "Ensino Médio", 2, 3, 2, 4, 43)

        subInsereNivelEducacao(vrLista, "2.03.02.05", 3, "Ensino Profissional", 2, 3, 2, 5, 44)

        subInsereNivelEducacao(vrLista, "2.03.03.00", 2, "Transferências Diretas do FNDE - PNAE", 2, 3, 3, 0, 0)

        subInsereNivelEducacao(vrLista, "2.03.03.01", 3, "Ensino Fundamental", 2, 3, 3, 1, 35)

        subInsereNivelEducacao(vrLista, "2.03.03.02", 3, "Educação Infantil em Creches", 2, 3, 3, 2, 36)

        subInsereNivelEducacao(vrLista, "2.03.03.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 3, 3, 37)

        subInsereNivelEducacao(vrLista, "2.03.03.04", 3, "Ensino Médio", 2, 3, 3, 4, 45)

        subInsereNivelEducacao(vrLista, "2.03.03.05", 3, "Ensino Profissional", 2, 3, 3, 5, 46)

        subInsereNivelEducacao(vrLista, "2.03.04.00", 2, "Transferências Diretas do FNDE - PNATE", 2, 3, 4, 0, 0)

        subInsereNivelEducacao(vrLista, "2.03.04.01", 3, "Ensino Fundamental", 2, 3, 4, 1, 38)

        subInsereNivelEducacao(vrLista, "2.03.04.02", 3, "Educação Infantil em Creches", 2, 3, 4, 2, 39)

        subInsereNivelEducacao(vrLista, "2.03.04.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 4, 3, 40)

        subInsereNivelEducacao(vrLista, "2.03.04.04", 3, "Ensino Médio", 2, 3, 4, 4, 47)

        subInsereNivelEducacao(vrLista, "2.03.04.05", 3, "Ensino Profissional", 2, 3, 4, 5, 48)

        subInsereNivelEducacao(vrLista, "2.03.05.00", 2, "Outras Transferências do FNDE", 2, 3, 5, 0, 0)

        subInsereNivelEducacao(vrLista, "2.03.05.01", 3, "Ensino Fundamental", 2, 3, 5, 1, 9)

        subInsereNivelEducacao(vrLista, "2.03.05.02", 3, "Educação Infantil em Creches", 2, 3, 5, 2, 10)

        subInsereNivelEducacao(vrLista, "2.03.05.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 5, 3, 24)

        subInsereNivelEducacao(vrLista, "2.03.05.04", 3, "Ensino Médio", 2, 3, 5, 4, 49)

        subInsereNivelEducacao(vrLista, "2.03.05.05", 3, "Ensino Profissional", 2, 3, 5, 5, 50)

        subInsereNivelEducacao(vrLista, "2.03.06.00", 2, "Transferências de Convênios aos Programas de Educação", 2, 3, 6, 0, 0)

        subInsereNivelEducacao(vrLista, "2.03.06.01", 3, "Ensino Fundamental", 2, 3, 6, 1, 11)

        subInsereNivelEducacao(vrLista, "2.03.06.02", 3, "Educação Infantil em Creches", 2, 3, 6, 2, 12)

        subInsereNivelEducacao(vrLista, "2.03.06.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 6, 3, 25)

        subInsereNivelEducacao(vrLista, "2.03.06.04", 3, "Ensino Médio", 2, 3, 6, 4, 51)

        subInsereNivelEducacao(vrLista, "2.03.06.05", 3, "Ensino Profissional", 2, 3, 6, 5, 52)

        ' This group and the three after it add a sixth child, Ensino Superior, with idTipoEnsino
        ' 6.
        subInsereNivelEducacao(vrLista, "2.03.07.00", 2, "Despesa de Operações de Crédito Destinada à Educação", 2, 3, 7, 0, 0)

        subInsereNivelEducacao(vrLista, "2.03.07.01", 3, "Ensino Fundamental", 2, 3, 7, 1, 13)

        subInsereNivelEducacao(vrLista, "2.03.07.02", 3, "Educação Infantil em Creches", 2, 3, 7, 2, 14)

        subInsereNivelEducacao(vrLista, "2.03.07.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 7, 3, 26)

        subInsereNivelEducacao(vrLista, "2.03.07.04", 3, "Ensino Médio", 2, 3, 7, 4, 53)

        subInsereNivelEducacao(vrLista, "2.03.07.05", 3, "Ensino Profissional", 2, 3, 7, 5, 54)

        subInsereNivelEducacao(vrLista, "2.03.07.06", 3, "Ensino Superior", 2, 3, 7, 6, 55)

        subInsereNivelEducacao(vrLista, "2.03.08.00", 2, "Outras Despesas Vinculadas à Educação", 2, 3, 8, 0, 0)

        subInsereNivelEducacao(vrLista, "2.03.08.01", 3, "Ensino Fundamental", 2, 3, 8, 1, 15)

        subInsereNivelEducacao(vrLista, "2.03.08.02", 3, "Educação Infantil em Creches", 2, 3, 8, 2, 16)

        subInsereNivelEducacao(vrLista, "2.03.08.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 8, 3, 27)

        subInsereNivelEducacao(vrLista, "2.03.08.04", 3, "Ensino Médio", 2, 3, 8, 4, 56)

        subInsereNivelEducacao(vrLista, "2.03.08.05", 3, "Ensino Profissional", 2, 3, 8, 5, 57)

        subInsereNivelEducacao(vrLista, "2.03.08.06", 3, "Ensino Superior", 2, 3, 8, 6, 58)

        subInsereNivelEducacao(vrLista, "2.03.09.00", 2, "Aplicação Financeira de Outros Recursos da Educação", 2, 3, 9, 0, 0)

        subInsereNivelEducacao(vrLista, "2.03.09.01", 3, "Ensino Fundamental", 2, 3, 9, 1, 21)

        subInsereNivelEducacao(vrLista, "2.03.09.02", 3, "Educação Infantil em Creches", 2, 3, 9, 2, 22)

        subInsereNivelEducacao(vrLista, "2.03.09.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 9, 3, 28)

        subInsereNivelEducacao(vrLista, "2.03.09.04", 3, "Ensino Médio", 2, 3, 9, 4, 59)

        subInsereNivelEducacao(vrLista, "2.03.09.05", 3, "Ensino Profissional", 2, 3, 9, 5, 60)

        subInsereNivelEducacao(vrLista, "2.03.09.06", 3, "Ensino Superior", 2, 3, 9, 6, 61)

        ' This group uses the two-digit segment 10 in its code and the value 10 in
        ' idSubTipoEducacao. Its children carry idGastos 77 to 82.
        subInsereNivelEducacao(vrLista, "2.03.10.00", 2, "Royalties do Petróleo e Gás Natural Vinculados à Educação", 2, 3, 10, 0, 0)

        subInsereNivelEducacao(vrLista, "2.03.10.01", 3, "Ensino Fundamental", 2, 3, 10, 1, 77)

        subInsereNivelEducacao(vrLista, "2.03.10.02", 3, "Educação Infantil em Creches", 2, 3, 10, 2, 78)

        subInsereNivelEducacao(vrLista, "2.03.10.03", 3, "Educação Infantil em Pré-escolas", 2, 3, 10, 3, 79)

        subInsereNivelEducacao(vrLista, "2.03.10.04", 3, "Ensino Médio", 2, 3, 10, 4, 80)

        subInsereNivelEducacao(vrLista, "2.03.10.05", 3, "Ensino Profissional", 2, 3, 10, 5, 81)

        subInsereNivelEducacao(vrLista, "2.03.10.06", 3, "Ensino Superior", 2, 3, 10, 6, 82)

        '4 - FUNDEB
        subInsereNivelEducacao(vrLista, "2.04.00.00", 1, "FUNDEB", 2, 4, 0, 0, 0)

        ' Groups 2.04, 2.05 and 2.06 share one shape: two parent rows, each with three children.
        subInsereNivelEducacao(vrLista, "2.04.01.00", 2, "Profissionais da Educação Básica", 2, 4, 1, 0, 0)

        subInsereNivelEducacao(vrLista, "2.04.01.01", 3, "Ensino Fundamental", 2, 4, 1, 1, 17)

        subInsereNivelEducacao(vrLista, "2.04.01.02", 3, "Educação Infantil em Creches", 2, 4, 1, 2, 18)

        subInsereNivelEducacao(vrLista, "2.04.01.03", 3, "Educação Infantil em Pré-escolas", 2, 4, 1, 4, 29)

        subInsereNivelEducacao(vrLista, "2.04.02.00", 2, "Outras Despesas", 2, 4, 2, 0, 0)

        subInsereNivelEducacao(vrLista, "2.04.02.01", 3, "Ensino Fundamental", 2, 4, 2, 1, 19)

        subInsereNivelEducacao(vrLista, "2.04.02.02", 3, "Educação Infantil em Creches", 2, 4, 2, 2, 20)

        subInsereNivelEducacao(vrLista, "2.04.02.03", 3, "Educação Infantil em Pré-escolas", 2, 4, 2, 3, 30)


        ' The captions of first-level rows 2.05 and 2.06 come from the GrupoDespesaEducacao
        ' enumerator descriptions at run time, so changing those descriptions changes this list's
        ' text.
        subInsereNivelEducacao(vrLista, "2.05.00.00", 1, FuncoesGerais.FugObterDescricaoEnumerador(GrupoDespesaEducacao.ProfissionaisDaEducaçãoBásicaETransferênciasAoFUNDEB), 2, 5, 0, 0, 0)

        subInsereNivelEducacao(vrLista, "2.05.01.00", 2, "Profissionais da Educação Básica", 2, 5, 1, 0, 0)

        subInsereNivelEducacao(vrLista, "2.05.01.01", 3, "Ensino Fundamental", 2, 5, 1, 1, 62)

        subInsereNivelEducacao(vrLista, "2.05.01.02", 3, "Educação Infantil em Creches", 2, 5, 1, 2, 63)

        subInsereNivelEducacao(vrLista, "2.05.01.03", 3, "Educação Infantil em Pré-escolas", 2, 5, 1, 4, 64)

        subInsereNivelEducacao(vrLista, "2.05.02.00", 2, "Outras Despesas", 2, 5, 2, 0, 0)

        subInsereNivelEducacao(vrLista, "2.05.02.01", 3, "Ensino Fundamental", 2, 5, 2, 1, 65)

        subInsereNivelEducacao(vrLista, "2.05.02.02", 3, "Educação Infantil em Creches", 2, 5, 2, 2, 66)

        subInsereNivelEducacao(vrLista, "2.05.02.03", 3, "Educação Infantil em Pré-escolas", 2, 5, 2, 3, 67)


        subInsereNivelEducacao(vrLista, "2.06.00.00", 1, FuncoesGerais.FugObterDescricaoEnumerador(GrupoDespesaEducacao.DemaisDespesasComOFUNDEB), 2, 6, 0, 0, 0)

        subInsereNivelEducacao(vrLista, "2.06.01.00", 2, "Profissionais da Educação Básica", 2, 6, 1, 0, 0)

        subInsereNivelEducacao(vrLista, "2.06.01.01", 3, "Ensino Fundamental", 2, 6, 1, 1, 68)

        subInsereNivelEducacao(vrLista, "2.06.01.02", 3, "Educação Infantil em Creches", 2, 6, 1, 2, 69)

        subInsereNivelEducacao(vrLista, "2.06.01.03", 3, "Educação Infantil em Pré-escolas", 2, 6, 1, 4, 70)

        subInsereNivelEducacao(vrLista, "2.06.02.00", 2, "Outras Despesas", 2, 6, 2, 0, 0)

        subInsereNivelEducacao(vrLista, "2.06.02.01", 3, "Ensino Fundamental", 2, 6, 2, 1, 71)

        subInsereNivelEducacao(vrLista, "2.06.02.02", 3, "Educação Infantil em Creches", 2, 6, 2, 2, 72)

        subInsereNivelEducacao(vrLista, "2.06.02.03", 3, "Educação Infantil em Pré-escolas", 2, 6, 2, 3, 73)

        ' Resets to the first row after the last insert, as the health list does.
        vrLista.MoveFirst()
        Return vrLista
    End Function

    Public Function ObterIDGastosRelacionamentoSaudeDespesa(ByVal paridTipo As Short, ByVal paridTipoSaude As Short, ByVal paridSubTipoSaude As Short, ByVal paridTipoSaudeSUS As Short) As Short

        Dim vrLista As clsContainer
        Dim vridGasto As Short = 0

        vrLista = ObterListaRelacionamentosSaudeDespesa()

        ' The filter names every key column, so an argument passed as 0 only matches rows that
        ' store 0 in that column.
        If vrLista.LocateWhere("idTipo = " & paridTipo & " AND idTipoSaude = " & paridTipoSaude & " AND idSubTipoSaude = " & paridSubTipoSaude & " AND idTipoSaudeSUS = " & paridTipoSaudeSUS, True) = True Then
            ' The Integer value is narrowed into the Short result, and every idGastos in the table
            ' fits.
            vridGasto = vrLista.FieldByName("idGastos").AsInteger
        End If

        Return vridGasto

    End Function

    Public Function ObterIDGastosRelacionamentoEducacaoDespesa(ByVal paridTipo As Short, ByVal paridTipoEducacao As Short, ByVal paridSubTipoEducacao As Short, ByVal paridTipoEnsino As Short) As Short

        Dim vrLista As clsContainer
        Dim vridGasto As Short = 0

        vrLista = ObterListaRelacionamentosEducacaoDespesa()

        If vrLista.LocateWhere("idTipo = " & paridTipo & " AND idTipoEducacao = " & paridTipoEducacao & " AND idSubTipoEducacao = " & paridSubTipoEducacao & " AND idTipoEnsino = " & paridTipoEnsino, True) = True Then
            vridGasto = vrLista.FieldByName("idGastos").AsInteger
        End If

        Return vridGasto

    End Function

End Class
