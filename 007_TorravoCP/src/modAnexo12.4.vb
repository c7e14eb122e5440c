' Computes revenue totals for the report and prepares the currency fields that hold its subtotals.
' TotalizaPrevisaoExecucao sums the predicted and collected revenue already loaded in
' snpRelatorio, then runs one aggregate query over revenue deductions and folds its result into
' the same running totals. The routines share module state: the totals locvlTotPrevisao and
' locvlTotExecucao, the query text in glbSQL, the query result in glbSnapShot, and the field
' container glfValoresRelatorio. subMontaCamposTotais must declare the total fields before
' subInicializaCamposTotais resets them.
Imports CP.Cripto
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Module modAnexo12

#Region "Funções e Rotinas"

    ''' <summary>
    ''' The totals are only ever added to or subtracted from here, never reset, so whatever they
    ''' hold on entry stays in the result.
    ''' </summary>
    Private Sub TotalizaPrevisaoExecucao()

        If Not snpRelatorio.EOF Then
            Do While Not snpRelatorio.EOF

                ' Null column values count as zero, so a row with no value leaves the sum
                ' unchanged.
                locvlTotPrevisao = locvlTotPrevisao + IIf(IsNull(snpRelatorio("RecPrevista").Value), 0, snpRelatorio("RecPrevista").Value)
                locvlTotExecucao = locvlTotExecucao + IIf(IsNull(snpRelatorio("RecArrecad").Value), 0, snpRelatorio("RecArrecad").Value)

                snpRelatorio.MoveNext()
            Loop
            ' Rewinds so the report can read the recordset again from its first row; skipped when
            ' the recordset was empty from the start.
            snpRelatorio.MoveFirst()
        End If

        If glbidDeducaoReceita = enuidDeducaoReceita.enuNaoUtilizaDeducaoReceita Then
            ' Months are compared as numbers. With an initial date in March and a final date in
            ' June, the prediction covers months 1 to 6 and the collection covers months 3 to 6.
            glbSQL = " SELECT SUM(IIF(dtMesMovimento between 1 And " & Month(CDate(glfDataFinal)) & ", vlReceitaPrevista, 0)) As RecPrevista,"

            glbSQL &= " SUM(IIF(dtMesMovimento Between " & Val(Month(CDate(glfDataInicial)))
            glbSQL &= " AND " & Val(Month(CDate(glfDataFinal))) & ",vlReceitaArrecadada,0)) As RecArrecad"

            glbSQL &= " FROM Receita, SaldoReceita"
            glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
            glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
            ' Only revenue rows with idContaRedutora = 2 are summed in this branch, and their
            ' amounts are added to the totals.
            glbSQL &= " AND Receita.idContaRedutora = 2"

            ' A consolidated report applies no unit filter, so every management unit is included.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL &= " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Convencional, glbPlataforma) = True Then
                If Not glbSnapShot.EOF Then
                    ' The query aggregates with no GROUP BY, so only its single result row is
                    ' read.
                    locvlTotPrevisao = locvlTotPrevisao + IIf(IsNull(glbSnapShot("RecPrevista").Value), 0, glbSnapShot("RecPrevista").Value)
                    locvlTotExecucao = locvlTotExecucao + IIf(IsNull(glbSnapShot("RecArrecad").Value), 0, glbSnapShot("RecArrecad").Value)
                End If
                glbSnapShot.Close()
            End If

        Else
            ' Seven deduction kinds are summed per column. Predicted deductions run from January 1
            ' of glbExercicio to the final date, whatever the initial date is. Collected
            ' deductions use the full report period, from the initial date to the final date.
            glbSQL = " SELECT (SUM(IIF(dtMovimento between '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal) & ", vlPrevDedRenuncia, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal) & ", vlPrevDedRestituicao, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal) & ", vlPrevDedDescontoConcedido, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal) & ", vlPrevDedCompensacao, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal) & ", vlPrevDedOutrasDeducoes, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal) & ", vlPrevDedFUNDEB, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between '01/01/" & glbExercicio & "' And " & funSQLAjustaData(glfDataFinal) & ", vlPrevDedRetificacao, 0))) As RecPrevista,"

            glbSQL &= " (SUM(IIF(dtMovimento between " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal) & ", vlDedRenuncia, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal) & ", vlDedRestituicao, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal) & ", vlDedDescontoConcedido, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal) & ", vlDedCompensacao, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal) & ", vlDedOutrasDeducoes, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal) & ", vlDedFUNDEB, 0)) +"
            glbSQL &= " SUM(IIF(dtMovimento between " & funSQLAjustaData(glfDataInicial) & " And " & funSQLAjustaData(glfDataFinal) & ", vlDedRetificacao, 0))) As RecArrecad "

            glbSQL &= " FROM Receita, DataView_Saldo_Receita SaldoReceita"
            glbSQL &= " WHERE Receita.cdReceita = SaldoReceita.cdReceita"
            glbSQL &= " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"

            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL &= " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Convencional, glbPlataforma) = True Then
                If Not glbSnapShot.EOF Then
                    ' In this branch the deduction totals are subtracted, whereas the other branch
                    ' adds its amounts.
                    locvlTotPrevisao = locvlTotPrevisao - IIf(IsNull(glbSnapShot("RecPrevista").Value), 0, glbSnapShot("RecPrevista").Value)
                    locvlTotExecucao = locvlTotExecucao - IIf(IsNull(glbSnapShot("RecArrecad").Value), 0, glbSnapShot("RecArrecad").Value)
                End If
                ' The snapshot is closed only when the query succeeded, because only then was it
                ' opened.
                glbSnapShot.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Declares the four subtotal fields. FieldByName in subInicializaCamposTotais looks these
    ''' fields up by these exact names.
    ''' </summary>
    Public Sub subMontaCamposTotais()
        glfValoresRelatorio.AddField("vlSubTotal_III", enuContainerDataType.Currency)
        glfValoresRelatorio.AddField("vlDeficit_IV", enuContainerDataType.Currency)
        glfValoresRelatorio.AddField("vlSubTotalRefinanciamento_VI", enuContainerDataType.Currency)
        glfValoresRelatorio.AddField("vlSubTotalRefinanciamento_XV", enuContainerDataType.Currency)
    End Sub

    Public Sub subInicializaCamposTotais()
        ' Clears all earlier records, then inserts a fresh record whose four totals start at zero.
        glfValoresRelatorio.DeleteAll()
        glfValoresRelatorio.Insert()
        glfValoresRelatorio.FieldByName("vlSubTotal_III").AsCurrency = 0
        glfValoresRelatorio.FieldByName("vlDeficit_IV").AsCurrency = 0
        glfValoresRelatorio.FieldByName("vlSubTotalRefinanciamento_VI").AsCurrency = 0
        glfValoresRelatorio.FieldByName("vlSubTotalRefinanciamento_XV").AsCurrency = 0
    End Sub


#End Region

End Module
