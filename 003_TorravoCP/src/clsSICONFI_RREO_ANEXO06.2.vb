' Builds the RREO annex 06 figures for fiscal years up to 2017 and hands them to a spreadsheet
' print routine. The entry point copies its parameters into shared glf fields and reads layout
' settings for the report code. It then opens the shared receita, despesa and previdenciária
' recordsets through clsRreoAnexo07 and sums planned, period and prior-year revenue into four
' shared totals, once per nivel code. The print routines therefore run only after every field and
' recordset is in place, and the recordsets are closed after printing.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class clsSICONFI_RREO_ANEXO06

    'Ate 2017

    '========================================================================================================================
    'Ate 2017
    Public Sub GerarRelatorio_Ate2017(parCdRelatorio As Short, parCdUG As Short, parDsUG As String, parUGRPPS As String, pardtMesInicial As Short, pardtMesFinal As Short, parDsMeCaption As String, parChkMilharesValue As Short, parGeracaoRelatorio As Boolean, Optional ByVal parClsReceitasPrimarias As SULibrary.clsContainer = Nothing, Optional ByVal parClsDespesasPrimarias As SULibrary.clsContainer = Nothing, Optional ByVal parClsMetasFiscais As SULibrary.clsContainer = Nothing)
        '========================================================================================================================
        Dim rstQueries As VBLibrary.DAORecordset
        Dim rstParam As VBLibrary.DAORecordset

        ' Later calls read the report parameters from these shared fields, so they must be set
        ' before any query or print routine runs.
        glfCdRelatorio = parCdRelatorio
        glfCdUG = parCdUG
        glfUGRPPS = parUGRPPS
        glfDtMesInicial = pardtMesInicial
        glfDtMesFinal = pardtMesFinal
        glfChkMilharesValue = parChkMilharesValue
        glfDsUG = parDsUG
        glfGeracaoRelatorio = parGeracaoRelatorio

        ' These may be Nothing when the optional containers are not passed; they are stored as
        ' given.
        glfReceitasPrimarias = parClsReceitasPrimarias
        glfDespesasPrimarias = parClsDespesasPrimarias
        glfMetasFiscais = parClsMetasFiscais

        ' These defaults stand when ConfiguracaoRelatorio has no row for this report: no line
        ' skip, empty comments and footer on.
        glfNrSaltoLinhas = 0
        glfDsComentario1 = ""
        glfDsComentario2 = ""
        glfDsComentario3 = ""
        glfIdImprimeRodape = "S"

        'Transferido para dentro do DLL 15/11/2013
        glbnrLinhasPorPagina = glfIdDespesasDeCapital

        ' A thousands flag of 1 sets the divisor to 1000 and XLS mask 1; any other value sets the
        ' divisor to 1 and mask 3.
        If glfChkMilharesValue = 1 Then
            'Imprime em Milhares
            glfMilhares = 1000
            glfMascaraXLS = 1
        Else
            'Imprime em Reais
            glfMilhares = 1
            glfMascaraXLS = 3
        End If

        'Inicialização
        glbFuncao = parDsMeCaption
        ' The service caption reads like "Relatório: meses 3 a 4" for months 3 to 4.
        glbServico = "Relatório: meses " & glfDtMesInicial & " a " & glfDtMesFinal

        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        glbSQL = glbSQL & "WHERE cdRelatorio = " & glfCdRelatorio

        ' A failed open ends the routine with the parameter fields already overwritten and nothing
        ' printed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, 2, glbPlataforma, rstParam) Then Exit Sub

        If rstParam.EOF = False Then
            glfNrSaltoLinhas = rstParam("nrLinhasSalto").Value
            glfDsComentario1 = rstParam("dsComentario1").Value
            glfDsComentario2 = rstParam("dsComentario2").Value
            glfDsComentario3 = rstParam("dsComentario3").Value

            ' Only idRodape = 1 turns the footer on; any other stored value turns it off.
            If rstParam("idRodape").Value = 1 Then
                glfIdImprimeRodape = "S"
            Else
                glfIdImprimeRodape = "N"
            End If
        End If
        rstParam.Close()

        '******************************************************************************************************************
        'Inicio
        glbSQL = clsRreoAnexo07.FunMontaSQLAnexo7RREO(1, CInt(Val(glfCdUG)), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal), True)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfReceita) Then Exit Sub

        glbSQL = clsRreoAnexo07.FunMontaSQLAnexo7RREO(2, CInt(Val(glfCdUG)), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal), True)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfReceitaII) Then Exit Sub

        ' Unlike the other modes, this query passes the report-generation flag instead of True.
        glbSQL = clsRreoAnexo07.FunMontaSQLAnexo7RREO(4, CInt(Val(glfCdUG)), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal), glfGeracaoRelatorio)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfDespesa) Then Exit Sub

        ' The four totals start at zero here and build up across every nivel code and every
        ' returned row in the loop below.
        glfVlPrevistaAplic = 0
        glfVlBimestreAplic = 0
        glfVlPeriodoAplic = 0
        glfVlAnteriorAplic = 0

        'Gera Detalhe ========================
        glbSQL = "SELECT LEFT(CONVERT(VARCHAR,cdNivel),10) AS cdNivel FROM RelLRFRCLAnalitica WHERE idTipo = 3 GROUP BY LEFT(CONVERT(VARCHAR,cdNivel),10)"

        ' Each row is one distinct nivel code cut to its first 10 characters from
        ' RelLRFRCLAnalitica rows of tipo 3.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rstQueries) Then Exit Sub

        Do Until rstQueries.EOF

            'Receita =============================
            glbSQL = "SELECT SUM(VlReceitaPrevista) AS vlPrevista, "
            ' The bimester column sums collections from the start month through the end month,
            ' while the period column sums everything up to the end month.
            glbSQL = glbSQL & " SUM(iif(dtMesMovimento Between " & Val(glfDtMesInicial) & " And " & Val(glfDtMesFinal) & " ,VlReceitaArrecadada,0)) AS vlArrecadadaBim, "
            glbSQL = glbSQL & " SUM(iif(dtMesMovimento <= " & Val(glfDtMesFinal) & ",VlReceitaArrecadada,0)) AS vlArrecadadaPeriodo, 0 AS vlArrecadadaAnt "
            glbSQL = glbSQL & " FROM DATAVIEW_RECEITA Receita "
            glbSQL = glbSQL & " INNER JOIN SaldoReceita ON "
            glbSQL = glbSQL & "  Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & "  AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "

            ' The first three digits always filter the first three nature levels. The later groups
            ' add a filter only when they are nonzero. For "1112010000", levels 1 to 3 match 1, 1,
            ' 1; level 4 matches "2"; level 5 matches "01"; and the "00" groups add nothing.
            glbSQL = glbSQL & " WHERE " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Receita.CdNaturezaReceita,1) = " & Mid$(rstQueries("cdNivel").Value, 1, 1)
            glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Receita.CdNaturezaReceita,2) = " & Mid$(rstQueries("cdNivel").Value, 2, 1)
            glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Receita.CdNaturezaReceita,3) = " & Mid$(rstQueries("cdNivel").Value, 3, 1)
            If Val(Mid$(rstQueries("cdNivel").Value, 4, 1)) <> 0 Then
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Receita.CdNaturezaReceita,4) = " & Mid$(rstQueries("cdNivel").Value, 4, 1)
            End If
            If Val(Mid$(rstQueries("cdNivel").Value, 5, 2)) <> 0 Then
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Receita.CdNaturezaReceita,5) = " & Mid$(rstQueries("cdNivel").Value, 5, 2)
            End If
            If Val(Mid$(rstQueries("cdNivel").Value, 7, 2)) <> 0 Then
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Receita.CdNaturezaReceita,6) = " & Mid$(rstQueries("cdNivel").Value, 7, 2)
            End If
            If Val(Mid$(rstQueries("cdNivel").Value, 9, 2)) <> 0 Then
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Receita.CdNaturezaReceita,7) = " & Mid$(rstQueries("cdNivel").Value, 9, 2)
            End If
            If Val(Mid$(rstQueries("cdNivel").Value, 11, 2)) <> 0 Then
                glbSQL = glbSQL & " AND " & glbPrefixoPPA & "ppa.dbo.funRetornaNivel(Receita.CdNaturezaReceita,8) = " & Mid$(rstQueries("cdNivel").Value, 11, 2)
            End If
            ' A unit code of 9999 leaves the revenue unfiltered by unit; any other code limits it
            ' to that unit.
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            ' The second branch draws the same four columns from RelLRFBalancoOrcamentario. It
            ' takes the current and bimester figures from the year of glbDtMovimento, and the
            ' prior-year figure from the year before it as realizado minus redução up to the end
            ' month.
            glbSQL = glbSQL & " UNION SELECT SUM(iif(dtAno = " & Year(glbDtMovimento) & ",vlInicial,0)) As vlPrevista, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes between " & Val(glfDtMesInicial) & " and " & Val(glfDtMesFinal) & ", vlRealizado,0),0)) AS vlArrecadadaBim, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) & ",IIF(dtMes <= " & Val(glfDtMesFinal) & ",vlRealizado,0),0)) As vlArrecadadaPeriodo, "
            glbSQL = glbSQL & "SUM(IIF(dtAno = " & Year(glbDtMovimento) - 1 & ",IIF(dtMes <= " & Val(glfDtMesFinal) & ", vlRealizado-vlReducao,0),0)) AS vlArrecadadoAnt "
            glbSQL = glbSQL & "FROM RelLRFBalancoOrcamentario "

            ' The entity table is joined only for a specific unit; this FROM entry and the join
            ' conditions below must be added or left out together.
            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & ", QueryEntidadeLRF "
            End If

            ' The categoria code is compared as text by position, using the same digit layout as
            ' the nature levels in the first branch.
            glbSQL = glbSQL & "WHERE SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 1,1) = " & Val(Mid$(rstQueries("cdNivel").Value, 1, 1))
            glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 2,1) = " & Val(Mid$(rstQueries("cdNivel").Value, 2, 1))
            glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 3,1) = " & Val(Mid$(rstQueries("cdNivel").Value, 3, 1))

            If Val(Mid$(rstQueries("cdNivel").Value, 4, 1)) <> 0 Then
                glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 4,1) = " & Mid$(rstQueries("cdNivel").Value, 4, 1)
            End If

            If Val(Mid$(rstQueries("cdNivel").Value, 5, 2)) <> 0 Then
                glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 5,2) = " & Mid$(rstQueries("cdNivel").Value, 5, 2)
            End If

            If Val(Mid$(rstQueries("cdNivel").Value, 7, 2)) <> 0 Then
                glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 7,2) = " & Mid$(rstQueries("cdNivel").Value, 7, 2)
            End If

            If Val(Mid$(rstQueries("cdNivel").Value, 9, 2)) <> 0 Then
                glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 9,2) = " & Mid$(rstQueries("cdNivel").Value, 9, 2)
            End If

            If Val(Mid$(rstQueries("cdNivel").Value, 11, 2)) <> 0 Then
                glbSQL = glbSQL & " AND SUBSTRING(CONVERT(VARCHAR,RelLRFBalancoOrcamentario.cdCategoriaEconomica), 11,2) = " & Mid$(rstQueries("cdNivel").Value, 11, 2)
            End If

            If Val(glfCdUG) <> 9999 Then
                glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade "
                glbSQL = glbSQL & " AND QueryEntidadelRF.cdUnidadeGestora = " & Val(glfCdUG)
            End If

            ' Only entities numbered below 100 and positive categoria codes are counted.
            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade < 100"

            glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0"

            ' Without a recordset argument, the result is read from glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then Exit Sub

            Do Until glbSnapShot.EOF

                ' A null sum, as when no rows match, adds zero. Rows from both UNION branches are
                ' added into the same totals.
                glfVlPrevistaAplic = glfVlPrevistaAplic + If(IsNull(glbSnapShot("vlPrevista").Value), 0, glbSnapShot("vlPrevista").Value)
                glfVlBimestreAplic = glfVlBimestreAplic + If(IsNull(glbSnapShot("vlArrecadadaBim").Value), 0, glbSnapShot("vlArrecadadaBim").Value)
                glfVlPeriodoAplic = glfVlPeriodoAplic + If(IsNull(glbSnapShot("vlArrecadadaPeriodo").Value), 0, glbSnapShot("vlArrecadadaPeriodo").Value)
                glfVlAnteriorAplic = glfVlAnteriorAplic + If(IsNull(glbSnapShot("vlarrecadadaant").Value), 0, glbSnapShot("vlarrecadadaant").Value)

                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()

            ' The totals are not reset between nivel codes and keep their final values for the
            ' print routine.
            rstQueries.MoveNext()
        Loop
        ' Gera Detalhe - fim ================================================

        '3-Despesa com Pessoal) ===========================================
        glbSQL = clsRreoAnexo07.FunMontaSQLAnexo7RREO(5, CInt(glfCdUG), glfUGRPPS, Val(glfDtMesInicial), Val(glfDtMesFinal), True)
        ' This opens snfPrevidenciaria from query mode 5, which the print routines read together
        ' with the three recordsets opened earlier.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfPrevidenciaria) Then Exit Sub

        ' Exercise 2015 or later, or a call that is not generating the report, uses the 2015
        ' layout. For example, exercise 2014 with generation on uses ImprimeXLS.
        If glbExercicio >= 2015 Or glfGeracaoRelatorio = False Then
            Call ImprimeXLS2015() 'Sad-303 09/12/2015
        Else
            Call ImprimeXLS()    'Sad-303 09/12/2015
        End If

        ' These shared recordsets stay open through printing because the print routines read them;
        ' they are closed only afterwards.
        snfReceita.Close()
        snfReceitaII.Close()
        snfDespesa.Close()
        rstQueries.Close()
    End Sub


End Class
