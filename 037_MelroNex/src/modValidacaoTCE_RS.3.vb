' Runs four consistency checks on the movement database and writes each row that fails as a
' 132-character line to the status log through sugGravaLogStatusRel. The checks are, in order:
' expenses whose funding-source code is zero, revenues whose funding-source code is zero, pairs of
' revenues that share both nature and reducing-account flag, and reducing-account revenues whose
' summed expected value is positive. Each check reuses the shared snpArquivo recordset and the
' module-level locLinha, locPrimeiraCritica and locImprimiuCabecalho. The recordset must be closed
' before the next query reopens it.
Option Strict Off
Option Explicit On

Imports Torravo.CP.modConstantesGerais
Imports SULibrary
Imports VBLibrary

Partial Module modValidacaoTCE_RS

    ''' <summary>
    ''' Checks that find no rows print nothing, not even their header. A failed query in any of the
    ''' first three checks ends the whole routine, so the checks after it do not run.
    ''' </summary>
    Private Sub ImprimeCriticaRecDesp()

        Dim locCriticaRealizada As String

        locCriticaRealizada = ""

        ' Each check resets this flag so that its header block is written only once, just before
        ' its first reported row.
        locPrimeiraCritica = True

        ' Despesas com código da Fonte de Recursos zerado

        glbSQL = "SELECT cdDespesa, cdFonteRecurso FROM Despesa Where cdFonteRecurso = 0"
        glbSQL = glbSQL & " ORDER BY cdDespesa"

        ' If this recordset cannot be opened, the sub exits before any revenue check runs.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpArquivo) Then

            Exit Sub

        End If

        While snpArquivo.EOF = False

            ' Each row starts from a fresh buffer of 132 spaces, so no text from the previous
            ' row's fields can remain in the line.
            locLinha = VB6Methods.String6(132, " ")

            If locPrimeiraCritica = True Then

                ' The sub sets this to True whenever any check prints a header and never sets it
                ' back to False. After the call it is True if at least one problem was reported.
                locImprimiuCabecalho = True
                Call sugGravaLogStatusRel("====================================================================================================================================", False)
                Call sugGravaLogStatusRel("                               Crítica de Despesas: ", False)
                Call sugGravaLogStatusRel("", False)
                Call sugGravaLogStatusRel("  Despesa          Descrição      ", False)

                locPrimeiraCritica = False

            End If

            Call supMontaLinha(locLinha, CStr(snpArquivo!cdDespesa.Value), 5, "D", 5)
            Call supMontaLinha(locLinha, "Código da Fonte de Recursos Zerado", 50, "E", 20)

            Call sugGravaLogStatusRel(locLinha, False)

            snpArquivo.MoveNext()

        End While

        ' The recordset is closed here because the next check opens snpArquivo again with a new
        ' query.
        snpArquivo.Close()

        ' Receitas com código da Fonte de Recursos zerado

        locPrimeiraCritica = True

        glbSQL = "SELECT cdReceita, cdFonteRecurso FROM Receita Where cdFonteRecurso = 0"
        glbSQL = glbSQL & " ORDER BY cdReceita"

        ' A failure here skips the duplicate-nature check and the reducing-account check.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpArquivo) Then

            Exit Sub

        End If

        While snpArquivo.EOF = False

            locLinha = VB6Methods.String6(132, " ")

            If locPrimeiraCritica = True Then

                locImprimiuCabecalho = True
                Call sugGravaLogStatusRel("====================================================================================================================================", False)
                Call sugGravaLogStatusRel("                               Crítica de Receitas: ", False)
                Call sugGravaLogStatusRel("", False)
                Call sugGravaLogStatusRel("  Receita          Descrição      ", False)

                locPrimeiraCritica = False

            End If

            ' Revenue codes use a 4-character field, while expense codes use a 5-character field.
            Call supMontaLinha(locLinha, CStr(snpArquivo!cdReceita.Value), 4, "D", 5)
            Call supMontaLinha(locLinha, "Código da Fonte de Recursos Zerado", 50, "E", 20)

            Call sugGravaLogStatusRel(locLinha, False)

            snpArquivo.MoveNext()

        End While

        snpArquivo.Close()

        ' Receita das Naturezas de Receitas com Duplicidade

        locCriticaRealizada = "0"
        locPrimeiraCritica = True

        ' The self-join pairs revenues that have the same cdNaturezaReceita and the same
        ' idContaRedutora. The strict less-than test drops each row's match with itself and
        ' reports each pair only once. For example, revenues 10, 15 and 20 sharing a nature yield
        ' (10,15), (10,20) and (15,20), which gives three lines.
        glbSQL = "select rec1.cdReceita         Receita1,"
        glbSQL = glbSQL & "       rec2.cdReceita         Receita2,"
        glbSQL = glbSQL & "       rec1.idContaRedutora   ContaRedutora,"
        glbSQL = glbSQL & "       rec1.cdNaturezaReceita NaturezaReceita"
        glbSQL = glbSQL & " from  DATAVIEW_RECEITA rec1,"
        glbSQL = glbSQL & "       DATAVIEW_RECEITA rec2"
        glbSQL = glbSQL & " where rec1.cdNaturezaReceita = rec2.cdNaturezaReceita and"
        glbSQL = glbSQL & "       rec1.idContaRedutora   = rec2.idContaRedutora   and"
        glbSQL = glbSQL & "       rec1.cdReceita         < rec2.cdReceita"
        glbSQL = glbSQL & " ORDER BY rec1.cdNaturezaReceita, rec1.idContaRedutora, rec1.cdReceita, rec1.cdUnidadeGestora"

        ' A failure here exits before the reducing-account check.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpArquivo) Then

            Exit Sub

        End If

        While snpArquivo.EOF = False

            locLinha = VB6Methods.String6(132, " ")

            If locPrimeiraCritica = True Then

                locImprimiuCabecalho = True
                Call sugGravaLogStatusRel("====================================================================================================================================", False)
                Call sugGravaLogStatusRel("                               Crítica de Receitas: ", False)
                Call sugGravaLogStatusRel("", False)
                Call sugGravaLogStatusRel("       Receitas       Natureza da Receita       Conta Redutora  Descrição", False)

                locPrimeiraCritica = False

            End If

            ' Each line reads as "Receita1 e Receita2", followed by the shared nature, the
            ' reducing-account flag and the message, laid out under the header columns written
            ' above.
            Call supMontaLinha(locLinha, CStr(snpArquivo!Receita1.Value), 7, "D", 3)
            Call supMontaLinha(locLinha, "e ", 2, "D", 11)
            Call supMontaLinha(locLinha, CStr(snpArquivo!Receita2.Value), 7, "E", 13)
            Call supMontaLinha(locLinha, CStr(snpArquivo!NaturezaReceita.Value), 23, "E", 23)
            Call supMontaLinha(locLinha, CStr(snpArquivo!ContaRedutora.Value), 14, "D", 49)
            Call supMontaLinha(locLinha, "Natureza da Receita em Duplicidade", 35, "E", 65)

            Call sugGravaLogStatusRel(locLinha, False)

            snpArquivo.MoveNext()

        End While

        snpArquivo.Close()

        locPrimeiraCritica = True

        '  Receita de Conta Redutora com o Valor da Receita Prevista Errado

        glbSQL = "SELECT Receita.cdUnidadeGestora, Receita.cdReceita, Receita.idContaRedutora,"
        ' Nivel1 is the constant 9 rather than a column, so every category code built below starts
        ' with 9. The ORDER BY sorts rows by the category levels first, then by revenue and
        ' management unit.
        glbSQL = glbSQL & " 9 AS Nivel1, cdCategoriaNivel2 AS Nivel2,"
        glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4,"
        glbSQL = glbSQL & " cdCategoriaNivel5 AS Nivel5, cdCategoriaNivel6 AS Nivel6,"
        glbSQL = glbSQL & " cdCategoriaNivel7 AS Nivel7, cdCategoriaNivel8 AS Nivel8,"
        glbSQL = glbSQL & " SUM(SaldoReceita.vlReceitaPrevista) ReceitaPrevista"
        glbSQL = glbSQL & " FROM Receita, SaldoReceita"
        glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Receita.cdReceita = SaldoReceita.cdReceita"
        ' Only revenues with idContaRedutora equal to 2 are examined. HAVING keeps a group when
        ' its SaldoReceita rows sum above zero. For example, rows of 100.00 and -30.00 give 70.00,
        ' which is reported, and a total of zero or less is not reported.
        glbSQL = glbSQL & " AND Receita.idContaRedutora = 2"
        glbSQL = glbSQL & " GROUP BY Receita.cdUnidadeGestora, Receita.cdReceita, Receita.idContaRedutora,"
        glbSQL = glbSQL & " cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5,"
        glbSQL = glbSQL & " cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"
        glbSQL = glbSQL & " HAVING SUM(SaldoReceita.vlReceitaPrevista) > 0"
        glbSQL = glbSQL & " ORDER BY Nivel1, Nivel2, Nivel3, Nivel4, Nivel5, Nivel6, Nivel7, Nivel8,"
        glbSQL = glbSQL & " Receita.cdReceita, Receita.cdUnidadeGestora"

        ' Unlike the earlier checks, a failed query here simply skips the block. This is the last
        ' check, so the result is the same.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma, snpArquivo) = True Then

            locPrimeiraCritica = True

            While snpArquivo.EOF = False

                ' Builds the category code as text. Levels 1 to 4 are joined as they are, and
                ' levels 5 to 8 are each padded to two digits. For example, levels 9,1,1,2,5,0,1,0
                ' give "9112" & "05" & "00" & "01" & "00" = "911205000100", which is 12 characters
                ' and matches the field width used below.
                locCriticaRealizada = CStr(snpArquivo!Nivel1.Value & snpArquivo!Nivel2.Value & _
                                        snpArquivo!Nivel3.Value & snpArquivo!Nivel4.Value & _
                                        VB6Methods.Format6(snpArquivo!Nivel5.Value, "00", 0, 0) & _
                                        VB6Methods.Format6(snpArquivo!Nivel6.Value, "00", 0, 0) & _
                                        VB6Methods.Format6(snpArquivo!Nivel7.Value, "00", 0, 0) & _
                                        VB6Methods.Format6(snpArquivo!Nivel8.Value, "00", 0, 0))

                locLinha = VB6Methods.String6(132, " ")

                If locPrimeiraCritica = True Then

                    locImprimiuCabecalho = True
                    Call sugGravaLogStatusRel("====================================================================================================================================", False)
                    Call sugGravaLogStatusRel("Receita de Conta Redutora com o Valor da Receita Prevista Errado", False)
                    Call sugGravaLogStatusRel("", False)
                    Call sugGravaLogStatusRel("  Receita   Cat. Econômica                Valor", False)

                    locPrimeiraCritica = False

                End If

                Call supMontaLinha(locLinha, CStr(snpArquivo!cdReceita.Value), 4, "D", 5)
                Call supMontaLinha(locLinha, locCriticaRealizada, 12, "E", 15)
                ' The summed expected value is formatted with thousands grouping and two decimals
                ' inside a 17-character field, which allows values up to the tens of billions in
                ' the mask.
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo!ReceitaPrevista.Value, "##,###,###,##0.00", 0, 0), 17, "D", 31)

                Call sugGravaLogStatusRel(locLinha, False)

                snpArquivo.MoveNext()

            End While

            ' The recordset is closed only when it was opened, because the Close call sits inside
            ' the success branch.
            snpArquivo.Close()

        End If

    End Sub

End Module
