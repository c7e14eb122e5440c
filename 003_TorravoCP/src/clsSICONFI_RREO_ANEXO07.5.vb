' Lists earlier-year commitments whose restos organ code is zero as a warning block in the
' spreadsheet, but only for the all-units code 9999 with a zero first executive organ code. Any
' other setup is handed to ImprimeRPAutomatico2008. Rows go out at the shared row counter
' glfLinhaXLS, which subXLSPulaLinha advances after each printed line. glfEmpenhoUG carries the
' last printed unit between loop passes so each unit code is printed once per run of rows.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsXLWKS
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO07

    Private Sub ImprimeRPAutomaticoXLS()
        Dim rs As DAORecordset
        Dim loUlt As Short

        ' Both conditions must hold; if either fails, nothing is queried here and the whole output
        ' comes from the else branch.
        If Val(glfCdUG) = 9999 And glfCdOrgaoExecutivo(1) = 0 Then
            ' -1 is True for a Short in a VB If, so it marks that the column headings are still
            ' unprinted.
            loUlt = -1
            glfEmpenhoUG = 9999

            glbSQL = "SELECT Empenho.cdUnidadeGestora, Empenho.dtAnoEmissao, Empenho.nrEmpenho, dtEmissaoEmpenho "
            glbSQL = glbSQL & "FROM ValoresEmpenho, Empenho "
            glbSQL = glbSQL & "WHERE Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao < " & VB.Year(glbDtMovimento)
            glbSQL = glbSQL & " AND cdOrgaoRestos = 0"
            If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & Val(glfCdUG)
            ' Sorting by unit first is what lets the loop group rows by comparing each record's
            ' unit with the previous one.
            glbSQL = glbSQL & " ORDER BY Empenho.cdUnidadeGestora, Empenho.dtAnoEmissao, Empenho.nrEmpenho, dtEmissaoEmpenho"
            ' If the recordset cannot be created, the routine exits silently and prints nothing.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rs) Then Exit Sub

            ' SE EXISTIR EMPENHO DE RESTOS COM ÓRGÃO DE RESTOS 'ZERADOS'
            If Not rs.EOF Then
                subXLSImprimeCelula("Existem Empenhos de Restos com código de Órgãos de Restos zerados, acerte-os antes de imprimir este relatório novamente.", glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                ' Merges columns 1 to 11 on the warning row so the long message spans the report
                ' width.
                subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 11, 0, False)
                subXLSPulaLinha(1, glfLinhaXLS)
            End If

            Do While Not rs.EOF
                ' Runs only for the first record: it prints the headings row, then that record
                ' with its unit code, and clears the flag so later records skip the headings.
                If loUlt Then
                    loUlt = 0
                    subXLSImprimeCelula("UG", glfLinhaXLS, 2, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    subXLSImprimeCelula("Ano/Empenho", glfLinhaXLS, 3, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    subXLSImprimeCelula("Emissão", glfLinhaXLS, 4, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    subXLSPulaLinha(1, glfLinhaXLS)
                    subXLSImprimeCelula(rs( _
                            "cdUnidadeGestora"), glfLinhaXLS, 2, "E", 8, 0, "", 0, _
                            0, "", 99, "00", False, 0)
                    ' Builds year/number text, for example year 2021 and number 45 print as
                    ' "2021/45".
                    subXLSImprimeCelula(rs("dtAnoEmissao").Value & "/" & rs("nrEmpenho").Value, glfLinhaXLS, 3, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                    subXLSImprimeCelula(rs( _
                            "dtEmissaoEmpenho"), glfLinhaXLS, 4, "E", 8, 0, "", 0, _
                            0, "", 17, "", False, 0)
                    subXLSPulaLinha(1, glfLinhaXLS)
                    glfEmpenhoUG = rs("cdUnidadeGestora").Value
                Else
                    ' A new unit code prints on its own row together with that record. Further
                    ' records of the same unit leave column 2 blank.
                    If glfEmpenhoUG <> rs("cdUnidadeGestora").Value Then
                        glfEmpenhoUG = rs("cdUnidadeGestora").Value
                        subXLSImprimeCelula(rs( _
                                "cdUnidadeGestora"), glfLinhaXLS, 2, "E", 8, 0, "", 0, _
                                0, "", 99, "00", False, 0)
                        subXLSImprimeCelula(rs("dtAnoEmissao").Value & "/" & rs("nrEmpenho").Value, glfLinhaXLS, 3, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                        subXLSImprimeCelula(rs( _
                                "dtEmissaoEmpenho"), glfLinhaXLS, 4, "E", 8, 0, "", 0, _
                                0, "", 17, "", False, 0)
                        subXLSPulaLinha(1, glfLinhaXLS)
                    Else
                        subXLSImprimeCelula(rs("dtAnoEmissao").Value & "/" & rs("nrEmpenho").Value, glfLinhaXLS, 3, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
                        subXLSImprimeCelula(rs( _
                                "dtEmissaoEmpenho"), glfLinhaXLS, 4, "E", 8, 0, "", 0, _
                                0, "", 17, "", False, 0)
                        subXLSPulaLinha(1, glfLinhaXLS)
                    End If
                End If
                ' Advancing before the loop test ends the loop after the last record.
                rs.MoveNext()
            Loop
            ' Closed only on this path, after all rows are written.
            rs.Close()
        Else
            Call ImprimeRPAutomatico2008()
        End If

    End Sub

End Class
