' Writes a report into the status log of secondary expense records whose economic category or
' resource source disagree with their principal expense. It first reads a movement parameter that
' chooses between two layouts for category codes. It then makes two passes over DespesaSecundaria,
' ordered by unit and secondary code, and looks up the matching Despesa row for each record. Each
' pass sets locErro to True for the records it accepts, and writes every other record as a fixed
' 132-column line. A header block is written while locPrimeiraCritica is still set, and a failed
' lookup query ends the method at once.
Imports VBLibrary
Imports SULibrary
Imports Torravo.CP
Imports GARMETIX.Financeira.Dominio

Partial Module modValidacaoTCE_RS

    ''' <summary>
    ''' Works through module-level state rather than parameters: snpArquivo, locLinha, glbSQL,
    ''' CAT_MUNICIPIO, locPrimeiraCritica and locImprimiuCabecalho are all overwritten here.
    ''' </summary>
    Private Sub ImprimeCriticaDespesaSecundaria()
        Dim snpPrincipal As DAORecordset
        ' Used only to read the single parameters row that sets CAT_MUNICIPIO.
        Dim snpSecundaria As DAORecordset
        ' Holds True (-1) or False (0) in a Short. True means the record passed its check and
        ' nothing is printed, so the flag reads the opposite way to its name.
        Dim locErro As Short

        ' Starts the run with no header written, so the first reported line is preceded by the
        ' banner.
        locPrimeiraCritica = True
        ' If the parameters query fails, neither pass runs and nothing is written.
        If supCreateRecordset("ParametrosMovimento", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SNAPSHOT, glbPlataforma, snpSecundaria) = True Then
            If Not snpSecundaria.EOF Then
                ' CAT_MUNICIPIO is True only when idCategoriaDespesa is 1. If the table is empty,
                ' the flag keeps whatever value it already had.
                CAT_MUNICIPIO = (snpSecundaria("idCategoriaDespesa").Value = 1)
            End If
            glbSQL = "SELECT * FROM DespesaSecundaria"
            ' Ordering by unit then secondary code makes the report lines come out grouped by
            ' unit.
            glbSQL = glbSQL & " ORDER BY cdUnidadeGestora, cdDespesaSecundaria"
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SNAPSHOT, glbPlataforma, snpArquivo) = True Then
                Do While Not snpArquivo.EOF
                    glbSQL = "SELECT * FROM Despesa"
                    ' Unit and expense codes are joined into the SQL unquoted, so both are treated
                    ' as numeric values.
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpArquivo("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " AND cdDespesa = " & snpArquivo("cdDespesa").Value
                    ' Opens at most the one principal expense that shares the secondary record's
                    ' unit and expense code.
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SNAPSHOT, glbPlataforma, snpPrincipal) = True Then
                        ' Reset for each record. If no principal row is found, the flag stays
                        ' False and the record is reported as not registered.
                        locErro = False
                        If Not snpPrincipal.EOF Then
                            If (snpArquivo("cdCategoriaNivel1").Value = snpPrincipal("cdCategoriaNivel1").Value) And
                                (snpArquivo("cdCategoriaNivel2").Value = snpPrincipal("cdCategoriaNivel2").Value) And
                                (snpArquivo("cdCategoriaNivel3").Value = snpPrincipal("cdCategoriaNivel3").Value) And
                                (snpArquivo("cdCategoriaNivel4").Value = snpPrincipal("cdCategoriaNivel4").Value) And
                                (snpArquivo("cdCategoriaNivel5").Value = snpPrincipal("cdCategoriaNivel5").Value) And
                                (snpArquivo("cdCategoriaNivel6").Value = snpPrincipal("cdCategoriaNivel6").Value) And
                                (snpArquivo("cdCategoriaNivel7").Value = snpPrincipal("cdCategoriaNivel7").Value) And
                                (snpArquivo("cdCategoriaNivel8").Value = snpPrincipal("cdCategoriaNivel8").Value) Then
                                locErro = False
                            Else
                                ' Finds the deepest category level of the principal that is
                                ' non-zero, testing from level 8 down to level 2. It then compares
                                ' only levels 1 through that depth, so the principal's zero-valued
                                ' trailing levels act as wildcards. Example: principal
                                ' 3.1.90.30.00.00.00.00 stops at level 4, so a secondary
                                ' 3.1.90.30.01.00.00.00 matches on levels 1 to 4, gets locErro
                                ' True and is not printed.
                                If snpPrincipal("cdCategoriaNivel8").Value > 0 Then
                                    If (snpArquivo("cdCategoriaNivel1").Value = snpPrincipal("cdCategoriaNivel1").Value) And
                                         (snpArquivo("cdCategoriaNivel2").Value = snpPrincipal("cdCategoriaNivel2").Value) And
                                         (snpArquivo("cdCategoriaNivel3").Value = snpPrincipal("cdCategoriaNivel3").Value) And
                                         (snpArquivo("cdCategoriaNivel4").Value = snpPrincipal("cdCategoriaNivel4").Value) And
                                         (snpArquivo("cdCategoriaNivel5").Value = snpPrincipal("cdCategoriaNivel5").Value) And
                                         (snpArquivo("cdCategoriaNivel6").Value = snpPrincipal("cdCategoriaNivel6").Value) And
                                         (snpArquivo("cdCategoriaNivel7").Value = snpPrincipal("cdCategoriaNivel7").Value) And
                                        (snpArquivo("cdCategoriaNivel8").Value = snpPrincipal("cdCategoriaNivel8").Value) Then
                                        ' A prefix match marks the record as accepted, which
                                        ' suppresses its report line.
                                        locErro = True
                                    End If
                                ElseIf snpPrincipal("cdCategoriaNivel7").Value > 0 Then
                                    If (snpArquivo("cdCategoriaNivel1").Value = snpPrincipal("cdCategoriaNivel1").Value) And
                                         (snpArquivo("cdCategoriaNivel2").Value = snpPrincipal("cdCategoriaNivel2").Value) And
                                         (snpArquivo("cdCategoriaNivel3").Value = snpPrincipal("cdCategoriaNivel3").Value) And
                                         (snpArquivo("cdCategoriaNivel4").Value = snpPrincipal("cdCategoriaNivel4").Value) And
                                         (snpArquivo("cdCategoriaNivel5").Value = snpPrincipal("cdCategoriaNivel5").Value) And
                                         (snpArquivo("cdCategoriaNivel6").Value = snpPrincipal("cdCategoriaNivel6").Value) And
                                         (snpArquivo("cdCategoriaNivel7").Value = snpPrincipal("cdCategoriaNivel7").Value) Then
                                        locErro = True
                                    End If
                                ElseIf snpPrincipal("cdCategoriaNivel6").Value > 0 Then
                                    If (snpArquivo("cdCategoriaNivel1").Value = snpPrincipal("cdCategoriaNivel1").Value) And
                                                (snpArquivo("cdCategoriaNivel2").Value = snpPrincipal("cdCategoriaNivel2").Value) And
                                                (snpArquivo("cdCategoriaNivel3").Value = snpPrincipal("cdCategoriaNivel3").Value) And
                                                (snpArquivo("cdCategoriaNivel4").Value = snpPrincipal("cdCategoriaNivel4").Value) And
                                                (snpArquivo("cdCategoriaNivel5").Value = snpPrincipal("cdCategoriaNivel5").Value) And
                                                (snpArquivo("cdCategoriaNivel6").Value = snpPrincipal("cdCategoriaNivel6").Value) Then
                                        locErro = True
                                    End If
                                ElseIf snpPrincipal("cdCategoriaNivel5").Value > 0 Then
                                    If (snpArquivo("cdCategoriaNivel1").Value = snpPrincipal("cdCategoriaNivel1").Value) And
                                        (snpArquivo("cdCategoriaNivel2").Value = snpPrincipal("cdCategoriaNivel2").Value) And
                                                (snpArquivo("cdCategoriaNivel3").Value = snpPrincipal("cdCategoriaNivel3").Value) And
                                                (snpArquivo("cdCategoriaNivel4").Value = snpPrincipal("cdCategoriaNivel4").Value) And
                                                (snpArquivo("cdCategoriaNivel5").Value = snpPrincipal("cdCategoriaNivel5").Value) Then
                                        locErro = True
                                    End If
                                ElseIf snpPrincipal("cdCategoriaNivel4").Value > 0 Then
                                    If (snpArquivo("cdCategoriaNivel1").Value = snpPrincipal("cdCategoriaNivel1").Value) And
                                                (snpArquivo("cdCategoriaNivel2").Value = snpPrincipal("cdCategoriaNivel2").Value) And
                                                (snpArquivo("cdCategoriaNivel3").Value = snpPrincipal("cdCategoriaNivel3").Value) And
                                                (snpArquivo("cdCategoriaNivel4").Value = snpPrincipal("cdCategoriaNivel4").Value) Then
                                        locErro = True
                                    End If
                                ElseIf snpPrincipal("cdCategoriaNivel3").Value > 0 Then
                                    If (snpArquivo("cdCategoriaNivel1").Value = snpPrincipal("cdCategoriaNivel1").Value) And
                                                                (snpArquivo("cdCategoriaNivel2").Value = snpPrincipal("cdCategoriaNivel2").Value) And
                                                                (snpArquivo("cdCategoriaNivel3").Value = snpPrincipal("cdCategoriaNivel3").Value) Then
                                        locErro = True
                                    End If
                                ElseIf snpPrincipal("cdCategoriaNivel2").Value > 0 Then
                                    If (snpArquivo("cdCategoriaNivel1").Value = snpPrincipal("cdCategoriaNivel1").Value) And
                                                        (snpArquivo("cdCategoriaNivel2").Value = snpPrincipal("cdCategoriaNivel2").Value) Then
                                        locErro = True
                                    End If
                                Else
                                    ' Reached only when levels 2 to 8 of the principal are all
                                    ' zero. If level 1 is zero as well, no comparison is made and
                                    ' the record is reported.
                                    If (snpPrincipal("cdCategoriaNivel1").Value > 0) Then
                                        If (snpArquivo("cdCategoriaNivel1").Value = snpPrincipal("cdCategoriaNivel1").Value) Then
                                            locErro = True
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Builds and writes one report line for every record not accepted above.
                        If locErro = False Then
                            ' Starts from 132 blanks so that supMontaLinha can place each field at
                            ' a fixed column.
                            locLinha = VB6Methods.String6(132, " ")
                            ' The header is written only once, before the first reported line, and
                            ' then the flag is cleared.
                            If locPrimeiraCritica Then
                                ' Records that criticism output was produced.
                                locImprimiuCabecalho = True
                                Call sugGravaLogStatusRel(New String("=", 132), False)
                                Call sugGravaLogStatusRel(New String(" ", 37) & "Crítica da Categoria Econômica das Despesas Secundárias", False)
                                Call sugGravaLogStatusRel("", False)
                                Call sugGravaLogStatusRel(New String(" ", 9) & "Despesa" & New String(" ", 27) & "Despesa", False)
                                ' Column titles line up with the field positions used below: unit
                                ' near column 1, secondary code at 12, its category from 19,
                                ' principal code at 46, principal category from 53, and
                                ' description at 79.
                                Call sugGravaLogStatusRel("  UG  Secundária  Categoria Econômica    Principal  Categoria Econômica       Descrição", False)
                                locPrimeiraCritica = False
                            End If
                            ' "###0" shows the unit with no leading zeros. It occupies 4 columns
                            ' starting at column 1.
                            Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 1)
                            Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdDespesaSecundaria").Value, "####0", 0, 0), 5, "D", 12)
                            ' Levels 1 and 2 are always printed as single characters, each
                            ' followed by a dot.
                            Call supMontaLinha(locLinha, snpArquivo("cdCategoriaNivel1").Value, 1, "D", 19)
                            Call supMontaLinha(locLinha, ".", 1, "D", 20)
                            Call supMontaLinha(locLinha, snpArquivo("cdCategoriaNivel2").Value, 1, "D", 21)
                            Call supMontaLinha(locLinha, ".", 1, "D", 22)
                            ' The wide layout prints levels 3 and 4 as two digits. It is used
                            ' unless the movement year is 2001 or earlier and CAT_MUNICIPIO is
                            ' set. Example: with year 2001 and idCategoriaDespesa 1, the narrow
                            ' branch is taken; with year 2002, the wide one is.
                            If (Year(VariaveisGlobais.glbDtMovimento) > 2001) Or (Not CAT_MUNICIPIO) Then
                                ' "00" pads to two digits, so level 3 with value 3 prints as "03".
                                ' The wide code spans columns 19 to 39.
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel3").Value, "00", 0, 0), 2, "D", 23)
                                Call supMontaLinha(locLinha, ".", 1, "D", 25)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel4").Value, "00", 0, 0), 2, "D", 26)
                                Call supMontaLinha(locLinha, ".", 1, "D", 28)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel5").Value, "00", 0, 0), 2, "D", 29)
                                Call supMontaLinha(locLinha, ".", 1, "D", 31)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel6").Value, "00", 0, 0), 2, "D", 32)
                                Call supMontaLinha(locLinha, ".", 1, "D", 34)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel7").Value, "00", 0, 0), 2, "D", 35)
                                Call supMontaLinha(locLinha, ".", 1, "D", 37)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel8").Value, "00", 0, 0), 2, "D", 38)
                            Else
                                ' In the narrow layout, levels 3 and 4 take one column each, which
                                ' shifts the two-digit levels 5 to 8 two columns left. The code
                                ' then ends at column 37.
                                Call supMontaLinha(locLinha, snpArquivo("cdCategoriaNivel3").Value, 1, "D", 23)
                                Call supMontaLinha(locLinha, ".", 1, "D", 24)
                                Call supMontaLinha(locLinha, snpArquivo("cdCategoriaNivel4").Value, 1, "D", 25)
                                Call supMontaLinha(locLinha, ".", 1, "D", 26)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel5").Value, "00", 0, 0), 2, "D", 27)
                                Call supMontaLinha(locLinha, ".", 1, "D", 29)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel6").Value, "00", 0, 0), 2, "D", 30)
                                Call supMontaLinha(locLinha, ".", 1, "D", 32)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel7").Value, "00", 0, 0), 2, "D", 33)
                                Call supMontaLinha(locLinha, ".", 1, "D", 35)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdCategoriaNivel8").Value, "00", 0, 0), 2, "D", 36)
                            End If
                            ' The principal expense code comes from the secondary record itself,
                            ' so it is printed even when no principal row exists.
                            Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdDespesa").Value, "####0", 0, 0), 5, "D", 46)
                            ' The principal's category and the invalid-category message are
                            ' printed only when the principal row was found. The category fields
                            ' start 34 columns to the right of the secondary's.
                            If Not snpPrincipal.EOF Then
                                Call supMontaLinha(locLinha, snpPrincipal("cdCategoriaNivel1").Value, 1, "D", 53)
                                Call supMontaLinha(locLinha, ".", 1, "D", 54)
                                Call supMontaLinha(locLinha, snpPrincipal("cdCategoriaNivel2").Value, 1, "D", 55)
                                Call supMontaLinha(locLinha, ".", 1, "D", 56)
                                ' Uses the same layout choice as the secondary category, so both
                                ' codes are printed in matching form.
                                If (Year(VariaveisGlobais.glbDtMovimento) > 2001) Or (Not CAT_MUNICIPIO) Then
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel3").Value, "00", 0, 0), 2, "D", 57)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 59)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel4").Value, "00", 0, 0), 2, "D", 60)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 62)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel5").Value, "00", 0, 0), 2, "D", 63)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 65)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel6").Value, "00", 0, 0), 2, "D", 66)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 68)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel7").Value, "00", 0, 0), 2, "D", 69)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 71)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel8").Value, "00", 0, 0), 2, "D", 72)
                                Else
                                    Call supMontaLinha(locLinha, snpPrincipal("cdCategoriaNivel3").Value, 1, "D", 57)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 58)
                                    Call supMontaLinha(locLinha, snpPrincipal("cdCategoriaNivel4").Value, 1, "D", 59)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 60)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel5").Value, "00", 0, 0), 2, "D", 61)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 63)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel6").Value, "00", 0, 0), 2, "D", 64)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 66)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel7").Value, "00", 0, 0), 2, "D", 67)
                                    Call supMontaLinha(locLinha, ".", 1, "D", 69)
                                    Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdCategoriaNivel8").Value, "00", 0, 0), 2, "D", 70)
                                End If
                                ' The description is written from column 79 with a width of 51.
                                Call supMontaLinha(locLinha, "Categoria Econômica da Despesa Desmembrada Inválida", 51, "E", 79)
                            Else
                                ' Covers a record whose principal lookup returned no rows.
                                Call supMontaLinha(locLinha, "Despesa não Cadastrada", 50, "E", 79)
                            End If
                            ' Appends the finished line to the status log.
                            Call sugGravaLogStatusRel(locLinha, False)
                        End If
                        ' The principal snapshot is closed after every record so that the next
                        ' lookup can reopen it.
                        snpPrincipal.Close()
                    Else
                        ' A failed lookup abandons the whole method, including the resource-source
                        ' pass.
                        Exit Sub
                    End If
                    ' Advances to the next secondary record. Without this step the loop would
                    ' repeat the same record.
                    snpArquivo.MoveNext()
                Loop
                ' Closes the first pass before the same query is reopened for the second pass.
                snpArquivo.Close()

                ' Assigning 0 is the same as False for this Short flag.
                locErro = 0
                ' The second pass reads the secondary expenses again in the same order, this time
                ' checking resource sources.
                glbSQL = "SELECT * FROM DespesaSecundaria"
                glbSQL = glbSQL & " ORDER BY cdUnidadeGestora, cdDespesaSecundaria"
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SNAPSHOT, glbPlataforma, snpArquivo) = True Then
                    Do While Not snpArquivo.EOF
                        glbSQL = "SELECT * FROM Despesa"
                        glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpArquivo("cdUnidadeGestora").Value
                        glbSQL = glbSQL & " AND cdDespesa = " & snpArquivo("cdDespesa").Value
                        ' Uses the same principal lookup by unit and expense code as the first
                        ' pass.
                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CP_SNAPSHOT, glbPlataforma, snpPrincipal) = True Then
                            ' As before, a missing principal row leaves the flag False and the
                            ' record is reported.
                            locErro = False
                            If Not snpPrincipal.EOF Then
                                ' A resource source that differs from the principal's leaves the
                                ' record reported, and an equal one accepts it.
                                If snpArquivo("cdFonteRecurso").Value <> snpPrincipal("cdFonteRecurso").Value Then
                                    locErro = False
                                Else
                                    locErro = True
                                End If
                            End If
                            If locErro = False Then
                                locLinha = VB6Methods.String6(132, " ")
                                ' This header also depends on locPrimeiraCritica, which the first
                                ' pass may already have cleared.
                                If locPrimeiraCritica Then
                                    locImprimiuCabecalho = True
                                    Call sugGravaLogStatusRel(New String("=", 132), False)
                                    ' The title names the resource-source check, while the column
                                    ' layout matches the category report.
                                    Call sugGravaLogStatusRel(New String(" ", 37) & "Crítica da Fonte de Recursos das Despesas Secundárias", False)
                                    Call sugGravaLogStatusRel("", False)
                                    Call sugGravaLogStatusRel(New String(" ", 9) & "Despesa" & New String(" ", 27) & "Despesa", False)
                                    Call sugGravaLogStatusRel("  UG  Secundária  Fonte de Recursos      Principal  Fonte de Recursos         Descrição", False)
                                    locPrimeiraCritica = False
                                End If
                                ' The unit and secondary code use the same columns as in the
                                ' category report.
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdUnidadeGestora").Value, "###0", 0, 0), 4, "D", 1)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdDespesaSecundaria").Value, "####0", 0, 0), 5, "D", 12)
                                ' The secondary's resource source is printed with up to four
                                ' digits, starting at column 24.
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdFonteRecurso").Value, "###0", 0, 0), 4, "D", 24)
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdDespesa").Value, "####0", 0, 0), 5, "D", 46)
                                ' The principal's resource source is placed at column 58, under
                                ' the principal heading.
                                Call supMontaLinha(locLinha, VB6Methods.Format6(snpPrincipal("cdFonteRecurso").Value, "###0", 0, 0), 4, "D", 58)
                                ' Chooses the description according to whether the principal row
                                ' exists.
                                If Not snpPrincipal.EOF Then
                                    Call supMontaLinha(locLinha, "Fonte de Recursos da Despesa Desmembrada Inválida", 50, "E", 79)
                                Else
                                    Call supMontaLinha(locLinha, "Despesa não Cadastrada", 50, "E", 79)
                                End If
                                ' Appends the resource-source line to the status log.
                                Call sugGravaLogStatusRel(locLinha, False)
                            End If
                            ' Closed after each record, as in the first pass.
                            snpPrincipal.Close()
                        Else
                            ' Ends the method with the secondary snapshot still positioned on the
                            ' current record.
                            Exit Sub
                        End If
                        ' Advances to the next secondary record.
                        snpArquivo.MoveNext()
                    Loop
                    ' Closes the second pass once every secondary record has been checked.
                    snpArquivo.Close()
                End If
            End If
        End If
    End Sub

End Module
