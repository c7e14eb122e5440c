' Exports the table of accounting events to an Excel sheet through the SULibrary XLS helpers, with
' one block per event and its debit and credit postings side by side across 16 columns.
' ImprimeEventoXLSAudesp reads the form-level recordset snpRelatorio, which must already be open,
' and starts a new event block whenever the formatted event code changes, so rows of one event
' must arrive together. For each row it looks up the debit and credit accounts with separate
' queries through supCreateRecordset into the shared glbSnapShot, closing it before the next
' query. The form-level row counter locXLS drives every cell write and moves forward only through
' supXLSPulaLinha.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUREPORT
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Writes the headings, then one line per posting row of snpRelatorio, then the footer and page
    ''' setup; if initialization or any lookup query fails, the routine returns at once and none of
    ''' the later steps, finalization included, run.
    ''' </summary>
    Private Sub ImprimeEventoXLSAudesp()

        Dim locFormula As String
        Dim locQuebraPagina As Boolean

        Dim locDescricaoSubItem As String
        Dim locIdTipoEventoOperacao As Short
        Dim locLinha As Short

        Dim locIdPlano As Integer

        'Inicialização

        locIdPlano = glbParametroDTO.idPlanoPadrao
        ' Starting empty makes the first record always open a new event block, and the test at the
        ' top of the loop uses this empty value to skip the separator row before the first event.
        locEvento = ""
        ' Font size passed to every cell written below except the two trailing comment lines.
        locFonte = 8

        'Definição de formatação das colunas
        locFormula = ""
        ' supXLSInicializaRelatorio reads this tag string; the right header holds the page-number
        ' placeholder, a Chr(13) line break, then the date and time placeholders.
        locFormula = locFormula & "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>"
        locFormula = locFormula & "<CABECALHODIREITO=Página: <@PaginaAtual@>" & Chr(13)
        locFormula = locFormula & "<@Data@> <@Hora@>>"
        ' If the workbook cannot be started, nothing is written and the routine ends.
        If Not supXLSInicializaRelatorio(loccdRelatorio, locFormula, True) Then
            Exit Sub
        End If
        'Escreve cabeçalho principal
        locXLS = 1
        ' With each skip advancing locXLS by its count, the titles fill rows 1 and 2 and the
        ' column headings fill rows 4 and 5; the state name spans columns 1-2 and the title spans
        ' 3-8.
        Call supXLSImprimeCelula(glbnmEstado, locXLS, 1, "E", locFonte)
        Call supXLSAgrupaCelulas(locXLS, 1, locXLS, 2)
        Call supXLSImprimeCelula("Evento Contábil", locXLS, 3, "C", locFonte)
        Call supXLSAgrupaCelulas(locXLS, 3, locXLS, 8)
        Call supXLSPulaLinha(1, locXLS)
        Call supXLSImprimeCelula(glbnmPrefeitura, locXLS, 1, "E", locFonte)
        Call supXLSAgrupaCelulas(locXLS, 1, locXLS, 2)
        ' Merged but left empty so the second title row has the same layout as the first.
        Call supXLSAgrupaCelulas(locXLS, 3, locXLS, 8)
        Call supXLSPulaLinha(2, locXLS)
        ' Code and event description are merged down over both heading rows, while Débito (3-8)
        ' and Crédito (9-14) get a second row of sub-headings.
        Call supXLSImprimeCelula("Código", locXLS, 1, "C", locFonte, 0, "", 0, 0, "C")
        Call supXLSAgrupaCelulas(locXLS, 1, locXLS + 1, 1)
        Call supXLSImprimeCelula("Descrição do Evento", locXLS, 2, "C", locFonte, 0, "", 0, 0, "C")
        Call supXLSAgrupaCelulas(locXLS, 2, locXLS + 1, 2)
        Call supXLSImprimeCelula("Débito", locXLS, 3, "C", locFonte)
        Call supXLSAgrupaCelulas(locXLS, 3, locXLS, 8)
        Call supXLSImprimeCelula("Crédito", locXLS, 9, "C", locFonte)
        Call supXLSAgrupaCelulas(locXLS, 9, locXLS, 14)
        Call supXLSAgrupaCelulas(locXLS, 15, locXLS, 16)
        Call supXLSPoeBordas(locXLS, 2, locXLS, 16)
        Call supXLSPulaLinha(1, locXLS)
        Call supXLSImprimeCelula("Nível Contábil", locXLS, 3, "C", locFonte)
        Call supXLSImprimeCelula("Conta", locXLS, 4, "C", locFonte)
        Call supXLSImprimeCelula("Descrição", locXLS, 5, "C", locFonte)
        Call supXLSImprimeCelula("C/C", locXLS, 6, "C", locFonte)
        Call supXLSImprimeCelula("FR", locXLS, 7, "C", locFonte)
        Call supXLSImprimeCelula("CA", locXLS, 8, "C", locFonte)
        Call supXLSImprimeCelula("Nível Contábil", locXLS, 9, "C", locFonte)
        Call supXLSImprimeCelula("Conta", locXLS, 10, "C", locFonte)
        Call supXLSImprimeCelula("Descrição", locXLS, 11, "C", locFonte)
        Call supXLSImprimeCelula("C/C", locXLS, 12, "C", locFonte)
        Call supXLSImprimeCelula("FR", locXLS, 13, "C", locFonte)
        Call supXLSImprimeCelula("CA", locXLS, 14, "C", locFonte)
        Call supXLSImprimeCelula("Credor", locXLS, 15, "C", locFonte)
        Call supXLSImprimeCelula("Disp.Fin.", locXLS, 16, "C", locFonte)
        ' locXLS - 1 reaches back to the first heading row, so the grey fill and the borders cover
        ' both heading rows across all 16 columns.
        Call supXLSPintaCelulas(locXLS - 1, 1, locXLS, 16, enuIndiceCores.cinzaClaro)
        Call supXLSPoeBordas(locXLS - 1, 1, locXLS, 16, XL_BORDAEXTERNA.xlBordaLinhaSimples, -4138, 0, XL_BORDAINTERNA.xlBordaLinhaSimples, -4138)
        Call supXLSPulaLinha(1, locXLS)
        'Ajusta largura das colunas
        Call supXLSAjustaColuna(2, 20)
        ' Columns 2, 5 and 11 hold the wrapped descriptions; the loop at the end leaves them out,
        ' so they keep this width of 20.
        Call supXLSAjustaColuna(5, 20)
        Call supXLSAjustaColuna(11, 20)
        'Inicialização
        locDescricaoSubItem = ""
        ' Type 0 doubles as "no type seen yet" for the sub-item test below.
        locIdTipoEventoOperacao = 0
        locQuebraPagina = False
        'Percorre todos os registros do relatório
        Do While Not snpRelatorio.EOF
            ' Reset for each record so it is True only on the first record of an event, which
            ' forces the sub-item check to start over for the new event.
            locQuebraPagina = False
            ' The event key is the group as two digits, then the class, then the event as three
            ' digits, and the result is masked: group 3, class 1, event 7 give "031007" and then
            ' "03.1.007". Records are grouped only by this key.
            If locEvento <> VB6Methods.Format6(VB6Methods.Format6(snpRelatorio("cdGrupoEvento").Value, "00", 0, 0) & snpRelatorio("idClasseEvento").Value & VB6Methods.Format6(snpRelatorio("cdEvento").Value, "000", 0, 0), "&&.&.&&&", 0, 0) Then
                If locEvento <> "" Then
                    ' Puts the dotted border on the empty row left after the previous event's last
                    ' posting, then moves past it, so consecutive events are separated by one
                    ' bordered blank row.
                    Call supXLSPoeBordas(locXLS, 1, locXLS, 16, XL_BORDAEXTERNA.xlBordaLinhaPontilhada, -4138, 0, XL_BORDAINTERNA.xlBordaLinhaSimples, -4138)
                    Call supXLSPulaLinha(1, locXLS)
                End If
                locEvento = VB6Methods.Format6(VB6Methods.Format6(snpRelatorio("cdGrupoEvento").Value, "00", 0, 0) & snpRelatorio("idClasseEvento").Value & VB6Methods.Format6(snpRelatorio("cdEvento").Value, "000", 0, 0), "&&.&.&&&", 0, 0)
                locQuebraPagina = True
                ' Cleared so the first typed record of the new event always reaches the sub-item
                ' line.
                locIdTipoEventoOperacao = 0
                Call supXLSImprimeCelula(VB6Methods.Format6(VB6Methods.Format6(snpRelatorio("cdGrupoEvento").Value, "00", 0, 0) & snpRelatorio("idClasseEvento").Value & VB6Methods.Format6(snpRelatorio("cdEvento").Value, "000", 0, 0), "&&.&.&&&", 0, 0), locXLS, 1, "C", locFonte, 0, "", 0, 0, "C")
                ' The description spans columns 2 to 5 with wrapping; the code cell gets a dashed
                ' border, unlike the rest of the row.
                Call supXLSImprimeCelula(snpRelatorio("dsEvento"), locXLS, 2, "J", locFonte, 0, "", 0, 0, "C", 0, "", True)
                Call supXLSAgrupaCelulas(locXLS, 2, locXLS, 5)
                Call supXLSPoeBordas(locXLS, 2, locXLS, 16, XL_BORDAEXTERNA.xlBordaLinhaSimples, -4138, 0, XL_BORDAINTERNA.xlBordaSemLinha, -4138)
                Call supXLSPoeBordas(locXLS, 1, locXLS, 1, XL_BORDAEXTERNA.xlBordaLinhaTracejada, -4138, 0, XL_BORDAINTERNA.xlBordaLinhaSimples, -4138)
                Call supXLSPulaLinha(1, locXLS)
            End If
            ' A sub-item line is considered when the type is positive and either a new event has
            ' just started or the type differs from the previous typed record's type; records of
            ' type 0 never print one and leave the remembered type unchanged.
            If snpRelatorio("idTipoEvento").Value > 0 And (locQuebraPagina = True Or snpRelatorio("idTipoEvento").Value <> locIdTipoEventoOperacao) Then
                ' Stored even when no line is printed below, so a record whose rule is not 0 still
                ' stops repeats of the same type.
                locIdTipoEventoOperacao = snpRelatorio("idTipoEvento").Value
                ' Only rule 0 produces a line; types 1 and 2 add their own labels, and any other
                ' positive type prints only "Controle:".
                If snpRelatorio("cdRegraLancamentoEvento").Value = 0 Then
                    locDescricaoSubItem = "Controle:"
                    If snpRelatorio("idTipoEvento").Value = 1 Then
                        locDescricaoSubItem = locDescricaoSubItem & "  Disponibilidade Financeira"
                    ElseIf snpRelatorio("idTipoEvento").Value = 2 Then
                        locDescricaoSubItem = locDescricaoSubItem & "  Precatórios"
                        locDescricaoSubItem = locDescricaoSubItem & "    Regra: 0-Não se aplica"
                    End If
                    Call supXLSImprimeCelula(locDescricaoSubItem, locXLS, 2, "E", locFonte, 0, "", 0, 0, "C", 0, "", False)
                    Call supXLSAgrupaCelulas(locXLS, 2, locXLS, 5)
                    Call supXLSPoeBordas(locXLS, 1, locXLS, 1, XL_BORDAEXTERNA.xlBordaLinhaFina, -4138, 0, XL_BORDAINTERNA.xlBordaLinhaSimples, -4138)
                    Call supXLSPoeBordas(locXLS, 3, locXLS, 16, XL_BORDAEXTERNA.xlBordaLinhaSimples, -4138, 0, XL_BORDAINTERNA.xlBordaSemLinha, -4138)
                    Call supXLSPoeBordas(locXLS, 2, locXLS, 3, XL_BORDAEXTERNA.xlBordaLinhaTracejada, -4138, 0, XL_BORDAINTERNA.xlBordaLinhaSimples, -4138)
                    Call supXLSPulaLinha(1, locXLS)
                End If
            End If
            ' Kinds 1, 4 to 9 and 11 upward are looked up as single accounts by numeric code, kind
            ' 2 by level string and kind 3 as a group; kind 10 and kinds of 0 or less leave the
            ' debit columns empty.
            If snpRelatorio("idContaDebito").Value = 1 Or snpRelatorio("idContaDebito").Value = 4 Or snpRelatorio("idContaDebito").Value = 5 Or snpRelatorio("idContaDebito").Value = 6 Or snpRelatorio("idContaDebito").Value = 7 Or snpRelatorio("idContaDebito").Value = 8 Or snpRelatorio("idContaDebito").Value = 9 Or snpRelatorio("idContaDebito").Value >= 11 Then
                'Carrega Conta Contábil débito
                glbSQL = "SELECT cdNivelContabil, dsContaContabil, idContaCorrente, cdFonteRecurso, cdAplicacao "
                glbSQL = glbSQL & " FROM ContaContabil"
                ' Appending "" before Val turns an empty or null code into 0.
                glbSQL = glbSQL & " WHERE cdContaContabil = " & Val(snpRelatorio("cdContaDebito").Value & "")
                ' The query result lands in glbSnapShot; a failed query ends the whole routine.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    ' The level code is masked with glbMascaraContabil into column 3; the account
                    ' code itself goes to column 4 after the lookup, whether or not the account
                    ' was found.
                    Call supXLSImprimeCelula(VB6Methods.Format6(glbSnapShot("cdNivelContabil").Value, glbMascaraContabil, 0, 0), locXLS, 3, "E", locFonte, 0, "", 0, 0, "C")
                    Call supXLSImprimeCelula(glbSnapShot("dsContaContabil"), locXLS, 5, "J", locFonte, 0, "", 0, 0, "C", 0, "", True)
                    ' A current-account kind of 0 leaves the cell blank.
                    Call supXLSImprimeCelula(If(glbSnapShot("idContaCorrente").Value <> 0, glbSnapShot("idContaCorrente"), ""), locXLS, 6, "C", locFonte, 0, "", 0, 0, "C")
                    ' The source and application columns are filled only for class 0 events; when
                    ' the account's current-account kind is 2 they come from the account itself,
                    ' otherwise from the event's own debit fields.
                    If snpRelatorio("idClasseEvento").Value = 0 Then
                        If glbSnapShot("idContaCorrente").Value = 2 Then
                            Call supXLSImprimeCelula(If(glbSnapShot("cdFonteRecurso").Value <> 0, glbSnapShot("cdFonteRecurso"), ""), locXLS, 7, "C", locFonte, 0, "", 0, 0, "C")
                            ' Written with the text format "@" so the masked application code is
                            ' kept as typed rather than read as a number.
                            Call supXLSImprimeCelula(If(glbSnapShot("cdAplicacao").Value = 0, "", supEditaMascara(glbSnapShot("cdAplicacao").Value, glbMascaraAplicacao)), locXLS, 8, "C", locFonte, 0, "", 0, 0, "C", XL_FORMATO.xlFormatoPersonalizado, "@")
                        Else
                            Call supXLSImprimeCelula(If(snpRelatorio("cdFonteRecursoDebito").Value <> 0, snpRelatorio("cdFonteRecursoDebito"), ""), locXLS, 7, "C", locFonte, 0, "", 0, 0, "C")
                            Call supXLSImprimeCelula(If(snpRelatorio("cdAplicacaoDebito").Value = 0, "", supEditaMascara(snpRelatorio("cdAplicacaoDebito").Value, glbMascaraAplicacao)), locXLS, 8, "C", locFonte, 0, "", 0, 0, "C", XL_FORMATO.xlFormatoPersonalizado, "@")
                        End If
                    End If
                End If
                ' Closed before the next lookup, because every query reuses glbSnapShot.
                Call glbSnapShot.Close()
                Call supXLSImprimeCelula(snpRelatorio("cdContaDebito"), locXLS, 4, "D", locFonte, 0, "", 0, 0, "C")
            ElseIf snpRelatorio("idContaDebito").Value = 2 Then
                ' For kind 2 the stored code is already a level string, so it is masked directly;
                ' the lookup adds only the description and current-account kind, limited to rows
                ' whose idContaContabil is 'S'.
                Call supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio("cdContaDebito").Value, glbMascaraContabil, 0, 0), locXLS, 3, "E", locFonte, 0, "", 0, 0, "C")
                'Carrega Grupo Contábil débito
                glbSQL = "SELECT dsContaContabil, idContaCorrente"
                glbSQL = glbSQL & " FROM ContaContabil"
                glbSQL = glbSQL & " WHERE idContaContabil = 'S'"
                ' Quotes are doubled so the level string is embedded as one SQL literal.
                glbSQL = glbSQL & " AND cdNivelContabil = '" & Replace(snpRelatorio("cdContaDebito").Value & "", "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    Call supXLSImprimeCelula(glbSnapShot("dsContaContabil"), locXLS, 5, "J", locFonte, 0, "", 0, 0, "C", 0, "", True)
                    Call supXLSImprimeCelula(If(glbSnapShot("idContaCorrente").Value <> 0, glbSnapShot("idContaCorrente"), ""), locXLS, 6, "C", locFonte, 0, "", 0, 0, "C")
                End If
                Call glbSnapShot.Close()
            ElseIf snpRelatorio("idContaDebito").Value = 3 Then
                ' For kind 3 the group code is shown masked in the level column and only the group
                ' description is fetched; columns 4 and 6 to 8 stay empty.
                Call supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio("cdContaDebito").Value, glbMascaraContabil, 0, 0), locXLS, 3, "E", locFonte, 0, "", 0, 0, "C")
                'Carrega Grupo Contábil débito
                glbSQL = "SELECT dsGrupoContabil"
                glbSQL = glbSQL & " FROM GrupoContabil"
                glbSQL = glbSQL & " WHERE cdGrupoContabil = " & Val(snpRelatorio("cdContaDebito").Value & "")
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    Call supXLSImprimeCelula(glbSnapShot("dsGrupoContabil"), locXLS, 5, "J", locFonte, 0, "", 0, 0, "C", 0, "", True)
                End If
                Call glbSnapShot.Close()
            End If

            ' Same kinds and lookups as the debit side, shifted six columns right: level 9, code
            ' 10, description 11, current account 12, source 13, application 14.
            If snpRelatorio("idContaCredito").Value = 1 Or snpRelatorio("idContaCredito").Value = 4 Or snpRelatorio("idContaCredito").Value = 5 Or snpRelatorio("idContaCredito").Value = 6 Or snpRelatorio("idContaCredito").Value = 7 Or snpRelatorio("idContaCredito").Value = 8 Or snpRelatorio("idContaCredito").Value = 9 Or snpRelatorio("idContaCredito").Value >= 11 Then
                ' Unlike the debit side, the credit account code is written before the lookup, so
                ' it appears even when the query finds nothing.
                Call supXLSImprimeCelula(snpRelatorio("cdContaCredito"), locXLS, 10, "D", locFonte, 0, "", 0, 0, "C")
                'Carrega Conta Contábil crédito
                glbSQL = "SELECT cdNivelContabil, dsContaContabil, idContaCorrente, cdFonteRecurso, cdAplicacao"
                glbSQL = glbSQL & " FROM ContaContabil"
                glbSQL = glbSQL & " WHERE cdContaContabil = " & Val(snpRelatorio("cdContaCredito").Value & "")
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    Call supXLSImprimeCelula(VB6Methods.Format6(glbSnapShot("cdNivelContabil").Value, glbMascaraContabil, 0, 0), locXLS, 9, "E", locFonte, 0, "", 0, 0, "C")
                    Call supXLSImprimeCelula(glbSnapShot("dsContaContabil"), locXLS, 11, "J", locFonte, 0, "", 0, 0, "C", 0, "", True)
                    Call supXLSImprimeCelula(If(glbSnapShot("idContaCorrente").Value <> 0, glbSnapShot("idContaCorrente"), ""), locXLS, 12, "C", locFonte, 0, "", 0, 0, "C")
                    ' Same rule as the debit side, but the fallback values come from the event's
                    ' credit fields.
                    If snpRelatorio("idClasseEvento").Value = 0 Then
                        If glbSnapShot("idContaCorrente").Value = 2 Then
                            Call supXLSImprimeCelula(If(glbSnapShot("cdFonteRecurso").Value <> 0, glbSnapShot("cdFonteRecurso"), ""), locXLS, 13, "C", locFonte, 0, "", 0, 0, "C")
                            Call supXLSImprimeCelula(If(glbSnapShot("cdAplicacao").Value = 0, "", supEditaMascara(glbSnapShot("cdAplicacao").Value, glbMascaraAplicacao)), locXLS, 14, "C", locFonte, 0, "", 0, 0, "C", XL_FORMATO.xlFormatoPersonalizado, "@")
                        Else
                            Call supXLSImprimeCelula(If(snpRelatorio("cdFonteRecursoCredito").Value <> 0, snpRelatorio("cdFonteRecursoCredito"), ""), locXLS, 13, "C", locFonte, 0, "", 0, 0, "C")
                            Call supXLSImprimeCelula(If(snpRelatorio("cdAplicacaoCredito").Value = 0, "", supEditaMascara(snpRelatorio("cdAplicacaoCredito").Value, glbMascaraAplicacao)), locXLS, 14, "C", locFonte, 0, "", 0, 0, "C", XL_FORMATO.xlFormatoPersonalizado, "@")
                        End If
                    End If
                End If
                Call glbSnapShot.Close()
            ElseIf snpRelatorio("idContaCredito").Value = 2 Then
                Call supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio("cdContaCredito").Value, glbMascaraContabil, 0, 0), locXLS, 9, "E", locFonte, 0, "", 0, 0, "C")
                'Carrega Grupo Contábil crédito
                glbSQL = "SELECT dsContaContabil, idContaCorrente"
                glbSQL = glbSQL & " FROM ContaContabil"
                glbSQL = glbSQL & " WHERE idContaContabil = 'S' "
                glbSQL = glbSQL & " AND cdNivelContabil = '" & Replace(snpRelatorio("cdContaCredito").Value & "", "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    Call supXLSImprimeCelula(glbSnapShot("dsContaContabil"), locXLS, 11, "J", locFonte, 0, "", 0, 0, "C", 0, "", True)
                    Call supXLSImprimeCelula(If(glbSnapShot("idContaCorrente").Value <> 0, glbSnapShot("idContaCorrente"), ""), locXLS, 12, "C", locFonte)
                End If
                Call glbSnapShot.Close()
            ElseIf snpRelatorio("idContaCredito").Value = 3 Then
                Call supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio("cdContaCredito").Value, glbMascaraContabil, 0, 0), locXLS, 9, "E", locFonte, 0, "", 0, 0, "C")
                'Carrega Grupo Contábil crédito
                glbSQL = "SELECT dsGrupoContabil"
                glbSQL = glbSQL & " FROM GrupoContabil"
                glbSQL = glbSQL & " WHERE cdGrupoContabil = " & Val(snpRelatorio("cdContaCredito").Value & "")
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    Call supXLSImprimeCelula(glbSnapShot("dsGrupoContabil"), locXLS, 11, "J", locFonte, 0, "", 0, 0, "C", 0, "", True)
                End If
                Call glbSnapShot.Close()
            End If
            ' The creditor and availability columns apply only to class 0 events.
            If snpRelatorio("idClasseEvento").Value = 0 Then
                ' A creditor code of 0 or less leaves column 15 empty.
                If snpRelatorio("cdFornecedor").Value > 0 Then
                    Call supXLSImprimeCelula(snpRelatorio("cdFornecedor"), locXLS, 15, "C", locFonte, 0, "", 0, 0, "C")
                End If
                ' Value 1 prints "Orç.", any other positive value prints "Extra", and 0 or less
                ' leaves the cell empty.
                If snpRelatorio("idControleDisponibilidade").Value > 0 Then
                    If snpRelatorio("idControleDisponibilidade").Value = 1 Then
                        Call supXLSImprimeCelula("Orç.", locXLS, 16, "C", locFonte, 0, "", 0, 0, "C", 0, "", True)
                    Else
                        Call supXLSImprimeCelula("Extra", locXLS, 16, "C", locFonte, 0, "", 0, 0, "C", 0, "", True)
                    End If
                End If
            End If
            ' Every posting row gets its own dotted outer border across all 16 columns before the
            ' row counter moves on.
            Call supXLSPoeBordas(locXLS, 1, locXLS, 16, XL_BORDAEXTERNA.xlBordaLinhaPontilhada, -4138, 0, XL_BORDAINTERNA.xlBordaLinhaSimples, -4138)
            Call supXLSPulaLinha(1, locXLS)
            'Passa para o próximo registro
            Call snpRelatorio.MoveNext()
        Loop

        ' After the loop locXLS points at the empty row below the last posting; it gets a thick
        ' outer border, which still closes the table when the recordset had no rows.
        Call supXLSPoeBordas(locXLS, 1, locXLS, 16, XL_BORDAEXTERNA.xlBordaLinhaGrossa, -4138, 0, XL_BORDAINTERNA.xlBordaSemLinha, -4138)
        Call supXLSPulaLinha(1, locXLS)
        For locLinha = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            ' With NumeroLinhasSalto of 0 or less these loops add no rows.
            Call supXLSPulaLinha(1, locXLS)
        Next

        'Imprime Linhas para Assinatura
        For locLinha = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            Call supXLSPulaLinha(1, locXLS)
        Next
        ' Comments span columns 1-7 and are written without the font size used above; blank or
        ' whitespace-only text is skipped.
        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            Call supXLSImprimeCelula(ConfiguracaoRelatorio.Comentario1, locXLS, 1, "E")
            Call supXLSAgrupaCelulas(locXLS, 1, locXLS, 7)
            Call supXLSPulaLinha(1, locXLS)
        End If
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            Call supXLSImprimeCelula(ConfiguracaoRelatorio.Comentario2, locXLS, 1, "E")
            Call supXLSAgrupaCelulas(locXLS, 1, locXLS, 7)
            Call supXLSPulaLinha(1, locXLS)
        End If

        ' locXLS is reused as a column counter here, after the last row has been written, so its
        ' row value is no longer needed.
        For locXLS = 1 To 16
            ' Columns 2, 5 and 11 keep the width of 20 set before the data; each of the other
            ' columns from 1 to 16 gets width argument 0.
            If locXLS <> 2 And locXLS <> 5 And locXLS <> 11 Then Call supXLSAjustaColuna(locXLS, 0)
        Next locXLS
        'Ajusta página
        Call supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 85)
        'Finaliza relatório EXCEL
        Call supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
        ' Restores the default mouse pointer after page setup and finalization; this routine never
        ' sets a busy pointer itself.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
