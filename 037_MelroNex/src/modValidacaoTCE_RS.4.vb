' Produces the TCE-RS validation report sections that flag missing or duplicated registrations.
' ImprimeCriticaOrgaoUnidade checks accounting accounts, revenues and organ/unit pairs from the CP
' and movement databases against the RS_ tables in the TC database. ImprimeCriticaPlanoContas
' lists accounting codes that appear more than once. Both follow one pattern: an outer snapshot in
' snpArquivo drives a lookup per row, and each miss is written through sugGravaLogStatusRel as a
' 132-column line built in locLinha with supMontaLinha. SQL text is composed in the shared glbSQL,
' and a failed recordset open ends the routine at once, so later sections are not produced.
Imports VBLibrary
Imports VBLibrary.Compatibility
Imports VBLibrary.DBE.Geral
Imports VBLibrary.Constants
Imports VBLibrary.Compatibility.VB6
Imports VBLibrary.FileSystem
Imports VBLibrary.VB6Methods


Imports Torravo.CP.modConstantesGerais

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Module modValidacaoTCE_RS

    '****************************************************************************************************************************
    '*                                                                                                                          *
    '*  Variaveis para os relatórios de Valiação TCE-RS                                                                         *
    '*                                                                                                                          *
    '*  - locPrimeiraCritica: Utilizado para controlar que não existam críticas para serem impressas, consequentemente não      *
    '*                        imprime o cabeçalho do relatório.                                                                 *
    '*  - locImprimiuCabecalho: Para controlar que o cabeçalho do relatório está sendo impresso apenas uma vez.                 *
    '*  - locLinha: Utilizado para armazenar a linha a ser impressa no relatório.                                               *
    '*                                                                                                                          *
    '****************************************************************************************************************************
    '****************************************************************************************************************************
    '*                                                                                                                          *
    '*  Esta rotina tem por finalidade criticar a Unidade Gestora da tabela ContaContabil e da tabela Receita:                  *
    '*  - Verifica se a Unidade Gestora da ContaContabil existe na tabela RS_PlanoContasUnidOrcam.                              *
    '*  - Verifica se a Unidade Gestora da Receita existe na tabela RS_ReceitasUnidOrcam.                                       *
    '*  - Verifica se existe a Unidade Orçamentária na tabela RS_UnidadeOrcamentaria.                                           *
    '*                                                                                                                          *
    '****************************************************************************************************************************

    Private Sub ImprimeCriticaOrgaoUnidade()
        ' Each lookup has its own recordset: locSnp1 for revenues, locSnp2 for accounts, locSnp3
        ' for the list of unidades gestoras and locSnp4 for organ/unit pairs. Each is opened and
        ' closed inside its loop rather than reused.
        Dim locSnp1 As DAORecordset
        Dim locSnp2 As DAORecordset
        Dim locSnp3 As DAORecordset
        Dim locSnp4 As DAORecordset

        ' Each of the three sections sets locPrimeiraCritica back to True, so its header is
        ' written only before its own first reported row. Sections with no misses print nothing.
        locPrimeiraCritica = True
        glbSQL = "SELECT  cdContaContabil, ContaContabil.cdUnidadeGestora, cdUGVinculada"
        glbSQL = glbSQL & " FROM ContaContabil, QueryUnidadeGestora"
        glbSQL = glbSQL & " WHERE idContaContabil = 'A'"
        ' For glbTipoInstituicao 1, only accounts whose cdUGVinculada matches a
        ' QueryUnidadeGestora row with idFormaContabilizacao or idPrestacaoContas equal to 1 are
        ' taken. Otherwise an account qualifies when its own cdUnidadeGestora matches a row or its
        ' cdUGVinculada is 9999.
        If glbTipoInstituicao = 1 Then
            glbSQL = glbSQL & " AND ((ContaContabil.cdUGVinculada = QueryUnidadeGestora.cdUnidadeGestora)"
            glbSQL = glbSQL & " AND (ContaContabil.cdUGVinculada = 9999"
            glbSQL = glbSQL & " OR  (ContaContabil.cdUGVinculada = QueryUnidadeGestora.cdUnidadeGestora))"
            glbSQL = glbSQL & " AND (QueryUnidadeGestora.idFormaContabilizacao = 1 OR QueryUnidadeGestora.idPrestacaoContas = 1))"
        Else
            glbSQL = glbSQL & " AND (ContaContabil.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & " OR ContaContabil.cdUGVinculada = 9999)"
        End If
        glbSQL = glbSQL & " ORDER BY cdContaContabil"
        ' The account list comes from glbDatabaseCP. If it cannot be opened, the revenue and
        ' organ/unit sections are also skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, snpArquivo) Then
            Exit Sub
        End If

        Do Until snpArquivo.EOF()
            ' For institution type 1, an account with cdUGVinculada 9999 is checked against every
            ' qualifying UG below 9990. Each missing account/UG pair gets its own report line,
            ' with the UG taken from locSnp3.
            If (glbTipoInstituicao = 1 And snpArquivo!cdUGVinculada.Value = 9999) Then
                glbSQL = "SELECT  cdUnidadeGestora"
                glbSQL = glbSQL & " FROM QueryUnidadeGestora"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora < 9990"
                glbSQL = glbSQL & " AND (idFormaContabilizacao = 1 or idPrestacaoContas = 1)"
                glbSQL = glbSQL & " ORDER BY cdUnidadeGestora"
                If Not supCreateRecordset(glbSQL, 512, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Snapshot, glbPlataforma, locSnp3) Then
                    Exit Sub
                End If

                Do Until locSnp3.EOF()
                    ' Verifica se a conta contábil está cadastrada na tabela RS_PlanoContasUnidOrcam
                    glbSQL = "Select * From RS_PlanoContasUnidOrcam"
                    glbSQL = glbSQL & " WHERE cdContaContabil = " & snpArquivo!cdContaContabil.Value
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & locSnp3!cdUnidadeGestora.Value
                    ' The RS_ tables are read through glbDataBaseTC. An empty result means the
                    ' account is not registered for that UG.
                    If Not supCreateRecordset(glbSQL, 512, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Snapshot, glbPlataforma, locSnp2) Then
                        Exit Sub
                    End If
                    If locSnp2.EOF() Then
                        locSnp2.Close()
                        ' locLinha is refilled with 132 spaces before each report line, so text
                        ' from a previously printed row cannot carry over into unused columns.
                        locLinha = String6(132, " ")
                        ' locImprimiuCabecalho is set whenever any section header is written. It
                        ' stays True afterwards, so it records that the report has content.
                        If locPrimeiraCritica Then
                            locImprimiuCabecalho = True
                            sugGravaLogStatusRel("====================================================================================================================================", False)
                            sugGravaLogStatusRel("                         Tabela Plano de Contas da Unidade Orçamentária", False)
                            sugGravaLogStatusRel("", False)
                            sugGravaLogStatusRel("   UG    Conta   Descrição", False)
                            locPrimeiraCritica = False
                        End If
                        ' The widths and start columns place each value under its heading. A UG
                        ' right-aligned in 4 columns from column 2 ends at column 5, where "UG"
                        ' ends; the account in 6 columns from column 9 ends under "Conta"; the
                        ' message starts at column 18 under "Descrição".
                        supMontaLinha(locLinha, CStr(locSnp3!cdUnidadeGestora.Value), 4, "D", 2)
                        supMontaLinha(locLinha, CStr(snpArquivo!cdContaContabil.Value), 6, "D", 9)
                        supMontaLinha(locLinha, "Conta Contábil não Cadastrada na Tabela Plano de Contas da Unidade Orçamentaria", 80, "E", 18)
                        sugGravaLogStatusRel(locLinha, False)
                    Else
                        locSnp2.Close()
                    End If
                    locSnp3.MoveNext()
                Loop
                locSnp3.Close()

            Else
                ' Verifica se a conta contábil está cadastrada na tabela RS_PlanoContasUnidOrcam
                ' Para a Entidade Específica  cdUgVinculada = 9999
                glbSQL = "Select * From RS_PlanoContasUnidOrcam"
                glbSQL = glbSQL & " WHERE cdContaContabil = " & snpArquivo!cdContaContabil.Value
                ' Chooses which UG the account must be registered for. With cdUGVinculada 9999 and
                ' glbTipoInstituicao other than 1, the lookup uses glbCdUgCriacao. Otherwise it
                ' uses the account's cdUGVinculada, so an account linked to UG 15 is looked up
                ' with cdUnidadeGestora = 15.
                If snpArquivo!cdUGVinculada.Value = 9999 And Not glbTipoInstituicao = 1 Then
                    'Alterado para verificação na mesma Unidade Gestora Criadora, só é verificado a UgCriação
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & glbCdUgCriacao
                Else
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpArquivo!cdUGVinculada.Value
                End If
                If Not supCreateRecordset(glbSQL, 512, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Snapshot, glbPlataforma, locSnp2) Then
                    Exit Sub
                End If
                If locSnp2.EOF() Then
                    locSnp2.Close()
                    locLinha = String6(132, " ")
                    If locPrimeiraCritica Then
                        locImprimiuCabecalho = True
                        sugGravaLogStatusRel("====================================================================================================================================", False)
                        sugGravaLogStatusRel("                         Tabela Plano de Contas da Unidade Orçamentária", False)
                        sugGravaLogStatusRel("", False)
                        sugGravaLogStatusRel("   UG    Conta   Descrição", False)
                        locPrimeiraCritica = False
                    End If
                    ' For 9999 accounts, the printed UG is the account's own cdUnidadeGestora,
                    ' zero-padded to four digits (7 becomes "0007"), not the UG used in the
                    ' lookup. Other rows print cdUGVinculada without padding.
                    If snpArquivo!cdUGVinculada.Value = 9999 Then
                        supMontaLinha(locLinha, Format6(snpArquivo!cdUnidadeGestora.Value, "0000", 0, 0), 4, "D", 2)
                    Else
                        supMontaLinha(locLinha, CStr(snpArquivo!cdUGVinculada.Value), 4, "D", 2)
                    End If
                    supMontaLinha(locLinha, CStr(snpArquivo!cdContaContabil.Value), 6, "D", 9)
                    supMontaLinha(locLinha, "Conta Contábil não Cadastrada na Tabela Plano de Contas da Unidade Orçamentaria", 80, "E", 18)
                    sugGravaLogStatusRel(locLinha, False)
                Else
                    locSnp2.Close()
                End If
            End If
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()

        ' Valida a Tabela Receitas da Unidade Orçamentária
        locPrimeiraCritica = True
        ' Joining with UnidadeGestora in glbDatabaseMvto keeps only revenues whose UG exists
        ' there. Ordering by cdReceita groups report lines for the same revenue together.
        glbSQL = "SELECT  cdReceita, Receita.cdUnidadeGestora"
        glbSQL = glbSQL & " FROM Receita, UnidadeGestora"
        glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
        glbSQL = glbSQL & " ORDER BY cdReceita"
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpArquivo) Then
            Exit Sub
        End If

        Do Until snpArquivo.EOF()
            ' Verifica se a Receita está cadastrada na tabela RS_ReceitasUnidOrcam
            glbSQL = "Select * From RS_ReceitasUnidOrcam"
            ' The revenue must be registered under the same UG that owns it in the movement
            ' database. Registration under any other UG still produces a miss.
            glbSQL = glbSQL & " WHERE cdReceita = " & snpArquivo!cdReceita.Value
            ' Verificar se a Receita foi cadastrada na Unidade Gestora do movimento
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpArquivo!cdUnidadeGestora.Value
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Snapshot, glbPlataforma, locSnp1) Then
                Exit Sub
            End If
            If locSnp1.EOF() Then
                locSnp1.Close()
                locLinha = String6(132, " ")
                If locPrimeiraCritica Then
                    locImprimiuCabecalho = True
                    sugGravaLogStatusRel("====================================================================================================================================", False)
                    sugGravaLogStatusRel("                         Tabela Receitas da Unidade Orçamentária", False)
                    sugGravaLogStatusRel("", False)
                    sugGravaLogStatusRel("   UG    Receita   Descrição", False)
                    locPrimeiraCritica = False
                End If
                ' The revenue code is right-aligned in 5 columns from column 12, ending at column
                ' 16 where "Receita" ends. The message starts at column 20.
                supMontaLinha(locLinha, CStr(snpArquivo!cdUnidadeGestora.Value), 4, "D", 2)
                supMontaLinha(locLinha, CStr(snpArquivo!cdReceita.Value), 5, "D", 12)
                supMontaLinha(locLinha, "Receita não Cadastrada na Tabela Receitas da Unidade Orçamentaria", 80, "E", 20)
                sugGravaLogStatusRel(locLinha, False)
            Else
                locSnp1.Close()
            End If
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()


        ' Valida a Tabela Unidade Orçamentária
        locPrimeiraCritica = True
        ' Verifica se existe Orgão e Unidade para o exercicio corrente no Arquivos Data TCE-RS
        glbSQL = "SELECT DISTINCT " & glbExercicio & " AS Exercicio, OrgaoUnidade.cdOrgao AS Orgao, OrgaoUnidade.cdUnidade AS Unidade"
        ' Current-year pairs take glbExercicio as a literal exercise value, while
        ' remaining-balance pairs carry their own dtExercicio. UNION drops repeated
        ' exercise/organ/unit triples, and both halves exclude cdUnidade 0.
        glbSQL = glbSQL & " FROM OrgaoUnidade"
        glbSQL = glbSQL & " WHERE cdUnidade <> 0"
        glbSQL = glbSQL & " UNION"

        ' Verifica se existe Orgão e Unidade para os Restos do exercicio corrente no Arquivos Data TCE-RS
        glbSQL = glbSQL & " SELECT DISTINCT dtExercicio AS Exercicio, OrgaoUnidadeRestos.cdOrgao AS Orgao,"
        glbSQL = glbSQL & " OrgaoUnidadeRestos.cdUnidade AS Unidade"
        glbSQL = glbSQL & " FROM OrgaoUnidadeRestos"
        glbSQL = glbSQL & " WHERE cdUnidade <> 0"
        glbSQL = glbSQL & " ORDER BY Exercicio, Orgao, Unidade"
        If Not supCreateRecordset(glbSQL, 512, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpArquivo) Then
            Exit Sub
        End If

        Do Until snpArquivo.EOF()
            ' Verifica se o Orgão e Unidade estão cadastrados na tabela Unidade Orçamentária
            glbSQL = "Select * From RS_UnidadeOrcamentaria"
            ' All three keys must match, so a unit registered only for another exercise is still
            ' reported as missing for this one.
            glbSQL = glbSQL & " Where dtExercicio = " & snpArquivo!EXERCICIO.Value
            glbSQL = glbSQL & " And cdOrgao = " & snpArquivo!ORGAO.Value
            glbSQL = glbSQL & " And cdUnidade = " & snpArquivo!Unidade.Value
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.Snapshot, glbPlataforma, locSnp4) Then
                Exit Sub
            End If
            ' Unlike the other lookups, locSnp4 is closed once after the If. This covers both the
            ' found and the missing outcome.
            If locSnp4.EOF() Then
                locLinha = String6(132, " ")
                If locPrimeiraCritica Then
                    locImprimiuCabecalho = True
                    sugGravaLogStatusRel("====================================================================================================================================", False)
                    sugGravaLogStatusRel("                         Tabela Unidade Orçamentária", False)
                    sugGravaLogStatusRel("", False)
                    sugGravaLogStatusRel(" Exercício  Órgão   Unidade   Descrição", False)
                    locPrimeiraCritica = False
                End If
                ' Exercise is padded to four digits and organ and unit to two, so organ 3, unit 1
                ' prints as "03" and "01". These end at columns 17 and 27, under "Órgão" and
                ' "Unidade".
                supMontaLinha(locLinha, Format6(snpArquivo!EXERCICIO.Value, "0000", 0, 0), 4, "D", 7)
                supMontaLinha(locLinha, Format6(snpArquivo!ORGAO.Value, "00", 0, 0), 2, "D", 16)
                supMontaLinha(locLinha, Format6(snpArquivo!Unidade.Value, "00", 0, 0), 2, "D", 26)
                supMontaLinha(locLinha, "Falta Manutenção nesta Unidade Orçamentária para o TCE-RS", 80, "E", 31)
                sugGravaLogStatusRel(locLinha, False)
            End If
            locSnp4.Close()
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()

    End Sub

    '****************************************************************************************************************************
    '*                                                                                                                          *
    '*  Esta rotina tem por finalidade imprimir um relatório com as contas contábeis cadastradas na tabela PlanoContas, em      *
    '*  duplicidade, ou seja , com o mesmo cdNivelcontabil, esse relatório deve ser validado e possíveis ajustes devem ser      *
    '*  feitos na carga específica que atualiza essa tabela.                                                                    *
    '*                                                                                                                          * 
    '****************************************************************************************************************************
    Private Sub ImprimeCriticaPlanoContas()
        Dim locSnp1 As DAORecordset

        locPrimeiraCritica = True
        ' GROUP BY with HAVING COUNT(*) > 1 returns only the cdNivelContabil values shared by two
        ' or more rows of DATAVIEW_CONTA_CONTABIL.
        glbSQL = "SELECT cdNivelcontabil FROM DATAVIEW_CONTA_CONTABIL"
        glbSQL = glbSQL & " GROUP BY cdNivelContabil"
        glbSQL = glbSQL & " HAVING COUNT(*) > 1"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpArquivo) Then
            Exit Sub
        End If

        Do Until snpArquivo.EOF()
            ' The header is written inside the loop, so nothing is printed when no code is
            ' duplicated.
            If locPrimeiraCritica Then
                locImprimiuCabecalho = True
                sugGravaLogStatusRel("====================================================================================================================================", False)
                sugGravaLogStatusRel("                               Crítica do Plano de Contas: ", False)
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel(" UG   Conta   Classificação             Descrição                                  Crítica", False)
                locPrimeiraCritica = False
            End If
            ' locLinha is blanked once per duplicated code. Each row of that group then writes
            ' over the same columns before being sent to sugGravaLogStatusRel.
            locLinha = String6(132, " ")
            glbSQL = "SELECT * FROM DATAVIEW_CONTA_CONTABIL"
            ' Appending "" turns a Null code into an empty string before Replace. Doubling single
            ' quotes keeps a code that contains a quote a valid SQL string literal.
            glbSQL = glbSQL & " WHERE cdNivelContabil = '" & Replace(snpArquivo!cdNivelContabil.Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " ORDER BY cdContaContabil"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, locSnp1) Then
                Exit Sub
            End If

            While Not locSnp1.EOF()
                supMontaLinha(locLinha, Format6(locSnp1!cdUGVinculada.Value, "0000", 0, 0), 4, "D", 2)
                supMontaLinha(locLinha, CStr(locSnp1!cdContaContabil.Value), 5, "D", 7)
                ' The classification width is the value's own length, so the whole code is written
                ' from column 15, under "Classificação".
                supMontaLinha(locLinha, CStr(locSnp1!cdNivelContabil.Value), Len6(locSnp1!cdNivelContabil.Value), "E", 15)
                ' The description is cut to 40 characters and starts at column 41, so it ends by
                ' column 80. This keeps it clear of the message at column 84, under "Crítica".
                supMontaLinha(locLinha, Left(locSnp1!dsConta.Value, 40), 40, "E", 41)
                supMontaLinha(locLinha, "Conta Contábil Cadastrada em duplicidade", 40, "E", 84)
                sugGravaLogStatusRel(locLinha, False)
                locSnp1.MoveNext()
            End While
            locSnp1.Close()
            snpArquivo.MoveNext()
        Loop
        snpArquivo.Close()
    End Sub

End Module
