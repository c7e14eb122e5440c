' Builds the expense figures for this report, grouped by function and program, by running SQL
' through supConsultaSQL into the recordsets snfDespesa, snfDespesaCorrecao, snfDespesaReduz and
' snfDespesaReduzCorrecao. The main query adds movement data from Despesa to yearly data from
' RelLRFBalancoOrcamentario. Separate queries total correction movements and the rows with
' third-level category 11 to 19. Two adjustment methods walk a clsContainer and subtract values
' from a recordset whose function and program match. The value 9999 for the management unit means
' no unit filter is added.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira

Partial Public Class clsSICONFI_RREO_ANEXO02

#Region "Despesa"

#Region "Obter valores sem Intra"

    ''' <summary>
    ''' Metodo obter Despesa
    ''' </summary>
    Private Sub ObterValorDespesa_ExcetoIntra(ByVal parUnidadeGestora As String, ByVal parDataMovimento As Date, ByVal parMesInicial As Short, ByVal parMesFinal As Short)
        ' Columns for the selected range of months ("Bim") sum only that range, while year columns
        ' ("Ano") sum months 1 to parMesFinal. Errors are passed to sugTrataMensagensSistema and
        ' are not raised to the caller.
        Try
            Dim vSql As New AutoStringBuilder

            ' The outer query sums the rows of both UNION ALL branches that share a function and
            ' program. Both percentage columns are always 0 here.
            vSql = " SELECT t.cdFuncao,                                          "
            vSql += " t.cdPrograma,						                                     "
            vSql += " Sum(vlOrcadoInicial) AS vlOrcadoInicial,			 "
            vSql += " Sum(vlOrcadoAno) AS vlOrcadoAno,					     "
            vSql += " Sum(vlEmpenhadoBim)AS vlEmpenhadoBim ,				 "
            vSql += " Sum(vlEmpenhadoAno)AS vlEmpenhadoAno ,				 "
            vSql += " Sum(percentualEmpenhadoAno)AS percentualEmpenhadoAno,"
            vSql += " Sum(vlLiquidadoBim)AS vlLiquidadoBim ,				 "
            vSql += " Sum(vlLiquidadoAno)AS vlLiquidadoAno ,				 "
            vSql += " Sum(percentualLiquidadoAno)AS percentualLiquidadoAno "

            ' The same month-12 test is used for the outer select and for both inner branches,
            ' because UNION ALL needs the same number of columns in each branch.
            If Val(parMesFinal) = 12 Then

                vSql += " ,SUM(vlNaoProcessado) AS vlNaoProcessado "

            End If

            vSql += " FROM( "

            ' Rows with first-level category 7 are reported under function 779. The GROUP BY
            ' repeats the same expression so these rows fall into one group.
            vSql += "SELECT IIF(cdCategoriaNivel1 = 7, 779, Despesa.cdFuncao) AS cdFuncao, "
            vSql += " Despesa.cdPrograma, SUM(IIF(month(dtMovimento) <= " & parMesFinal & ",vlOrcadoMenosEstorno,0)) AS vlOrcadoInicial, "

            ' This CASE WHEN is closed by the THEN on the next statement, so the optional
            ' condition below becomes part of the WHEN test.
            vSql += "SUM(CASE WHEN MONTH(dtMovimento) <= " & parMesFinal & " "

            'obrigatorio deduzir a ano a correção negativa somente para municipios, Contabilizados da forma 2
            If fugRetornaTipoBaseDados() <> Dominio.enuTipoBaseDados.LRF Then
                ' On bases that are not LRF, rows from units with idFormaContabilizacao 3 add 0 to
                ' vlOrcadoAno.
                vSql += " AND UG.idFormaContabilizacao <> 3 "
            End If

            vSql += "   THEN (vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno)
			              ELSE 0
				          END) AS vlOrcadoAno, "

            ' Example: parMesInicial 3 and parMesFinal 4 give Bim sums for March and April only,
            ' and Ano sums for January through April.
            vSql += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(parMesInicial) & " AND " & Val(parMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
            vSql += " SUM(IIF(month(dtmovimento) <= " & parMesFinal & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, 0 as percentualEmpenhadoAno, "
            vSql += " SUM(IIF(month(dtMovimento) BETWEEN " & Val(parMesInicial) & " AND " & Val(parMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
            vSql += "SUM(IIF(month(dtMovimento) <= " & parMesFinal & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno, 0 as percentualLiquidadoAno "
            If Val(parMesFinal) = 12 Then

                vSql += " ,SUM(IIF(month(dtmovimento) <= " & parMesFinal & ",(vlEmpenhadoLiquido - (vlLiquidadoMenosEstorno)),0)) AS vlNaoProcessado "

            End If

            vSql += "FROM Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa, UnidadeGestora UG "
            vSql += "WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa "
            ' Third-level category 91 is left out. The second branch applies the same rule through
            ' cdCategoriaEconomica.
            vSql += "  AND Despesa.cdCategoriaNivel3 <> 91"
            vSql += funFiltroReservaRPPS()

            ' The unit code is passed through Val, so only its numeric value is placed in the SQL
            ' text.
            If Val(parUnidadeGestora) <> 9999 Then

                vSql += " AND SaldoDespesa.cdUnidadeGestora = " & Val(parUnidadeGestora)

            End If

            vSql += " AND UG.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
            vSql += " GROUP BY IIF(cdCategoriaNivel1 = 7, 779, Despesa.cdFuncao), Despesa.cdPrograma "

            vSql += " UNION ALL "

            ' The second branch reads the year of parDataMovimento from the yearly table, and
            ' takes the initial budget only from month 1.
            vSql += "SELECT cdFuncao, cdPrograma, SUM(IIF(dtAno = " & Year(parDataMovimento) & " AND dtMes = 1, vlInicial,0)) AS vlOrcadoInicial, "

            ' vlOrcadoAno takes the updated value from month parMesFinal alone, so it is a
            ' point-in-time figure, not a running total.
            vSql += "SUM(IIF(dtAno =" & Year(parDataMovimento) & ", IIF(dtMes = " & parMesFinal & ",vlAtualizado,0),0)) As vlOrcadoAno, "

            vSql += "SUM(IIF(dtAno =" & Year(parDataMovimento) & ",IIF(dtMes BETWEEN " & Val(parMesInicial) & " AND " & Val(parMesFinal) & ",vlEmpenhado,0),0)) AS vlEmpenhadoBim, "

            vSql += "SUM(IIF(dtAno = " & Year(parDataMovimento) & ",IIF(dtMes <= " & parMesFinal & ",vlEmpenhado,0),0)) AS vlEmpenhadoAno, 0 as percentualEmpenhadoAno, "
            vSql += "SUM(IIF(dtAno = " & Year(parDataMovimento) & ",IIF(dtMes BETWEEN " & Val(parMesInicial) & " AND " & Val(parMesFinal) & ",vlRealizado,0),0)) AS vlLiquidadoBim, "

            vSql += "SUM(IIF(dtAno = " & Year(parDataMovimento) & ",IIF(dtMes <= " & parMesFinal & ",vlRealizado,0),0)) AS vlLiquidadoAno, 0 as percentualLiquidadoAno  "

            If Val(parMesFinal) = 12 Then

                vSql += ", SUM(IIF(dtAno = " & Year(parDataMovimento) & ",IIF(dtMes <= " & parMesFinal & ",(vlEmpenhado - vlRealizado),0),0)) AS vlNaoProcessado "

            End If

            vSql += "FROM RelLRFBalancoOrcamentario "

            If Val(parUnidadeGestora) <> 9999 Then

                ' QueryEntidadeLRF is added under the same test as its join condition below.
                ' Adding the table without that condition would multiply the rows.
                vSql += ", QueryEntidadeLRF "

            End If

            vSql += "WHERE cdFuncao <> 0 AND cdPrograma <> 0"

            ' Characters 3 and 4 of the category code are compared with 91. For example, 319100
            ' gives "91" and is left out, while a code of 0 gives 0 and is kept.
            vSql += " AND (CASE WHEN RelLRFBalancoOrcamentario.cdCategoriaEconomica<>0 THEN  CONVERT(NUMERIC, Substring(CONVERT(VARCHAR, RelLRFBalancoOrcamentario.cdCategoriaEconomica), 3, 2)) ELSE 0 END) <> 91"

            If Val(parUnidadeGestora) <> 9999 Then

                vSql += " AND RelLRFBalancoOrcamentario.cdEntidade = QueryEntidadeLRF.cdEntidade"
                vSql += " AND QueryEntidadeLRF.cdUnidadeGestora = " & Val(parUnidadeGestora)

            End If

            ' Only entities with a code below 100 are read from the yearly table.
            vSql += " AND RelLRFBalancoOrcamentario.cdEntidade < 100"
            vSql += funFiltroReservaRPPSRelLRF()
            vSql += " GROUP BY cdFuncao,cdPrograma"

            vSql += " 		  ) T        "
            vSql += " GROUP  BY cdFuncao, "
            vSql += "           cdPrograma"
            vSql += " ORDER BY	 "
            vSql += " 		  cdFuncao,	 "
            vSql += " 		  cdPrograma "

            ' The query result is stored in snfDespesa.
            supConsultaSQL(vSql, 0, glbDatabaseMvtoODBC, snfDespesa)

        Catch objException As Exception

            sugTrataMensagensSistema(objException)

        End Try
    End Sub


    ''' <summary>
    ''' Totals the correction movements up to parMesFinal and stores them in snfDespesaCorrecao,
    ''' with a vlCorrecao column as read by AjustarValorOrcadoInicial_Container.
    ''' </summary>
    Private Sub ObterValorCorrecaoOrcadoInicial_ExcetoIntra(ByVal parUnidadeGestora As String, ByVal parMesFinal As Short)
        Try
            Dim vSql As New AutoStringBuilder

            ' The function-779 mapping is the same as in ObterValorDespesa_ExcetoIntra, so the
            ' function and program keys of the two results can match.
            vSql = "SELECT IIF(cdCategoriaNivel1 = 7, 779, cdFuncao) AS cdFuncao, "
            vSql += "cdPrograma, SUM(vlMovimento) AS vlCorrecao "
            vSql += "FROM Despesa, Movimento "
            vSql += "WHERE Despesa.cdDespesa = Movimento.cdDespesa"
            vSql += " AND MONTH(dtMovimento) <= " & Val(parMesFinal)
            ' Only movements with system history codes 551 and 552 are counted.
            vSql += " AND cdHistoricoSistema IN(551,552)"
            vSql += " AND Despesa.cdCategoriaNivel3 <> 91"
            vSql += funFiltroReservaRPPS()

            ' The unit filter is added when glfCdUG is not 9999, and its value comes from
            ' parUnidadeGestora.
            If Val(glfCdUG) <> 9999 Then
                vSql += " AND Movimento.cdUnidadeGestora = " & Val(parUnidadeGestora)
            End If

            vSql += " GROUP BY IIF(cdCategoriaNivel1 = 7, 779, cdFuncao), cdPrograma"
            vSql += " ORDER BY cdFuncao, cdPrograma"

            supConsultaSQL(vSql, 512, glbDatabaseMvtoODBC, snfDespesaCorrecao)

        Catch objException As Exception

            sugTrataMensagensSistema(objException)

        End Try
    End Sub

#End Region

#Region "Prefeitura"

    ''' <summary>
    ''' Sums budget, commitment and liquidation for rows with third-level category 11 to 19 into
    ''' snfDespesaReduz. Its column names match the ones AjustarValores_Container subtracts.
    ''' </summary>
    Private Sub ObterValorDespesa_ExcetoIntra_Prefeitura(ByVal parUnidadeGestora As String, ByVal parMesInicial As Short, ByVal parMesFinal As Short)
        Try
            Dim vSql As New AutoStringBuilder

            ' For any other institution type, no query runs and snfDespesaReduz is not loaded by
            ' this call.
            If glbTipoInstituicao = enumTipoInstituicao.enuPrefeitura Then

                vSql = "SELECT Despesa.cdFuncao, Despesa.cdPrograma, "

                vSql += " SUM(IIF(month(dtMovimento) <= " & parMesFinal & ",vlOrcadoMenosEstorno,0)) AS vlOrcadoInicial, "

                vSql += " SUM(IIF(month(dtmovimento) <= " & parMesFinal & ",(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno - vlReducaoOrcamentariaMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno),0)) As vlOrcadoAno, "

                vSql += " SUM(IIF(month(dtmovimento) BETWEEN " & Val(parMesInicial) & " AND " & Val(parMesFinal) & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoBim, "
                vSql += " SUM(IIF(month(dtmovimento) <= " & parMesFinal & ",(vlEmpenhadoLiquido),0)) AS vlEmpenhadoAno, "
                vSql += " SUM(IIF(month(dtMovimento) BETWEEN " & Val(parMesInicial) & " AND " & Val(parMesFinal) & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoBim, "
                vSql += " SUM(IIF(month(dtMovimento) <= " & parMesFinal & ",vlLiquidadoMenosEstorno,0)) AS vlLiquidadoAno "

                If Val(parMesFinal) = 12 Then

                    vSql += " ,SUM(IIF(month(dtmovimento) <= " & parMesFinal & ",(vlEmpenhadoLiquido - (vlLiquidadoMenosEstorno)),0)) AS vlNaoProcessado "

                End If

                vSql += "FROM Despesa, DATAVIEW_SALDO_DESPESA SaldoDespesa "
                ' Unlike the main query, this one does not map category 7 to function 779. Its
                ' rows therefore keep their own function code when keys are compared.
                vSql += "WHERE Despesa.cdDespesa = SaldoDespesa.cdDespesa AND cdCategoriaNivel3 Between 11 and 19"
                vSql += funFiltroReservaRPPS()

                If Val(parUnidadeGestora) <> 9999 Then

                    vSql += " AND SaldoDespesa.cdUnidadeGestora = " & Val(parUnidadeGestora)

                End If

                vSql += " GROUP BY Despesa.cdFuncao, Despesa.cdPrograma"

                vSql += " ORDER BY Despesa.cdFuncao, Despesa.cdPrograma"

                supConsultaSQL(vSql, 512, glbDatabaseMvtoODBC, snfDespesaReduz)

            End If
        Catch objException As Exception

            sugTrataMensagensSistema(objException)

        End Try
    End Sub

    ''' <summary>
    ''' Totals the history 551 and 552 movements for category 11 to 19 rows into
    ''' snfDespesaReduzCorrecao. The result has a vlCorrecao column.
    ''' </summary>
    Private Sub ObterValorReducaoDespesa_ExcetoIntra_Prefeitura(ByVal parUnidadeGestora As String, ByVal parMesFinal As Short)
        Try
            Dim vSql As New AutoStringBuilder

            If glbTipoInstituicao = enumTipoInstituicao.enuPrefeitura Then
                ' TOP 1 together with the ORDER BY returns only the group with the lowest function
                ' and program pair.
                vSql = "SELECT TOP 1 cdFuncao, cdPrograma, SUM(vlMovimento) AS vlCorrecao "
                vSql += "FROM Despesa, Movimento "
                vSql += "WHERE Despesa.cdDespesa = Movimento.cdDespesa"
                ' Requires the movement to belong to the same management unit as its expense row.
                vSql += " AND Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                vSql += " AND cdCategoriaNivel3 Between 11 and 19"
                vSql += " AND MONTH(dtMovimento) <= " & Val(parMesFinal)
                vSql += " AND cdHistoricoSistema IN(551,552)"
                vSql += funFiltroReservaRPPS()

                If Val(parUnidadeGestora) <> 9999 Then

                    vSql += " AND Movimento.cdUnidadeGestora = " & Val(parUnidadeGestora)

                End If

                vSql += " GROUP BY cdFuncao, cdPrograma"
                vSql += " ORDER BY cdFuncao, cdPrograma"

                supConsultaSQL(vSql, 512, glbDatabaseMvtoODBC, snfDespesaReduzCorrecao)

            End If
        Catch objException As Exception

            sugTrataMensagensSistema(objException)

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Replaces Container_DespesaExcetoIntra with a new container filled from the given recordset.
    ''' </summary>
    Private Sub CarregarContainerDespesa_ExcetoIntra(ByVal parRecordSet As DAORecordset)
        Container_DespesaExcetoIntra = New clsContainer()
        Container_DespesaExcetoIntra.LoadFromRecordset(parRecordSet, False)
    End Sub

    ''' <summary>
    ''' Lowers each container row's vlOrcadoInicial by the vlCorrecao of every recordset row with
    ''' the same function and program. It does nothing if either argument is Nothing or already at
    ''' EOF.
    ''' </summary>
    Private Sub AjustarValorOrcadoInicial_Container(ByVal parRecordSet As DAORecordset, ByVal parContainer As clsContainer)
        If ((parRecordSet IsNot Nothing) AndAlso (parContainer IsNot Nothing)) Then
            If Not parRecordSet.EOF AndAlso Not parContainer.EOF Then

                parRecordSet.MoveFirst()
                parContainer.MoveFirst()

                ' For each container row, the loop scans the whole recordset, so the cost is the
                ' product of the two row counts. When it ends, the container is at EOF and the
                ' recordset is back on its first row.
                While Not parContainer.EOF

                    While Not parRecordSet.EOF

                        ' Both comparisons must match. The VB And operator evaluates both sides
                        ' every time.
                        If parContainer.FieldByName("cdFuncao").Value = parRecordSet("cdFuncao").Value And _
                            parContainer.FieldByName("cdPrograma").Value = parRecordSet("cdPrograma").Value Then

                            With parContainer.FieldByName("vlOrcadoInicial")

                                ' Example: a container row for function 10, program 301 with 1000,
                                ' matched by recordset rows holding 150 and 50, ends at 800.
                                ' Duplicate keys are each subtracted.
                                .Value -= parRecordSet("vlCorrecao").Value

                            End With

                        End If

                        parRecordSet.MoveNext()

                    End While
                    ' Rewinding here lets the next container row scan the recordset from its
                    ' start.
                    parRecordSet.MoveFirst()

                    parContainer.MoveNext()
                End While

            End If
        End If
    End Sub

    ''' <summary>
    ''' Uses the same nested scan and rewind as AjustarValorOrcadoInicial_Container, but subtracts
    ''' six value columns of each matching recordset row from the container row.
    ''' </summary>
    Private Sub AjustarValores_Container(ByVal parRecordSet As DAORecordset, ByVal parContainer As clsContainer)
        If ((parRecordSet IsNot Nothing) AndAlso (parContainer IsNot Nothing)) Then
            If Not parRecordSet.EOF AndAlso Not parContainer.EOF Then

                parRecordSet.MoveFirst()
                parContainer.MoveFirst()

                While Not parContainer.EOF

                    While Not parRecordSet.EOF

                        If parRecordSet("cdFuncao").Value = parContainer.FieldByName("cdFuncao").Value And _
                            parRecordSet("cdPrograma").Value = parContainer.FieldByName("cdPrograma").Value Then

                            ' Only these six columns are changed. vlNaoProcessado and the
                            ' percentage columns stay as they were loaded.
                            With parContainer.FieldByName("vlOrcadoInicial")

                                .Value -= parRecordSet("vlOrcadoInicial").Value

                            End With

                            With parContainer.FieldByName("VlOrcadoAno")

                                .Value -= parRecordSet("VlOrcadoAno").Value

                            End With

                            With parContainer.FieldByName("vlEmpenhadoBim")

                                .Value -= parRecordSet("vlEmpenhadoBim").Value

                            End With

                            With parContainer.FieldByName("vlEmpenhadoAno")

                                .Value -= parRecordSet("vlEmpenhadoAno").Value

                            End With

                            With parContainer.FieldByName("vlLiquidadoBim")

                                .Value -= parRecordSet("vlLiquidadoBim").Value

                            End With

                            With parContainer.FieldByName("vlLiquidadoAno")

                                .Value -= parRecordSet("vlLiquidadoAno").Value

                            End With

                        End If

                        parRecordSet.MoveNext()

                    End While
                    parRecordSet.MoveFirst()

                    parContainer.MoveNext()
                End While

            End If
        End If
    End Sub

#End Region

End Class
