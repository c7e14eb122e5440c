' Builds the spreadsheet version of the accounting-event report. It opens the report with
' page-header markup and writes a two-row column heading. It then walks the snpRelatorio rows in
' order, printing one block per event, optional control-type lines, and a debit and a credit
' account for each row. Account descriptions come from separate ContaContabil or GrupoContabil
' lookups chosen by an account-kind code, and every lookup reuses glbSQL and glbSnapShot. locXLS
' is the current sheet row and only supXLSPulaLinha advances it, so all cells of a row must be
' written before that call.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class frmRelacaoNomes
    Inherits SUForm

    ''' <summary>
    ''' Expects snpRelatorio to be open at its first row and sorted so that rows of the same event
    ''' are adjacent. Grouping compares each row only with the previous event key, so an event that
    ''' reappears later gets its heading printed again.
    ''' </summary>
    Private Sub ImprimeEventoLanctoGrafico()
        '--------------------------------------------------------------------------------------
        'Descrição   : Esta procedure é responsável por imprimir identificação dos tipos de eventos e respectivos lançamentos no relatório gráfico.
        'Seção       : impressao.

        Dim nmArquivo As String
        Dim idPlano As Short
        Dim locTemCabTipoEvento As Boolean
        Dim locIdTipoEvento As Short
        Dim locCabecTipEvento As String = ""


        nmArquivo = ""
        idPlano = modConstantesGerais.glbParametroDTO.idPlanoPadrao
        ' locEvento is not declared here, so it keeps its value between calls. Clearing it makes
        ' the first row always start a new event group and stops the group-closing border from
        ' being drawn before that row.
        locEvento = ""
        locFonte = 8
        ' The right-hand header line holds page-number, date and time placeholders, which are
        ' passed to the report initializer below.
        nmArquivo = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>"
        nmArquivo = nmArquivo & "<CABECALHODIREITO=Página: <@PaginaAtual@>" & vbCr
        nmArquivo = nmArquivo & "<@Data@> <@Hora@>>"

        ' A return of -1 means the report was opened. On any other value nothing is written and
        ' the mouse pointer is left as it is.
        If supXLSInicializaRelatorio(loccdRelatorio, nmArquivo, True) = -1 Then
            locXLS = 1
            ' Title rows: the state and municipality names are merged over columns 1 to 2, and the
            ' report title over columns 3 to 8.
            supXLSImprimeCelula(glbnmEstado, 1, locXLS, "E", locFonte)
            supXLSAgrupaCelulas(locXLS, 1, locXLS, 2)
            supXLSImprimeCelula("Evento Contábil", locXLS, 3, "C", locFonte)
            supXLSAgrupaCelulas(locXLS, 3, locXLS, 8)
            supXLSPulaLinha(1, locXLS)
            supXLSImprimeCelula(glbnmPrefeitura, locXLS, 1, "E", locFonte)
            supXLSAgrupaCelulas(locXLS, 1, locXLS, 2)
            supXLSAgrupaCelulas(locXLS, 3, locXLS, 8)
            supXLSPulaLinha(2, locXLS)
            ' The heading spans two rows. Código and Descrição are each merged vertically over
            ' both rows, while Débito and Crédito each span three columns and get their
            ' sub-headings on the second row.
            supXLSImprimeCelula("Código", locXLS, 1, "C", locFonte, , , , , "C")
            supXLSAgrupaCelulas(locXLS, 1, locXLS + 1, 1)
            supXLSImprimeCelula("Descrição do Evento", locXLS, 2, "C", locFonte, , , , , "C")
            supXLSAgrupaCelulas(locXLS, 2, locXLS + 1, 2)
            supXLSImprimeCelula("Débito", locXLS, 3, "C", locFonte)
            supXLSAgrupaCelulas(locXLS, 3, locXLS, 5)
            supXLSImprimeCelula("Crédito", locXLS, 6, "C", locFonte)
            supXLSAgrupaCelulas(locXLS, 6, locXLS, 8)
            supXLSPoeBordas(locXLS, 2, locXLS, 8, 8, -4138, , , , , covIndiceNenhum, covIndiceNenhum)
            supXLSPulaLinha(1, locXLS)
            supXLSImprimeCelula("Nível Contábil", locXLS, 3, "C", locFonte)
            supXLSImprimeCelula("Conta", locXLS, 4, "C", locFonte)
            supXLSImprimeCelula("Descrição", locXLS, 5, "C", locFonte)
            supXLSImprimeCelula("Nível Contábil", locXLS, 6, "C", locFonte)
            supXLSImprimeCelula("Conta", locXLS, 7, "C", locFonte)
            supXLSImprimeCelula("Descrição", locXLS, 8, "C", locFonte)
            ' locXLS is already on the second heading row, so locXLS - 1 reaches back to include
            ' the first row in the grey fill and the borders.
            supXLSPintaCelulas(locXLS - 1, 1, locXLS, 8, covIndiceCinza)
            supXLSPoeBordas(locXLS - 1, 1, locXLS, 8, 15, -4138, 0, 1, -4138, 0, covIndiceNenhum, covIndiceNenhum)
            supXLSPulaLinha(1, locXLS)
            ' Description columns 2, 5 and 8 get a fixed width of 25. The autofit loop at the end
            ' skips exactly these columns, so they keep this width.
            supXLSAjustaColuna(2, 25)
            supXLSAjustaColuna(5, 25)
            supXLSAjustaColuna(8, 25)
            ' Prepara os dados para imprimir
            locTemCabTipoEvento = False
            locIdTipoEvento = 0
            Do While Not snpRelatorio.EOF
                ' Cleared on every row, so the type line prints only on an event's first row or
                ' when the type changes within the event.
                locTemCabTipoEvento = False
                ' The event key is the group padded to two digits, then the class, then the event
                ' padded to three digits, all masked with &&.&.&&&. For example, group 3, class 1
                ' and event 25 give 031025, which becomes 03.1.025.
                If locEvento <> VB6Methods.Format6(VB6Methods.Format6(snpRelatorio("cdGrupoEvento").Value, "00") & snpRelatorio("idClasseEvento").Value & VB6Methods.Format6(snpRelatorio("cdEvento").Value, "000"), "&&.&.&&&") Then
                    ' Closes the previous event's block with a border before the next one starts.
                    ' For the first event there is no previous block, so this step is skipped.
                    If locEvento <> "" Then
                        supXLSPoeBordas(locXLS, 1, locXLS, 8, 3, -4138, 0, 1, -4138, 0, covIndiceNenhum, covIndiceNenhum)
                        supXLSPulaLinha(1, locXLS)
                    End If
                    locEvento = VB6Methods.Format6(VB6Methods.Format6(snpRelatorio("cdGrupoEvento").Value, "00") & snpRelatorio("idClasseEvento").Value & VB6Methods.Format6(snpRelatorio("cdEvento").Value, "000"), "&&.&.&&&")
                    locTemCabTipoEvento = True
                    locIdTipoEvento = 0

                    ' Imprime a identificação do Evento

                    supXLSImprimeCelula(VB6Methods.Format6(VB6Methods.Format6(snpRelatorio("cdGrupoEvento").Value, "00") & snpRelatorio("idClasseEvento").Value & VB6Methods.Format6(snpRelatorio("cdEvento").Value, "000"), "&&.&.&&&"), locXLS, 1, "C", locFonte, , , , , "C")
                    supXLSImprimeCelula(snpRelatorio("dsEvento"), locXLS, 2, "J", locFonte, , , , , "C", , , True)
                    supXLSAgrupaCelulas(locXLS, 2, locXLS, 5)
                    supXLSPoeBordas(locXLS, 2, locXLS, 8, 15, -4138, 0, 0, -4138, 0, covIndiceNenhum, covIndiceNenhum)
                    supXLSPoeBordas(locXLS, 1, locXLS, 1, 7, -4138, 0, 1, -4138, 0, covIndiceNenhum, covIndiceNenhum)
                    supXLSPulaLinha(1, locXLS)
                End If

                ' A positive type prints a control line when the event is new or the type has
                ' changed; locIdTipoEvento is reset to 0 for each event. Only rows whose rule code
                ' is 0 produce the line. Types 1 and 2 get extra text, and any other type prints
                ' just the 'Controle:' prefix.
                If snpRelatorio("idTipoEvento").Value > 0 And (locTemCabTipoEvento Or snpRelatorio("idTipoEvento").Value <> locIdTipoEvento) Then
                    locIdTipoEvento = snpRelatorio("idTipoEvento").Value
                    If snpRelatorio("cdRegraLancamentoEvento").Value = 0 Then
                        locCabecTipEvento = "Controle:"
                        If snpRelatorio("idTipoEvento").Value = 1 Then
                            locCabecTipEvento = locCabecTipEvento & "  Disponibilidade Financeira"
                        ElseIf snpRelatorio("idTipoEvento").Value = 2 Then
                            locCabecTipEvento = locCabecTipEvento & "  Precatórios"
                            'Imprime identificação da regra apenas para Precatórios => IdTipoEvento=2
                            locCabecTipEvento = locCabecTipEvento & "    Regra: 0-Não se aplica"
                        End If
                        ' The control line fills column 2 merged through column 5 and takes a
                        ' sheet row of its own, ahead of this record's account row.
                        supXLSImprimeCelula(locCabecTipEvento, locXLS, 2, "E", locFonte, , , , , "C")
                        supXLSAgrupaCelulas(locXLS, 2, locXLS, 5)
                        supXLSPoeBordas(locXLS, 1, locXLS, 1, 1, -4138, 0, 1, -4138, 0, covIndiceNenhum, covIndiceNenhum)
                        supXLSPoeBordas(locXLS, 3, locXLS, 8, 15, -4138, 0, 0, -4138, 0, covIndiceNenhum, covIndiceNenhum)
                        supXLSPoeBordas(locXLS, 2, locXLS, 3, 7, -4138, 0, 1, -4138, 0, covIndiceNenhum, covIndiceNenhum)
                        supXLSPulaLinha(1, locXLS)
                    End If
                End If
                ' Debito
                If snpRelatorio("idContaDebito").Value = 1 Or _
                   snpRelatorio("idContaDebito").Value = 4 Or _
                   snpRelatorio("idContaDebito").Value = 5 Or _
                   snpRelatorio("idContaDebito").Value = 6 Or _
                   snpRelatorio("idContaDebito").Value = 7 Or _
                   snpRelatorio("idContaDebito").Value = 8 Or _
                   snpRelatorio("idContaDebito").Value >= 11 Then
                    ' Kinds 1, 4 to 8, and 11 or more treat cdContaDebito as a ContaContabil key.
                    ' The lookup supplies the masked level code and the description, and the raw
                    ' code goes to column 4. Kinds 0, 9 and 10 leave the debit columns empty.
                    glbSQL = " SELECT cdNivelContabil, dsContaContabil "
                    glbSQL = glbSQL & " FROM ContaContabil"
                    glbSQL = glbSQL & " WHERE cdContaContabil = " & snpRelatorio("cdContaDebito").Value
                    ' If a lookup fails, the procedure returns at once. The remaining rows, the
                    ' trailing comments and the finalization below are then never reached.
                    If supCreateRecordset(glbSQL, 0, glbDatabaseCP,
                        glbDataBaseCPODBC, covTSUForwardReadOnly, glbPlataforma) <> -1 Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        supXLSImprimeCelula(VB6Methods.Format6(glbSnapShot("cdNivelContabil").Value, glbMascaraContabil), locXLS, 3, "E", locFonte, , , , , "C")
                        supXLSImprimeCelula(glbSnapShot("dsContaContabil"), locXLS, 5, "J", locFonte, , , , , "C", , , True)
                    End If
                    ' glbSnapShot is shared by every lookup, so it is closed before the next query
                    ' reuses it.
                    glbSnapShot.Close()
                    supXLSImprimeCelula(snpRelatorio("cdContaDebito"), locXLS, 4, "D", locFonte, , , , , "C")
                ElseIf snpRelatorio("idContaDebito").Value = 2 Then
                    ' Kind 2 holds a level code rather than a key. The code is printed masked as
                    ' it is, and the description is found by that level among rows flagged
                    ' idContaContabil = 'S', with apostrophes doubled inside the quoted literal.
                    supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio("cdContaDebito").Value, glbMascaraContabil), locXLS, 3, "E", locFonte, , , , , "C")

                    glbSQL = " SELECT dsContaContabil "
                    glbSQL = glbSQL & " FROM ContaContabil "
                    glbSQL = glbSQL & " WHERE idContaContabil = 'S'"
                    glbSQL = glbSQL & " AND cdNivelContabil = '" & Replace(snpRelatorio("cdContaDebito").Value & "", "'", "''") & "'"
                    If supCreateRecordset(glbSQL, 0, glbDatabaseCP,
                        glbDataBaseCPODBC, covTSUForwardReadOnly, glbPlataforma) <> -1 Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        supXLSImprimeCelula(glbSnapShot("dsContaContabil"), locXLS, 5, "J", locFonte, , , , , "C", , , True)
                    End If
                    glbSnapShot.Close()
                ElseIf snpRelatorio("idContaDebito").Value = 3 Then
                    ' Kind 3 refers to an account group. The code is printed masked, and its
                    ' description comes from GrupoContabil.
                    supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio("cdContaDebito").Value, glbMascaraContabil), locXLS, 3, "E", locFonte, , , , , "C")

                    glbSQL = " SELECT dsGrupoContabil "
                    glbSQL = glbSQL & " FROM GrupoContabil "
                    glbSQL = glbSQL & " WHERE cdGrupoContabil = " & snpRelatorio("cdContaDebito").Value
                    If supCreateRecordset(glbSQL, 0, glbDatabaseCP,
                        glbDataBaseCPODBC, covTSUForwardReadOnly, glbPlataforma) <> -1 Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        supXLSImprimeCelula(glbSnapShot("dsGrupoContabil"), locXLS, 5, "J", locFonte, , , , , "C", , , True)
                    End If
                    glbSnapShot.Close()
                End If

                ' Credito
                If snpRelatorio("idContaCredito").Value = 1 Or _
                    snpRelatorio("idContaCredito").Value = 4 Or _
                    snpRelatorio("idContaCredito").Value = 5 Or _
                    snpRelatorio("idContaCredito").Value = 6 Or _
                    snpRelatorio("idContaCredito").Value = 7 Or _
                    snpRelatorio("idContaCredito").Value = 8 Or _
                    snpRelatorio("idContaCredito").Value >= 11 Then
                    ' Credit follows the same kind rules as debit but writes to columns 6 to 8
                    ' using cdContaCredito. The raw code is written before the lookup here, which
                    ' does not change which cells end up filled.
                    supXLSImprimeCelula(snpRelatorio("cdContaCredito"), locXLS, 7, "D", locFonte, , , , , "C")

                    glbSQL = " SELECT cdNivelContabil, dsContaContabil "
                    glbSQL = glbSQL & " FROM ContaContabil"
                    glbSQL = glbSQL & " WHERE cdContaContabil = " & snpRelatorio("cdContaCredito").Value
                    If supCreateRecordset(glbSQL, 0, glbDatabaseCP,
                        glbDataBaseCPODBC, covTSUForwardReadOnly, glbPlataforma) <> -1 Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        supXLSImprimeCelula(VB6Methods.Format6(glbSnapShot("cdNivelContabil").Value, glbMascaraContabil), locXLS, 6, "E", locFonte, , , , , "C")
                        supXLSImprimeCelula(glbSnapShot("dsContaContabil"), locXLS, 8, "J", locFonte, , , , , "C", , , True)
                    End If
                    glbSnapShot.Close()
                ElseIf snpRelatorio("idContaCredito").Value = 2 Then
                    supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio("cdContaCredito").Value, glbMascaraContabil), locXLS, 6, "E", locFonte, , , , , "C")

                    glbSQL = " SELECT dsContaContabil "
                    glbSQL = glbSQL & " FROM ContaContabil "
                    glbSQL = glbSQL & " WHERE idContaContabil = 'S' "
                    glbSQL = glbSQL & " AND cdNivelContabil = '" & Replace(snpRelatorio("cdContaCredito").Value & "", "'", "''") & "'"
                    If supCreateRecordset(glbSQL, 0, glbDatabaseCP,
                        glbDataBaseCPODBC, covTSUForwardReadOnly, glbPlataforma) <> -1 Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        supXLSImprimeCelula(glbSnapShot("dsContaContabil"), locXLS, 8, "J", locFonte, , , , , "C", , , True)
                    End If
                    glbSnapShot.Close()
                ElseIf snpRelatorio("idContaCredito").Value = 3 Then
                    supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio("cdContaCredito").Value, glbMascaraContabil), locXLS, 6, "E", locFonte, , , , , "C")

                    glbSQL = " SELECT dsGrupoContabil "
                    glbSQL = glbSQL & " FROM GrupoContabil "
                    glbSQL = glbSQL & " WHERE cdGrupoContabil = " & snpRelatorio("cdContaCredito").Value
                    If supCreateRecordset(glbSQL, 0, glbDatabaseCP,
                        glbDataBaseCPODBC, covTSUForwardReadOnly, glbPlataforma) <> -1 Then Exit Sub
                    If Not glbSnapShot.EOF Then
                        supXLSImprimeCelula(glbSnapShot("dsGrupoContabil"), locXLS, 8, "J", locFonte, , , , , "C", , , True)
                    End If
                    glbSnapShot.Close()
                End If
                ' Draws the border under the record's row and moves to the next sheet row.
                supXLSPoeBordas(locXLS, 1, locXLS, 8, 3, -4138, 0, 1, -4138, 0, covIndiceNenhum, covIndiceNenhum)
                supXLSPulaLinha(1, locXLS)
                ' The cursor advances only after both lookups, because they read fields of the
                ' current record.
                snpRelatorio.MoveNext()
            Loop
            ' Closes the last event block. When there are no rows, this border sits directly under
            ' the heading.
            supXLSPoeBordas(locXLS, 1, locXLS, 8, 4, -4138, 0, 0, -4138, 0, covIndiceNenhum, covIndiceNenhum)
            supXLSPulaLinha(1, locXLS)
            ' The configured skip count is applied twice. A value of 2 leaves four blank rows
            ' before the comments, and a value of 0 adds none.
            For i As Short = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                supXLSPulaLinha(1, locXLS)
            Next i
            For i As Short = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                supXLSPulaLinha(1, locXLS)
            Next i

            ' Each comment prints only when it is non-blank after trimming. It is merged over
            ' columns 1 to 7 and is passed without the report font argument.
            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                supXLSImprimeCelula(ConfiguracaoRelatorio.Comentario1, locXLS, 1, "E")
                supXLSAgrupaCelulas(locXLS, 1, locXLS, 7)
                supXLSPulaLinha(1, locXLS)
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                supXLSImprimeCelula(ConfiguracaoRelatorio.Comentario2, locXLS, 1, "E")
                supXLSAgrupaCelulas(locXLS, 1, locXLS, 7)
                supXLSPulaLinha(1, locXLS)
            End If

            ' locXLS is reused here as the column counter, so it no longer holds the current row
            ' and ends at 9. No cells are written after this point.
            For locXLS = 1 To 8
                If (locXLS <> 2 And locXLS <> 5 And locXLS <> 8) Then supXLSAjustaColuna(locXLS)
            Next
            ' Margins and orientation come from global settings, and finalization uses the global
            ' page-break setting.
            supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao)
            supXLSFinalizaRelatorio(glbQuebraPagina)

            ' The default pointer is restored only on the path where the report was opened and
            ' finished.
            Screen6.MousePointer = MousePointerConstants.vbDefault

        End If
    End Sub


End Class
