' Builds and runs a SQL query that totals revenue by the first three levels of the revenue-nature
' code for the movement year. It sums the initial forecast, the updated forecast at the final
' month, the amount collected in the period and the amount collected year to date, excluding
' natures tied to credit refinancing. The result is left in snpReceitaInd, and glfReceitaInd
' reports whether any row came back.
Imports CP.Dominio.ModuloOrcamento
Imports GARMETIX.Financeira.Aplicacao.ModuloLRF
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO01

    Private Sub GeraSQLIndireta()

        ' The flag is reset first, so callers see no data unless the query below succeeds and
        ' returns a row.
        glfReceitaInd = 0

        Dim servico As New NaturezaReceitaRegraSRV
        ' The service is initialised for 1 January of the movement year, so its exclusion subquery
        ' matches the same year as the sums.
        servico.Inicializar(VB6Methods.CDate6("01/01/" & Year(glbDtMovimento)), glbPrefixoPPA & "PPA.dbo.", "NR", 0)

        ' Only institution 1 builds the query; for any other value the recordset is left untouched
        ' and the flag stays 0.
        If glfInstituicao = 1 Then
            glbSQL = "SELECT dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1) Nivel1, "
            glbSQL += "        dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2) Nivel2, "
            glbSQL += "        dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3) Nivel3, "
            glbSQL += "        dsNaturezaReceita dsCatEconomica, SUM(iif(dtAno = " & Year(glbDtMovimento) & ", vlInicial,0)) As vlPrevisaoInicial, "
            ' With glfDtMesInicial 3 and glfDtMesFinal 4, the updated forecast comes only from
            ' month 4 rows, the period total covers months 3–4 and the year-to-date total covers
            ' months 1–4.
            glbSQL += " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) AS vlPrevistaAno, "
            glbSQL += " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlArrecadadoBim, "
            glbSQL += " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlArrecadadoAno "
            glbSQL += " FROM DATAVIEW_NATUREZA_RECEITA Natureza"
            glbSQL += " INNER JOIN " + glbPrefixoPPA + "PPA.dbo.PPANaturezaReceitaNivel Nivel ON Nivel.idNaturezaReceitaNivel = Natureza.idNaturezaReceitaNivel"
            glbSQL += " INNER JOIN " + glbPrefixoPPA + "PPA.dbo.PPAHierarquiaNaturezaReceita Hierarquia ON Natureza.idNaturezaReceita = Hierarquia.idNaturezaReceitaPai"
            glbSQL += " INNER JOIN RelLRFBalancoOrcamentario Saldo "
            glbSQL += " ON Saldo.idNaturezaReceita = hierarquia.idNaturezaReceita "
            ' UG code 9999 means no unit filter, so the entity join and its WHERE condition are
            ' both skipped.
            If Not Val(glfCdUG) = 9999 And Not glfInstituicao = 2 Then
                glbSQL += ", QueryEntidadeLRF "
            End If
            glbSQL += "  WHERE cdFuncao = 0 AND nrNivel <= 3 "

            glbSQL += "  AND Natureza.idNaturezaReceita not in (" & servico.ObterSQLBaseAnexo01RREOCreditoRefinanciamento & ")"

            If Not Val(glfCdUG) = 9999 And Not glfInstituicao = 2 Then
                glbSQL += " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If
            glbSQL += " GROUP BY dbo.funRetornaNivel(Natureza.cdNaturezaReceita,1), "
            glbSQL += "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,2), "
            glbSQL += "          dbo.funRetornaNivel(Natureza.cdNaturezaReceita,3), dsNaturezaReceita "
            ' A group is dropped only when the updated forecast, the period total and the
            ' year-to-date total are all zero; the initial forecast alone does not keep a row.
            glbSQL += " HAVING SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes = " & CStr(glfDtMesFinal) & ", vlAtualizado,0),0)) <> 0 OR "
            glbSQL += " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes BETWEEN " & Val(glfDtMesInicial) & " AND " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) <> 0 OR "
            glbSQL += " SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & CStr(glfDtMesFinal) & ", vlRealizado,0),0)) <> 0 "
            glbSQL += " ORDER BY Nivel1, Nivel2, Nivel3"

            ' `Not` of the return value is 0 only when the function returns True (-1), so only
            ' that result counts as success.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                       TipoRecordset.snpForwardOnly, glbPlataforma, snpReceitaInd)) = 0 Then
                If Not snpReceitaInd.EOF Then
                    glfReceitaInd = True
                End If
            End If
        End If

    End Sub

End Class
