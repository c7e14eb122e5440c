' Prints a fixed-width listing of the revenue and expense codes set up for the education spending
' report, in up to four sections: education revenues (Tipo 1), education expenses (Tipo 2), FUNDEB
' revenues (Tipo 7) and FUNDEB expenses (Tipo 8). One method runs a query per section and builds
' each output row in the form's shared locLinha buffer through supMontaLinha, then emits it with
' supImprimeLinha. A local locTitulo flag and the global glbSaltouPagina decide when a section
' banner and its column headers are printed. The expense sections rely on a subgroup service,
' which must initialize and return related subgroups whose ids are pasted into the SQL as an IN
' list. The global glbRelatorioCancelado is checked on every row.
Imports SULibrary
Imports SULibrary.JalbeniaInfra
Imports SULibrary.ContasPagarLibrary
Imports SULibrary.GeralLibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs four read-only queries in a fixed order and prints their rows section by section. It
    ''' never assigns a return value, so callers receive Nothing. Sections 2, 7 and 8 run only when
    ''' the subgroup service initializes and finds subgroups tied to revenues and additional
    ''' resources. Section 8 also needs the FUNDEB subgroup lookup to succeed. A recordset that
    ''' fails to open ends the method at that point, and no later section is printed.
    ''' </summary>
    Public Function funImprimeGastosEducacao()

        ' locRecordset serves sections 1 and 2; locRecordset1 serves sections 7 and 8.
        Dim locRecordset As DAORecordset
        Dim locRecordset1 As DAORecordset
        ' locTitulo = 1 means the current section's banner and headers are still pending. Each
        ' section sets it to 1 before its loop, and the first row clears it to 0.
        Dim locTitulo As Short = 1

        ' locLinha is a field of the form, not a local. Filling it with 132 spaces gives
        ' supMontaLinha a fixed-width blank line to write fields into. It is blanked again before
        ' section 7.
        locLinha = String6(132, " ")

        ' Section 1 query: the nested iif, evaluated by the database, turns idNivel into a label
        ' column named Descricao. For example, idNivel = 9 yields 'Aplic. Financ. de Recursos do
        ' FNDE', and a value outside 1–16 falls through to a single space.
        glbSQL = "SELECT    dnr.cdNaturezaReceita, "
        glbSQL = glbSQL & " dnr.dsNaturezaReceita,  "
        glbSQL = glbSQL & " Receita.cdReceita, "
        glbSQL = glbSQL & " iif(idNivel=1, 'Transferências (15% Retido)', "
        glbSQL = glbSQL & " iif(idNivel=2, 'Próprias e Outras Transferências', "
        glbSQL = glbSQL & " iif(idNivel=3, 'Contrib.Social do Salário Educação', "
        glbSQL = glbSQL & " iif(idNivel=4, 'Outras transferências do FNDE', "
        glbSQL = glbSQL & " iif(idNivel=5, 'Transferências de Convênios Dest. Educação',"
        glbSQL = glbSQL & " iif(idNivel=6, 'Receita Operação Crédito', "
        glbSQL = glbSQL & " iif(idNivel=7, 'Outras Receitas Vinculadas', "
        glbSQL = glbSQL & " iif(idNivel=8, 'Transferências (Novas retenções MP 339/2006)', "
        glbSQL = glbSQL & " iif(idNivel=9, 'Aplic. Financ. de Recursos do FNDE', "
        glbSQL = glbSQL & " iif(idNivel=10,'Aplic. Financ. de Recursos de Convênios', "
        glbSQL = glbSQL & " iif(idNivel=11,'Aplic. Financ. de Outros Recursos da Educação', "
        glbSQL = glbSQL & " iif(idNivel=12,'Transferências Diretas do FNDE - PDDE', "
        glbSQL = glbSQL & " iif(idNivel=13,'Transferências Diretas do FNDE - PNAE', "
        glbSQL = glbSQL & " iif(idNivel=14,'Transferências Diretas do FNDE - PNATE', "
        glbSQL = glbSQL & " iif(idNivel=15,'Aplic. Financ. do Salário Educação', "
        glbSQL = glbSQL & " iif(idNivel=16,'Receita de Royalties Destinados à Educação', "
        glbSQL = glbSQL & "' ')))))))))) As Descricao "
        ' Implicit joins tie each revenue to its nature view row and to its RelGastosEducacao
        ' entry. The match uses both the reduced code and the management unit, so an entry for
        ' another unit with the same code does not match.
        glbSQL = glbSQL & " FROM  Receita, RelGastosEducacao, DATAVIEW_NATUREZA_RECEITA dnr "
        glbSQL = glbSQL & " WHERE Receita.idNaturezaReceita = dnr.idNaturezaReceita"
        glbSQL = glbSQL & "  AND  Receita.cdReceita = RelGastosEducacao.cdReduzido"
        glbSQL = glbSQL & "  AND  Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora"
        ' Only idTipo 1 entries of management units below 9998 are kept, and rows come out in
        ' revenue-code order.
        glbSQL = glbSQL & "  AND  RelGastosEducacao.cdUnidadeGestora < 9998"
        glbSQL = glbSQL & "  AND  RelGastosEducacao.idTipo = 1"
        glbSQL = glbSQL & " ORDER BY Receita.cdReceita"
        ' supCreateRecordset returns False when the query cannot be opened. The method then exits
        ' before printing any section.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SOMENTE_LEITURA, glbPlataforma, locRecordset) Then
            Exit Function
        End If

        ' Each pass prints one revenue row. Leaving on cancel does not skip the later sections:
        ' their queries still run, but each of their loops exits on its first cancel check, so
        ' nothing more is printed.
        Do While Not locRecordset.EOF

            If glbRelatorioCancelado Then Exit Do

            ' While locTitulo is still 1, the section banner is built and printed before the first
            ' row of the section.
            If locTitulo = 1 Then
                supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131, "E", 1)
                supImprimeLinha("", "")
                supImprimeLinha("", "")
                supMontaLinha(locLinha, "Tipo 1 - Receitas Educação", 28, "E", 1)
                supImprimeLinha(locLinha, "<N>")

            End If

            ' Traced cases: the first row with no page break (locTitulo 1, glbSaltouPagina False)
            ' prints the headers here and clears locTitulo. The first row right after a page break
            ' takes the ElseIf with locTitulo still 1, so the banner is not printed twice. A later
            ' row after a page break (locTitulo 0) reprints both the banner and the headers. Any
            ' other row prints no header.
            If (Not glbSaltouPagina And locTitulo = 1) Then
                locTitulo = 0
                supImprimeLinha("", "")
                supMontaLinha(locLinha, "Código", 6, "E", 1)
                supMontaLinha(locLinha, "Natureza", 25, "E", 11)
                supMontaLinha(locLinha, "Descrição", 60, "E", 45)
                supMontaLinha(locLinha, "Tipo", 10, "E", 87)
                supImprimeLinha(locLinha, "")
                supImprimeLinha(locLinha, "")
            ElseIf glbSaltouPagina Then
                If locTitulo = 0 Then
                    supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131, "E", 1)
                    supImprimeLinha("", "")
                    supImprimeLinha("", "")
                    supMontaLinha(locLinha, "Tipo 1 - Receitas Educação", 28, "E", 1)
                    supImprimeLinha(locLinha, "<N>")
                End If
                locTitulo = 0
                supImprimeLinha("", "")
                supMontaLinha(locLinha, "Código", 6, "E", 1)
                supMontaLinha(locLinha, "Natureza", 30, "E", 11)
                supMontaLinha(locLinha, "Descrição", 60, "E", 45)
                supMontaLinha(locLinha, "Tipo", 10, "E", 97)
                supImprimeLinha(locLinha, "")
                supImprimeLinha("", "")
            End If

            ' Data row: revenue code, nature code, nature description cut to 40 characters by
            ' Strings.Left, and the iif label. MoveNext must stay last in the loop, or it never
            ' reaches EOF.
            supMontaLinha(locLinha, CStr(locRecordset("cdReceita").Value), 5, "D", 1)
            supMontaLinha(locLinha, CStr(locRecordset("cdNaturezaReceita").Value), 30, "E", 11)
            supMontaLinha(locLinha, Strings.Left(CStr(locRecordset("dsNaturezaReceita").Value), 40), 40, "E", 45)
            supMontaLinha(locLinha, CStr(locRecordset("Descricao").Value), 45, "E", 87)
            supImprimeLinha(locLinha, "")
            locRecordset.MoveNext()
        Loop

        ' Closing here frees locRecordset for reuse by the section 2 query.
        locRecordset.Close()

        ' The service decides which expense subgroups count for education. The collection it fills
        ' is reused by both expense sections. objGrupoDesp and objTipoEnsino receive one lookup
        ' result per printed row.
        Dim objGestaoSubgrupoDespEducServico As New clsSubGrupoDespesaEducServico
        Dim objGrupoDesp As New clsSubGrupoDespesaEducacao
        Dim objColecaoSubgruposDespEducacao As IColecao = New Colecao
        Dim objTipoEnsino As New clsTipoEnsino

        ' If Inicializar fails, sections 2, 7 and 8 are all skipped, and control falls through to
        ' the release of the objects at the end.
        If objGestaoSubgrupoDespEducServico.Inicializar() Then

            ' Fills the collection with the subgroups tied to revenues and additional resources. A
            ' False result also skips section 7, which sits inside this block even though its
            ' query never uses the collection.
            If objGestaoSubgrupoDespEducServico.ObterSubGruposRelacionadosReceitasERecursosAdicionais(objColecaoSubgruposDespEducacao) Then

                ' Section 2 query: ordinary and secondary expenses linked through the
                ' GRUPO_DESPESA tables to a teaching-type subgroup whose ID is in the service's
                ' list. The one-letter aliases A to M name the functional code parts and the
                ' category levels that the print code reads back below.
                locTitulo = 1
                glbSQL = "         SELECT Despesa.cdDespesa, cdOrgao, cdUnidade, Despesa.cdFuncao As A, Despesa.cdPrograma As B, "
                glbSQL = glbSQL & "       cdSubprograma As C, cdDestino As D, cdProjetoAtividade As E,    "
                glbSQL = glbSQL & "       cdSubprojetoSubatividade As F, Despesa.cdCategoriaNivel1 As G,  "
                glbSQL = glbSQL & "       Despesa.cdCategoriaNivel2 As H, Despesa.cdCategoriaNivel3 As I, "
                glbSQL = glbSQL & "       Despesa.cdCategoriaNivel4 As J, Despesa.cdCategoriaNivel5 As K, "
                glbSQL = glbSQL & "       Despesa.cdCategoriaNivel6 As L, Despesa.cdCategoriaNivel7 As M, dsNaturezaDespesa dsCatEconomica, "
                glbSQL = glbSQL & "       TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO "
                glbSQL = glbSQL & "FROM   Despesa, DATAVIEW_NATUREZA_DESPESA, GRUPO_DESPESA, DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA "
                glbSQL = glbSQL & "WHERE  Despesa.idNaturezaDespesa = DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa "
                glbSQL = glbSQL & " AND   Despesa.cdUnidadeGestora < 9998 "
                glbSQL = glbSQL & " AND   GRUPO_DESPESA.CD_DESPESA = Despesa.cdDespesa "
                glbSQL = glbSQL & " AND   TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO "
                ' The service turns the collection into the IN list text. The same call is
                ' repeated for the second half of the UNION so that both halves filter on the same
                ' subgroups.
                glbSQL = glbSQL & " AND   TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO IN (" & objGestaoSubgrupoDespEducServico.ObterListaSubgrupoEducacao(objColecaoSubgruposDespEducacao) & ")"
                ' UNION merges Despesa and DespesaSecundaria rows and drops exact duplicates. The
                ' result takes its column names from the first SELECT, so secondary expense codes
                ' are read back as cdDespesa. There is no ORDER BY.
                glbSQL = glbSQL & "UNION  "
                glbSQL = glbSQL & "SELECT cdDespesaSecundaria, cdOrgao, cdUnidade, DespesaSecundaria.cdFuncao As A, DespesaSecundaria.cdPrograma As B, "
                glbSQL = glbSQL & "       cdSubprograma As C, cdDestino As D, cdProjetoAtividade As E, "
                glbSQL = glbSQL & "       cdSubprojetoSubatividade As F, DespesaSecundaria.cdCategoriaNivel1 As G, "
                glbSQL = glbSQL & "       DespesaSecundaria.cdCategoriaNivel2 As H, DespesaSecundaria.cdCategoriaNivel3 As I, "
                glbSQL = glbSQL & "       DespesaSecundaria.cdCategoriaNivel4 As J, DespesaSecundaria.cdCategoriaNivel5 As K, "
                glbSQL = glbSQL & "       DespesaSecundaria.cdCategoriaNivel6 As L, DespesaSecundaria.cdCategoriaNivel7 As M, dsNaturezaDespesa dsCatEconomica, "
                glbSQL = glbSQL & "       TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO "
                glbSQL = glbSQL & "FROM   DespesaSecundaria, DATAVIEW_NATUREZA_DESPESA, GRUPO_DESPESA_SECUNDARIA, DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA "
                glbSQL = glbSQL & "WHERE  DespesaSecundaria.idNaturezaDespesa = DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa "
                glbSQL = glbSQL & " AND   DespesaSecundaria.cdUnidadeGestora < 9998 "
                glbSQL = glbSQL & " AND   GRUPO_DESPESA_SECUNDARIA.CD_DESPESA_SECUNDARIA = DespesaSecundaria.cdDespesaSecundaria "
                glbSQL = glbSQL & " AND   TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = GRUPO_DESPESA_SECUNDARIA.ID_TIPO_ENSINO_SUBGRUPO "
                glbSQL = glbSQL & " AND   TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO IN (" & objGestaoSubgrupoDespEducServico.ObterListaSubgrupoEducacao(objColecaoSubgruposDespEducacao) & ")"

                ' On failure the method exits, and sections 7 and 8 are not reached.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SOMENTE_LEITURA, glbPlataforma, locRecordset) Then
                    Exit Function
                End If

                ' Same per-row pattern as section 1: cancel check, banner while locTitulo is 1,
                ' headers on the first row or after a page break, then the data row.
                While Not locRecordset.EOF

                    If glbRelatorioCancelado Then Exit While

                    If locTitulo = 1 Then
                        supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131, "E", 1)
                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        supMontaLinha(locLinha, "Tipo 2 - Despesas Educação", 28, "E", 1)
                        supImprimeLinha(locLinha, "<N>")
                    End If

                    ' First-page header for the expense columns, laid out in the same column order
                    ' as the data row below.
                    If (Not glbSaltouPagina And locTitulo = 1) Then
                        locTitulo = 0
                        supImprimeLinha("", "")
                        supMontaLinha(locLinha, "Código", 6, "E", 1)
                        supMontaLinha(locLinha, "Orgão", 5, "E", 8)
                        supMontaLinha(locLinha, "Funcional", 10, "E", 15)
                        supMontaLinha(locLinha, "Proj/Ativ.", 10, "E", 27)
                        supMontaLinha(locLinha, "Categoria", 20, "E", 39)
                        supMontaLinha(locLinha, "Descrição", 50, "E", 57)
                        supMontaLinha(locLinha, "Tipo", 20, "E", 88)
                        supImprimeLinha(locLinha, "")
                        supImprimeLinha("", "")
                    ElseIf glbSaltouPagina Then
                        If locTitulo = 0 Then
                            supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131, "E", 1)
                            supImprimeLinha("", "")
                            supImprimeLinha("", "")
                            supMontaLinha(locLinha, "Tipo 2 - Despesas Educação", 28, "E", 1)
                            supImprimeLinha(locLinha, "<N>")
                        End If
                        locTitulo = 0
                        supImprimeLinha("", "")
                        supMontaLinha(locLinha, "Código", 6, "E", 1)
                        supMontaLinha(locLinha, "Orgão", 5, "E", 8)
                        supMontaLinha(locLinha, "Funcional", 10, "E", 15)
                        supMontaLinha(locLinha, "Proj/Ativ.", 10, "E", 27)
                        supMontaLinha(locLinha, "Categoria", 20, "E", 39)
                        supMontaLinha(locLinha, "Descrição", 50, "E", 57)
                        supMontaLinha(locLinha, "Tipo", 27, "E", 88)
                        supImprimeLinha(locLinha, "")
                        supImprimeLinha("", "")
                    End If

                    ' Code parts are left-padded with zeros by String6(width - length, "0").
                    ' Example: cdOrgao 5 gives Str6 ' 5', Trim gives '5', the length is 1, so one
                    ' '0' is prepended and a '.' appended, giving '05.'. A value that already has
                    ' two digits gets no padding. Órgão 5 and unidade 3 print together as '05.03'.
                    supMontaLinha(locLinha, CStr(locRecordset("cdDespesa").Value), 5, "D", 1)
                    supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset("cdOrgao").Value))), "0") & Trim(Str6(locRecordset("cdOrgao").Value)) & ".", 3, "D", 8)
                    supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset("cdUnidade").Value))), "0") & Trim(Str6(locRecordset("cdUnidade").Value)), 2, "D", 11)
                    supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset("a").Value))), "0") & Trim(Str6(locRecordset("a").Value)) & ".", 3, "D", 15)

                    ' glbPortaria42 = 1 selects the short layout: program padded to 2 digits and
                    ' subprogram to 3, so 4 and 12 print '04.012'. Otherwise program takes 3
                    ' digits and subprogram 4, giving '004.0012', and the subprogram column moves
                    ' from 21 to 22 to make room for the extra digit.
                    If glbPortaria42 = 1 Then
                        supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset("B").Value))), "0") & Trim(Str6(locRecordset("B").Value)) & ".", 3, "D", 18)
                        supMontaLinha(locLinha, String6(3 - Len6(Trim(Str6(locRecordset("c").Value))), "0") & Trim(Str6(locRecordset("c").Value)), 3, "D", 21)
                    Else
                        supMontaLinha(locLinha, String6(3 - Len6(Trim(Str6(locRecordset("B").Value))), "0") & Trim(Str6(locRecordset("B").Value)) & ".", 4, "D", 18)
                        supMontaLinha(locLinha, String6(4 - Len6(Trim(Str6(locRecordset("c").Value))), "0") & Trim(Str6(locRecordset("c").Value)), 4, "D", 22)
                    End If

                    ' Destino is printed unpadded with a trailing dot. Project/activity and
                    ' subproject/subactivity are padded to 3 digits each, so 7 and 1 give
                    ' '007.001'.
                    supMontaLinha(locLinha, Trim(Str6(locRecordset("D").Value)) & ".", 2, "D", 27)
                    supMontaLinha(locLinha, String6(3 - Len6(Trim(Str6(locRecordset("E").Value))), "0") & Trim(Str6(locRecordset("E").Value)) & ".", 4, "D", 29)
                    supMontaLinha(locLinha, String6(3 - Len6(Trim(Str6(locRecordset("f").Value))), "0") & Trim(Str6(locRecordset("f").Value)), 3, "D", 33)
                    ' Category levels 1 and 2 (G, H) go through Str6 without trimming or padding.
                    ' Levels 3 to 7 are padded to two digits, so a level-3 value of 9 prints '09'.
                    supMontaLinha(locLinha, Str6(locRecordset("G").Value), 2, "E", 38)
                    supMontaLinha(locLinha, Str6(locRecordset("H").Value), 2, "E", 40)
                    supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset("i").Value))), "0") & Trim(Str6(locRecordset("i").Value)), 2, "E", 43)
                    supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset("j").Value))), "0") & Trim(Str6(locRecordset("j").Value)), 2, "E", 45)
                    supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset("K").Value))), "0") & Trim(Str6(locRecordset("K").Value)), 2, "D", 47)
                    supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset("L").Value))), "0") & Trim(Str6(locRecordset("L").Value)), 2, "D", 49)
                    supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset("m").Value))), "0") & Trim(Str6(locRecordset("m").Value)), 2, "D", 51)
                    ' Only the first 29 characters of the nature description are kept by Mid,
                    ' inside a 40-wide field.
                    supMontaLinha(locLinha, Mid(CStr(locRecordset("dsCatEconomica").Value), 1, 29), 40, "E", 57)
                    ' The subgroup label comes from a per-row lookup by ID_SUBGRUPO. CShort
                    ' requires the id to fit a 16-bit integer. When the lookup returns False,
                    ' nothing is written at column 88 for this row.
                    If objGestaoSubgrupoDespEducServico.ObterSubGrupoPorID(CShort(locRecordset("ID_SUBGRUPO").Value), objGrupoDesp) Then
                        supMontaLinha(locLinha, objGrupoDesp.Descricao, 45, "E", 88)
                    End If
                    supImprimeLinha(locLinha, "")

                    locRecordset.MoveNext()

                End While

                ' Section 2 is done, and locRecordset is no longer used after this point.
                locRecordset.Close()

                ' Section 7 starts: locTitulo goes back to 1, and locLinha is blanked so that no
                ' section 2 text is left in the buffer.
                locTitulo = 1

                locLinha = String6(132, " ")

                ' FUNDEB revenue query: RelGastosEducacao entries with idTipo 7, with no
                ' management-unit limit. It returns the raw idNivel rather than a label, because
                ' the label depends on the fiscal year and is chosen in code below.
                glbSQL = "SELECT    dnr.cdNaturezaReceita, "
                glbSQL = glbSQL & " dnr.dsNaturezaReceita, Receita.cdReceita, idNivel "
                glbSQL = glbSQL & " FROM  Receita, RelGastosEducacao, DATAVIEW_NATUREZA_RECEITA dnr "
                glbSQL = glbSQL & " WHERE Receita.idNaturezaReceita = dnr.idNaturezaReceita "
                glbSQL = glbSQL & "  AND  Receita.cdReceita = RelGastosEducacao.cdReduzido "
                glbSQL = glbSQL & "  AND  RelGastosEducacao.idTipo = 7 "
                glbSQL = glbSQL & "  AND  Receita.cdUnidadeGestora = RelGastosEducacao.cdUnidadeGestora "
                glbSQL = glbSQL & " ORDER BY Receita.cdReceita "

                ' On failure the mouse pointer is set back to the default before the method exits.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SOMENTE_LEITURA, glbPlataforma, locRecordset1) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If

                While Not locRecordset1.EOF

                    If glbRelatorioCancelado Then Exit While

                    ' In this section and in section 8, the printing calls around the banner
                    ' receive locLinha rather than an empty string, so they print whatever the
                    ' buffer holds at that moment.
                    If locTitulo = 1 Then
                        supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131, "E", 1)
                        supImprimeLinha(locLinha, "")
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Tipo 7 - Receitas FUNDEB", 28, "E", 1)
                        supImprimeLinha(locLinha, "<N>")
                    End If

                    ' Same header decision as in section 1. The FUNDEB layout adds a numeric level
                    ' column at 97 and its label column at 103.
                    If (Not glbSaltouPagina And locTitulo = 1) Then
                        locTitulo = 0
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Código", 6, "E", 1)
                        supMontaLinha(locLinha, "Natureza", 25, "E", 11)
                        supMontaLinha(locLinha, "Descrição", 60, "E", 45)
                        supMontaLinha(locLinha, "Tipo", 5, "E", 97)
                        supMontaLinha(locLinha, "Descrição", 9, "E", 103)
                        supImprimeLinha(locLinha, "")
                        supImprimeLinha(locLinha, "")
                    ElseIf glbSaltouPagina Then
                        If locTitulo = 0 Then
                            supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131, "E", 1)
                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")
                            supMontaLinha(locLinha, "Tipo 7 - Receitas FUNDEB", 28, "E", 1)
                            supImprimeLinha(locLinha, "<N>")
                        End If
                        locTitulo = 0
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "Código", 6, "E", 1)
                        supMontaLinha(locLinha, "Natureza", 25, "E", 11)
                        supMontaLinha(locLinha, "Descrição", 60, "E", 30)
                        supMontaLinha(locLinha, "Tipo", 5, "E", 97)
                        supMontaLinha(locLinha, "Descrição", 9, "E", 103)
                        supImprimeLinha(locLinha, "")
                        supImprimeLinha(locLinha, "")
                    End If

                    ' Data row: the description is cut to 50 characters by Mid inside a 60-wide
                    ' field, and idNivel is printed as a number before its label.
                    supMontaLinha(locLinha, CStr(locRecordset1("cdReceita").Value), 5, "D", 1)
                    supMontaLinha(locLinha, CStr(locRecordset1("cdNaturezaReceita").Value), 25, "E", 11)
                    supMontaLinha(locLinha, Mid(CStr(locRecordset1("dsNaturezaReceita").Value), 1, 50), 60, "E", 45)
                    supMontaLinha(locLinha, CStr(locRecordset1("idNivel").Value), 4, "D", 97)

                    ' glbExercicio chooses the label set. Before 2021 only idNivel 1–5 get a
                    ' label. From 2021, levels 3 and 5 carry ' - VAAF' and levels 6 and 7 get the
                    ' ' - VAAT' labels. Example: idNivel 3 prints 'Compl. Recursos' for 2020 and
                    ' 'Compl. Recursos - VAAF' for 2021. Each width argument equals its label's
                    ' length, e.g. 22 for 'Compl. Recursos - VAAF'.
                    If glbExercicio < 2021 Then
                        If locRecordset1("idNivel").Value = 1 Then
                            supMontaLinha(locLinha, "Transferências", 14, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 2 Then
                            supMontaLinha(locLinha, "Rentabilidade Transf.", 21, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 3 Then
                            supMontaLinha(locLinha, "Compl. Recursos", 15, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 4 Then
                            supMontaLinha(locLinha, "Cancel. Restos", 14, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 5 Then
                            supMontaLinha(locLinha, "Rentab.Compl.Recursos", 21, "D", 103)
                        End If
                    Else
                        If locRecordset1("idNivel").Value = 1 Then
                            supMontaLinha(locLinha, "Transferências", 14, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 2 Then
                            supMontaLinha(locLinha, "Rentabilidade Transf.", 21, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 3 Then
                            supMontaLinha(locLinha, "Compl. Recursos - VAAF", 22, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 4 Then
                            supMontaLinha(locLinha, "Cancel. Restos", 14, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 5 Then
                            supMontaLinha(locLinha, "Rentab.Compl.Recursos - VAAF", 28, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 6 Then
                            supMontaLinha(locLinha, "Compl. Recursos - VAAT", 22, "D", 103)
                        ElseIf locRecordset1("idNivel").Value = 7 Then
                            supMontaLinha(locLinha, "Rentab.Compl.Recursos - VAAT", 28, "D", 103)
                        End If
                    End If

                    supImprimeLinha(locLinha, "")

                    locRecordset1.MoveNext()

                End While

                ' locRecordset1 is closed here so the section 8 query can reopen it.
                locRecordset1.Close()

                ' Refills the same collection with the FUNDEB-related subgroups, replacing the
                ' revenue-related ones used by section 2. If this returns False, section 8 is
                ' skipped.
                If objGestaoSubgrupoDespEducServico.ObterSubGruposRelacionadosFundeb(objColecaoSubgruposDespEducacao) Then

                    ' Section 8 query mirrors section 2 but reads the _DETALHADA view, which also
                    ' supplies ID_TIPO_ENSINO and DS_SUBGRUPO for each row. It has no
                    ' cdUnidadeGestora limit, and it aliases the secondary code explicitly as
                    ' cdDespesa.
                    glbSQL = " SELECT Despesa.cdDespesa, cdOrgao, cdUnidade, Despesa.cdFuncao As A, Despesa.cdPrograma As B, "
                    glbSQL = glbSQL & "        cdSubprograma As C, cdDestino As D, cdProjetoAtividade As E, "
                    glbSQL = glbSQL & "        cdSubprojetoSubatividade As F, Despesa.cdCategoriaNivel1 As G, "
                    glbSQL = glbSQL & "        Despesa.cdCategoriaNivel2 As H, Despesa.cdCategoriaNivel3 As I, "
                    glbSQL = glbSQL & "        Despesa.cdCategoriaNivel4 As J, Despesa.cdCategoriaNivel5 As K, "
                    glbSQL = glbSQL & "        Despesa.cdCategoriaNivel6 As L, Despesa.cdCategoriaNivel7 As M, dsNaturezaDespesa dsCatEconomica, "
                    glbSQL = glbSQL & "        TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO, "
                    glbSQL = glbSQL & "        TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO,  "
                    glbSQL = glbSQL & "        TIPO_ENSINO_SUBGRUPO_DESPESA.DS_SUBGRUPO"
                    glbSQL = glbSQL & " FROM   Despesa, DATAVIEW_NATUREZA_DESPESA, GRUPO_DESPESA, DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TIPO_ENSINO_SUBGRUPO_DESPESA "
                    glbSQL = glbSQL & " WHERE  Despesa.idNaturezaDespesa = DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa"
                    glbSQL = glbSQL & "  AND   GRUPO_DESPESA.CD_DESPESA = Despesa.cdDespesa "
                    glbSQL = glbSQL & "  AND   TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO "
                    glbSQL = glbSQL & "  AND   TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO IN (" & objGestaoSubgrupoDespEducServico.ObterListaSubgrupoEducacao(objColecaoSubgruposDespEducacao) & ")"

                    ' UNION removes duplicate rows across the two halves. With no ORDER BY, the
                    ' row order is left to the database.
                    glbSQL = glbSQL & " UNION  "

                    glbSQL = glbSQL & " SELECT DespesaSecundaria.cdDespesaSecundaria AS cdDespesa, cdOrgao, cdUnidade, DespesaSecundaria.cdFuncao As A, DespesaSecundaria.cdPrograma As B, "
                    glbSQL = glbSQL & "        cdSubprograma As C, cdDestino As D, cdProjetoAtividade As E, "
                    glbSQL = glbSQL & "        cdSubprojetoSubatividade As F, DespesaSecundaria.cdCategoriaNivel1 As G, "
                    glbSQL = glbSQL & "        DespesaSecundaria.cdCategoriaNivel2 As H, DespesaSecundaria.cdCategoriaNivel3 As I, "
                    glbSQL = glbSQL & "        DespesaSecundaria.cdCategoriaNivel4 As J, DespesaSecundaria.cdCategoriaNivel5 As K, "
                    glbSQL = glbSQL & "        DespesaSecundaria.cdCategoriaNivel6 As L, DespesaSecundaria.cdCategoriaNivel7 As M, dsNaturezaDespesa dsCatEconomica, "
                    glbSQL = glbSQL & "        TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO, "
                    glbSQL = glbSQL & "        TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO,  "
                    glbSQL = glbSQL & "        TIPO_ENSINO_SUBGRUPO_DESPESA.DS_SUBGRUPO"
                    glbSQL = glbSQL & " FROM   DespesaSecundaria, DATAVIEW_NATUREZA_DESPESA, GRUPO_DESPESA_SECUNDARIA, DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TIPO_ENSINO_SUBGRUPO_DESPESA "
                    glbSQL = glbSQL & " WHERE  DespesaSecundaria.idNaturezaDespesa = DATAVIEW_NATUREZA_DESPESA.idNaturezaDespesa "
                    glbSQL = glbSQL & "  AND   GRUPO_DESPESA_SECUNDARIA.CD_DESPESA_SECUNDARIA = DespesaSecundaria.cdDespesaSecundaria "
                    glbSQL = glbSQL & "  AND   TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = GRUPO_DESPESA_SECUNDARIA.ID_TIPO_ENSINO_SUBGRUPO "
                    glbSQL = glbSQL & "  AND   TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO IN (" & objGestaoSubgrupoDespEducServico.ObterListaSubgrupoEducacao(objColecaoSubgruposDespEducacao) & ")"

                    ' On failure the mouse pointer is reset and the method exits without releasing
                    ' the service objects below.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SOMENTE_LEITURA, glbPlataforma, locRecordset1) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If

                    ' Set after the query, so the section 8 banner prints on its first row.
                    locTitulo = 1

                    While Not locRecordset1.EOF

                        If glbRelatorioCancelado Then Exit While

                        If locTitulo = 1 Then
                            supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131, "E", 1)
                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")
                            supMontaLinha(locLinha, "Tipo 8 - Despesas FUNDEB", 28, "E", 1)
                            supImprimeLinha(locLinha, "<N>")
                        End If

                        ' Same header decision as in the earlier sections, with columns shifted
                        ' right to fit the data positions below.
                        If (Not glbSaltouPagina And locTitulo = 1) Then
                            locTitulo = 0
                            supImprimeLinha(locLinha, "")
                            supMontaLinha(locLinha, "Código", 6, "E", 1)
                            supMontaLinha(locLinha, "Órgão", 5, "E", 10)
                            supMontaLinha(locLinha, "Funcional", 9, "E", 18)
                            supMontaLinha(locLinha, "Proj/Atv.", 9, "E", 30)
                            supMontaLinha(locLinha, "Categoria", 9, "E", 42)
                            supMontaLinha(locLinha, "Descrição", 9, "E", 58)
                            supMontaLinha(locLinha, "Tipo", 5, "E", 100)
                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")
                        ElseIf glbSaltouPagina Then
                            If locTitulo = 0 Then
                                supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131, "E", 1)
                                supImprimeLinha(locLinha, "")
                                supImprimeLinha(locLinha, "")
                                supMontaLinha(locLinha, "Tipo 8 - Despesas FUNDEB", 28, "E", 1)
                                supImprimeLinha(locLinha, "<N>")
                            End If
                            locTitulo = 0
                            supImprimeLinha(locLinha, "")
                            supMontaLinha(locLinha, "Código", 6, "E", 1)
                            supMontaLinha(locLinha, "Órgão", 5, "E", 10)
                            supMontaLinha(locLinha, "Funcional", 9, "E", 18)
                            supMontaLinha(locLinha, "Proj/Atv.", 9, "E", 30)
                            supMontaLinha(locLinha, "Categoria", 9, "E", 42)
                            supMontaLinha(locLinha, "Descrição", 9, "E", 58)
                            supMontaLinha(locLinha, "Tipo", 5, "E", 100)
                            supImprimeLinha(locLinha, "")
                            supImprimeLinha(locLinha, "")
                        End If

                        ' Same zero padding as section 2, but every field uses 'E' and the columns
                        ' start further right, with órgão at 10 instead of 8.
                        supMontaLinha(locLinha, CStr(locRecordset1("cdDespesa").Value), 5, "D", 1)
                        supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset1("cdOrgao").Value))), "0") & Trim(Str6(locRecordset1("cdOrgao").Value)) & ".", 3, "E", 10)
                        supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset1("cdUnidade").Value))), "0") & Trim(Str6(locRecordset1("cdUnidade").Value)), 2, "E", 13)
                        supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset1("a").Value))), "0") & Trim(Str6(locRecordset1("a").Value)) & ".", 3, "E", 18)
                        ' Same glbPortaria42 switch as section 2: the subgroup column moves from
                        ' 24 to 25 when program and subprogram use 3 and 4 digits.
                        If glbPortaria42 = 1 Then
                            supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset1("B").Value))), "0") & Trim(Str6(locRecordset1("B").Value)) & ".", 3, "E", 21)
                            supMontaLinha(locLinha, String6(3 - Len6(Trim(Str6(locRecordset1("c").Value))), "0") & Trim(Str6(locRecordset1("c").Value)), 3, "E", 24)
                        Else
                            supMontaLinha(locLinha, String6(3 - Len6(Trim(Str6(locRecordset1("B").Value))), "0") & Trim(Str6(locRecordset1("B").Value)) & ".", 4, "E", 21)
                            supMontaLinha(locLinha, String6(4 - Len6(Trim(Str6(locRecordset1("c").Value))), "0") & Trim(Str6(locRecordset1("c").Value)), 4, "E", 25)
                        End If

                        supMontaLinha(locLinha, Trim(Str6(locRecordset1("D").Value)) & ".", 2, "E", 30)
                        supMontaLinha(locLinha, String6(3 - Len6(Trim(Str6(locRecordset1("E").Value))), "0") & Trim(Str6(locRecordset1("E").Value)) & ".", 4, "E", 32)
                        supMontaLinha(locLinha, String6(3 - Len6(Trim(Str6(locRecordset1("f").Value))), "0") & Trim(Str6(locRecordset1("f").Value)), 3, "E", 36)
                        supMontaLinha(locLinha, Str6(locRecordset1("G").Value), 2, "E", 41)
                        supMontaLinha(locLinha, Str6(locRecordset1("H").Value), 2, "E", 43)
                        supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset1("i").Value))), "0") & Trim(Str6(locRecordset1("i").Value)), 2, "E", 46)
                        supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset1("j").Value))), "0") & Trim(Str6(locRecordset1("j").Value)), 2, "E", 48)
                        supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset1("K").Value))), "0") & Trim(Str6(locRecordset1("K").Value)), 2, "E", 50)
                        supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset1("L").Value))), "0") & Trim(Str6(locRecordset1("L").Value)), 2, "E", 52)
                        supMontaLinha(locLinha, String6(2 - Len6(Trim(Str6(locRecordset1("m").Value))), "0") & Trim(Str6(locRecordset1("m").Value)), 2, "E", 54)
                        ' The nature description keeps 40 characters here. The subgroup text comes
                        ' straight from DS_SUBGRUPO, cut to 32 characters, instead of from the
                        ' service lookup used in section 2.
                        supMontaLinha(locLinha, Strings.Left(CStr(locRecordset1("dsCatEconomica").Value), 40), 40, "E", 58)
                        supMontaLinha(locLinha, Strings.Left(CStr(locRecordset1("DS_SUBGRUPO").Value), 32), 32, "E", 100)
                        ' Each expense produces two printed lines: this one, then a second line
                        ' that carries the teaching-type description at column 88.
                        supImprimeLinha(locLinha, "")
                        ' A null id_tipo_ensino writes an empty string and skips CShort, which
                        ' cannot convert a null value. When the lookup by id returns False,
                        ' nothing new is written at column 88.
                        If IsNull(locRecordset1("id_tipo_ensino").Value) Then
                            supMontaLinha(locLinha, "", 45, "E", 88)
                        ElseIf objGestaoSubgrupoDespEducServico.ObterTiposEnsinoPorId(CShort(locRecordset1("id_tipo_ensino").Value), objTipoEnsino) Then
                            supMontaLinha(locLinha, objTipoEnsino.Descricao, 45, "E", 88)
                        End If
                        supImprimeLinha(locLinha, "")

                        locRecordset1.MoveNext()

                    End While

                    locRecordset1.Close()

                End If

            End If

        End If

        ' References are dropped only on this normal path; every Exit Function above leaves
        ' without reaching these lines.
        objGestaoSubgrupoDespEducServico = Nothing
        objColecaoSubgruposDespEducacao = Nothing
        objGrupoDesp = Nothing
        objTipoEnsino = Nothing

    End Function

End Class
