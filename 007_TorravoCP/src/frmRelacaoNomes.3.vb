' Writes a spreadsheet of accounting events, one row per record of snpRelatorio, with the debit
' account in columns 3 to 6 and the credit account in columns 7 to 10 of the same row. The method
' starts the workbook with supXLSInicializaRelatorio and writes a two-row title and a two-row
' column header. It then walks the recordset, with locXLS holding the current row and
' supXLSPulaLinha moving it down. Records are grouped by a formatted event key kept in locEvento,
' so the event code and description appear only on the first row of each event. For each side, an
' account-type field picks the table that supplies the description, and every lookup goes through
' the shared glbSnapShot recordset. After the loop it adds spacing rows, optional comment lines,
' column widths and page setup, then finalizes the workbook.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Reads snpRelatorio from its current position until EOF and never opens, rewinds or closes
    ''' it, so the caller must open and position it first. Rows of one event must be adjacent,
    ''' otherwise the event code is printed again wherever that event reappears. It overwrites the
    ''' form-level locEvento, locFonte and locXLS and the global glbSQL and glbSnapShot.
    ''' </summary>
    Private Sub ImprimeEventoXLSAudespAnterior()

        Dim sCabecalho As String
        Dim locttLinha As Integer
        Dim cdPlanoPadrao As Integer

        cdPlanoPadrao = glbParametroDTO.idPlanoPadrao

        ' The empty key means no event has been printed yet, which lets the loop skip the
        ' separator before the first event.
        locEvento = ""
        ' The same formatting argument is passed to every header and detail cell below.
        locFonte = 8

        ' The layout tags and the <@...@> placeholders are handed unchanged to
        ' supXLSInicializaRelatorio; this method does not interpret them.
        sCabecalho = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>"
        sCabecalho = sCabecalho & "<CABECALHODIREITO=Página: <@PaginaAtual@>" & vbCr
        sCabecalho = sCabecalho & "<@Data@> <@Hora@>>"

        ' If the workbook cannot be started, the method returns before writing anything.
        If Not supXLSInicializaRelatorio(loccdRelatorio, sCabecalho, True) Then
            Exit Sub
        End If

        ' locXLS is the current sheet row. Each supXLSPulaLinha(n, locXLS) call below moves it
        ' down n rows, and all later cell writes use it as their row.
        locXLS = 1
        supXLSImprimeCelula(glbnmEstado, 1, locXLS, "E", locFonte)
        supXLSAgrupaCelulas(locXLS, 1, locXLS, 2)
        supXLSImprimeCelula("Evento Contábil", locXLS, 3, "C", locFonte)
        supXLSAgrupaCelulas(locXLS, 3, locXLS, 8)
        supXLSPulaLinha(1, locXLS)

        supXLSImprimeCelula(glbnmPrefeitura, locXLS, 1, "E", locFonte)
        supXLSAgrupaCelulas(locXLS, 1, locXLS, 2)
        ' Merges columns 3 to 8 on the second title row without text, matching the merged block on
        ' the first row.
        supXLSAgrupaCelulas(locXLS, 3, locXLS, 8)
        supXLSPulaLinha(2, locXLS)

        ' Code and description span both header rows (merged down to locXLS + 1). Débito and
        ' Crédito each span four columns on the first row, and their sub-headings go on the
        ' second.
        supXLSImprimeCelula("Código", locXLS, 1, "C", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)
        supXLSAgrupaCelulas(locXLS, 1, locXLS + 1, 1)
        supXLSImprimeCelula("Descrição do Evento", locXLS, 2, "C", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)
        supXLSAgrupaCelulas(locXLS, 2, locXLS + 1, 2)
        supXLSImprimeCelula("Débito", locXLS, 3, "C", locFonte)
        supXLSAgrupaCelulas(locXLS, 3, locXLS, 6)
        supXLSImprimeCelula("Crédito", locXLS, 7, "C", locFonte)
        supXLSAgrupaCelulas(locXLS, 7, locXLS, 10)
        supXLSPoeBordas(locXLS, 2, locXLS, 10, 8, -4138, 0, 0, 0, 0, 0, 0)
        supXLSPulaLinha(1, locXLS)

        supXLSImprimeCelula("Nível Contábil", locXLS, 3, "C", locFonte)
        supXLSImprimeCelula("Conta", locXLS, 4, "C", locFonte)
        supXLSImprimeCelula("Descrição", locXLS, 5, "C", locFonte)
        supXLSImprimeCelula("C/C", locXLS, 6, "C", locFonte)
        supXLSImprimeCelula("Nível Contábil", locXLS, 7, "C", locFonte)
        supXLSImprimeCelula("Conta", locXLS, 8, "C", locFonte)
        supXLSImprimeCelula("Descrição", locXLS, 9, "C", locFonte)
        supXLSImprimeCelula("C/C", locXLS, 10, "C", locFonte)
        ' locXLS - 1 reaches back to the first header row, so shading and borders cover both
        ' header rows across columns 1 to 10.
        supXLSPintaCelulas(locXLS - 1, 1, locXLS, 10, 15, 0)
        supXLSPoeBordas(locXLS - 1, 1, locXLS, 10, 15, -4138, 0, 1, -4138, 0, 0, 0)
        supXLSPulaLinha(1, locXLS)

        ' Description columns 2, 5 and 9 get a fixed width of 25. The loop near the end leaves
        ' these three out, so this width stays.
        supXLSAjustaColuna(2, 25)
        supXLSAjustaColuna(5, 25)
        supXLSAjustaColuna(9, 25)

        While Not snpRelatorio.EOF
            'SE ALTEROU O EVENTO SALTA LINHA
            If locEvento <> VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!cdGrupoEvento.Value, "00", 0, 0) & snpRelatorio!idClasseEvento.Value & VB6Methods.Format6(snpRelatorio!cdEvento.Value, "000", 0, 0), "&&.&.&&&", 0, 0) Then
                'If Not the FIRST event
                If locEvento <> "" Then
                    ' When the key changes after the first event, the current row, still empty, is
                    ' bordered and skipped. This leaves one blank separator row between events.
                    supXLSPoeBordas(locXLS, 1, locXLS, 10, 3, -4138, 0, 1, -4138, 0, 0, 0)
                    supXLSPulaLinha(1, locXLS)
                End If

                ' Example key: cdGrupoEvento 3, idClasseEvento 1 and cdEvento 45 give "03" & "1" &
                ' "045" = "031045", which the &&.&.&&& mask turns into "03.1.045". The same
                ' expression is built in the comparison above and in the cell below, so any change
                ' must be made in all three places.
                locEvento = VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!cdGrupoEvento.Value, "00", 0, 0) & snpRelatorio!idClasseEvento.Value & VB6Methods.Format6(snpRelatorio!cdEvento.Value, "000", 0, 0), "&&.&.&&&", 0, 0)

                ' Code and description go only on the first row of an event; later rows of the
                ' same event leave columns 1 and 2 empty.
                supXLSImprimeCelula(VB6Methods.Format6(VB6Methods.Format6(snpRelatorio!cdGrupoEvento.Value, "00", 0, 0) & snpRelatorio!idClasseEvento.Value & VB6Methods.Format6(snpRelatorio!cdEvento.Value, "000", 0, 0), "&&.&.&&&", 0, 0), locXLS, 1, "C", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)
                supXLSImprimeCelula(snpRelatorio.Fields("dsEvento"), locXLS, 2, "J", locFonte, 0, "", 0, 0, "C", 0, "", True, 0)
            End If

            '-----DEBIT------
            If snpRelatorio!idContaDebito.Value = 1 Or _
               snpRelatorio!idContaDebito.Value = 4 Or _
               snpRelatorio!idContaDebito.Value = 5 Or _
               snpRelatorio!idContaDebito.Value = 6 Or _
               snpRelatorio!idContaDebito.Value = 7 Or _
               snpRelatorio!idContaDebito.Value = 8 Or _
               snpRelatorio!idContaDebito.Value = 9 Or _
               snpRelatorio!idContaDebito.Value >= 11 Then

                'PRINT THE ACCOUNT NAME
                glbSQL = " SELECT cdNivelContabil, dsContaContabil, idContaCorrente "
                ' Types 1, 4 to 9 and 11 or above look the account up in ContaContabil by its
                ' numeric code. Type 10 and values below 1 match no branch, so the debit columns
                ' stay empty on that row.
                glbSQL = glbSQL & " FROM ContaContabil"
                glbSQL = glbSQL & " WHERE cdContaContabil = " & snpRelatorio!cdContaDebito.Value
                ' supCreateRecordset fills the shared glbSnapShot. On failure the method returns
                ' at once and skips the spacing, comment, page setup and finalize steps at the
                ' end.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    ' Column 3 shows the account's level code masked with glbMascaraContabil,
                    ' column 5 its description, and column 6 idContaCorrente, or a blank when that
                    ' value is 0.
                    supXLSImprimeCelula(VB6Methods.Format6(glbSnapShot.Fields("cdNivelContabil").Value, glbMascaraContabil, 0, 0), locXLS, 3, "E", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)
                    supXLSImprimeCelula(glbSnapShot.Fields("dsContaContabil"), locXLS, 5, "J", locFonte, 0, "", 0, 0, "C", 0, "", True, 0)
                    supXLSImprimeCelula(IIf(glbSnapShot.Fields("idContaCorrente").Value <> 0, glbSnapShot.Fields("idContaCorrente"), ""), locXLS, 6, "C", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)
                End If
                ' glbSnapShot is closed after every lookup because the next supCreateRecordset
                ' call reuses it.
                glbSnapShot.Close()

                ' The account code from the report record goes to column 4 even when the lookup
                ' found no row, so it can appear beside a blank level and description.
                supXLSImprimeCelula(snpRelatorio.Fields("cdContaDebito"), locXLS, 4, "D", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)

            ElseIf snpRelatorio!idContaDebito.Value = 2 Then

                ' For type 2, cdContaDebito holds a level code rather than an account number. It
                ' is masked into column 3, and column 4 stays empty.
                supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio.Fields("cdContaDebito").Value, glbMascaraContabil, 0, 0), locXLS, 3, "E", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)

                'PRINT ACCOUNT NAME
                glbSQL = " SELECT dsContaContabil, idContaCorrente "
                glbSQL = glbSQL & " FROM ContaContabil "
                glbSQL = glbSQL & " WHERE idContaContabil = 'S'"
                ' The level code is compared as text with single quotes doubled, so A'B becomes
                ' 'A''B'. Only accounts flagged idContaContabil = 'S' match.
                glbSQL = glbSQL & " AND cdNivelContabil = '" & Replace(snpRelatorio!cdContaDebito.Value & "", "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    supXLSImprimeCelula(glbSnapShot.Fields("dsContaContabil"), locXLS, 5, "J", locFonte, 0, "", 0, 0, "C", 0, "", True, 0)
                    supXLSImprimeCelula(IIf(glbSnapShot.Fields("idContaCorrente").Value <> 0, glbSnapShot.Fields("idContaCorrente"), ""), locXLS, 6, "C", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)
                End If
                glbSnapShot.Close()

            ElseIf snpRelatorio!idContaDebito.Value = 3 Then

                ' Type 3 refers to a group: the masked code goes to column 3 and the GrupoContabil
                ' description to column 5, while columns 4 and 6 stay empty.
                supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio.Fields("cdContaDebito").Value, glbMascaraContabil, 0, 0), locXLS, 3, "E", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)

                'PRINT ACCOUNT NAME
                glbSQL = " SELECT dsGrupoContabil "
                glbSQL = glbSQL & " FROM GrupoContabil "
                glbSQL = glbSQL & " WHERE cdGrupoContabil = " & snpRelatorio!cdContaDebito.Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    supXLSImprimeCelula(glbSnapShot.Fields("dsGrupoContabil"), locXLS, 5, "J", locFonte, 0, "", 0, 0, "C", 0, "", True, 0)
                End If

                glbSnapShot.Close()

            End If

            '----CREDITOS---------
            If snpRelatorio!idContaCredito.Value = 1 Or _
               snpRelatorio!idContaCredito.Value = 4 Or _
               snpRelatorio!idContaCredito.Value = 5 Or _
               snpRelatorio!idContaCredito.Value = 6 Or _
               snpRelatorio!idContaCredito.Value = 7 Or _
               snpRelatorio!idContaCredito.Value = 8 Or _
               snpRelatorio!idContaCredito.Value = 9 Or _
               snpRelatorio!idContaCredito.Value >= 11 Then

                ' The credit side mirrors the debit side four columns to the right, with the same
                ' type rules: level in 7, account code in 8, description in 9 and C/C in 10.
                ' Writing the code before the lookup changes nothing, since each value has its own
                ' column.
                supXLSImprimeCelula(snpRelatorio.Fields("cdContaCredito"), locXLS, 8, "D", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)

                'PRINT THE ACCOUNT NAME
                glbSQL = " SELECT cdNivelContabil, dsContaContabil, idContaCorrente "
                glbSQL = glbSQL & " FROM ContaContabil"
                glbSQL = glbSQL & " WHERE cdContaContabil = " & snpRelatorio!cdContaCredito.Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    supXLSImprimeCelula(VB6Methods.Format6(glbSnapShot.Fields("cdNivelContabil").Value, glbMascaraContabil, 0, 0), locXLS, 7, "E", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)
                    supXLSImprimeCelula(glbSnapShot.Fields("dsContaContabil"), locXLS, 9, "J", locFonte, 0, "", 0, 0, "C", 0, "", True, 0)
                    supXLSImprimeCelula(IIf(glbSnapShot.Fields("idContaCorrente").Value <> 0, glbSnapShot.Fields("idContaCorrente"), ""), locXLS, 10, "C", locFonte)
                End If
                glbSnapShot.Close()

            ElseIf snpRelatorio!idContaCredito.Value = 2 Then

                supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio.Fields("cdContaCredito").Value, glbMascaraContabil, 0, 0), locXLS, 7, "E", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)

                'PRINT ACCOUNT NAME
                glbSQL = " SELECT dsContaContabil, idContaCorrente "
                glbSQL = glbSQL & " FROM ContaContabil "
                glbSQL = glbSQL & " WHERE idContaContabil = 'S' "
                ' The quotes are doubled the same way as on the debit side before the level code
                ' is matched as text.
                glbSQL = glbSQL & " AND cdNivelContabil = '" & Replace(snpRelatorio!cdContaCredito.Value & "", "'", "''") & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    supXLSImprimeCelula(glbSnapShot.Fields("dsContaContabil"), locXLS, 9, "J", locFonte, 0, "", 0, 0, "C", 0, "", True, 0)
                    supXLSImprimeCelula(IIf(glbSnapShot.Fields("idContaCorrente").Value <> 0, glbSnapShot.Fields("idContaCorrente"), ""), locXLS, 10, "C", locFonte)
                End If
                glbSnapShot.Close()

            ElseIf snpRelatorio!idContaCredito.Value = 3 Then

                ' Type 3 credit puts the masked group code in column 7 and the group description
                ' in column 9.
                supXLSImprimeCelula(VB6Methods.Format6(snpRelatorio.Fields("cdContaCredito").Value, glbMascaraContabil, 0, 0), locXLS, 7, "E", locFonte, 0, "", 0, 0, "C", 0, "", False, 0)

                'PRINT THE ACCOUNT NAME
                glbSQL = " SELECT dsGrupoContabil "
                glbSQL = glbSQL & " FROM GrupoContabil "
                glbSQL = glbSQL & " WHERE cdGrupoContabil = " & snpRelatorio!cdContaCredito.Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    supXLSImprimeCelula(glbSnapShot.Fields("dsGrupoContabil"), locXLS, 9, "J", locFonte, 0, "", 0, 0, "C", 0, "", True, 0)
                End If
                glbSnapShot.Close()

            End If


            ' Borders the record's row across all ten columns and moves down one row, whether or
            ' not any debit or credit branch matched.
            supXLSPoeBordas(locXLS, 1, locXLS, 10, 3, -4138, 0, 1, -4138, 0, 0, 0)
            supXLSPulaLinha(1, locXLS)

            snpRelatorio.MoveNext()
        End While

        ' Two identical loops each skip NumeroLinhasSalto rows, so the gap before the comments is
        ' twice that value: with 2, it is 4 blank rows. A value of 0 or less skips nothing.
        For locttLinha = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supXLSPulaLinha(1, locXLS)
        Next

        For locttLinha = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            supXLSPulaLinha(1, locXLS)
        Next

        ' Each comment line is written only when it is not blank after trimming, left-aligned and
        ' merged over columns 1 to 7.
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

        ' locXLS is reused here as a column index and ends at 11, so no row may be written after
        ' this point. Width 0 is passed for every column except 2, 5 and 9.
        For locXLS = 1 To 10
            If locXLS <> 2 And locXLS <> 5 And locXLS <> 9 Then
                supXLSAjustaColuna(locXLS, 0)
            End If
        Next

        ' Margins and orientation come from the global settings and are applied before
        ' supXLSFinalizaRelatorio, which receives glbQuebraPagina.
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior, glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior, glbnrOrientacao, 0)
        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        ' The default mouse pointer is restored once the workbook has been finalized.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
