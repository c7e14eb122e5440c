' Builds the Quadro 6 figures for cancelled or prescribed restos a pagar that still have to be
' compensated, grouped by exercise year, and can also write them into the glfQUADRO_6 grid. The
' public Sub queries the movement database once and totals the amounts per year. It turns the
' result into four rows in the module-level container
' glfControleRestosPagarCanceladosPrescritosDispCaixa: the prior year, the year before that, all
' older years, and a total. It reads shared globals for the exercise, final month, unit group and
' generation type, and takes row XXIV straight from glfTotalRestosPagarCancelados_XXIII, which
' must already hold its value. The private writer runs only after the container is complete.
Imports Torravo.SU
Imports Torravo.Utils
Imports GARMETIX.Ultimus.ServiceModel
Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary
Imports VBLibrary.clsExcelVB
Imports SULibrary
Imports Torravo.SU.modSULIB
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Enumeracao
Imports GARMETIX.Financeira.Dominio.Modelo
Imports GARMETIX.Financeira.FM.Dominio
Imports Keys = GARMETIX.Financeira.Dados.GesPublica2Repository.Keys

Partial Public Module modAnexo12Receitas

    ''' <summary>
    ''' Rebuilds the Quadro 6 container from scratch on each call and fills it with rows XXIV, XXV,
    ''' XXVI and the XXVII total, in that order. The optional database argument is passed straight
    ''' to funExecRecordSetContainer together with the movement-bank selector. Any exception is
    ''' caught and shown through supSMsgBox, and the Sub then returns normally. A caller therefore
    ''' cannot tell a failure from success and may find the container only partly filled.
    ''' </summary>
    Public Sub subAlimentaContainerControleRestosPagarCanceladosAplicadosDispCaixa_Quadro6(Optional ByVal parDatabaseMvtoODBC As DAODatabase = Nothing)
        Dim vtNrlinha As Short
        Dim vcsql As String = ""
        Dim vctemp As clsContainer
        Try
            'INICIALIZA ESTRUTURA MEMORIA DE APRESENTACAO 1
            glfControleRestosPagarCanceladosPrescritosDispCaixa = New clsContainer
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("Nrlinha", enuContainerDataType.eContainerTypeInteger)
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("idGrupo", enuContainerDataType.eContainerTypeInteger)
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("idTitulo", enuContainerDataType.eContainerTypeString)
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("idTotalGeral", enuContainerDataType.eContainerTypeString)
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("dsLinha", enuContainerDataType.eContainerTypeMemo)
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("vlSaldoInicial", enuContainerDataType.eContainerTypeCurrency)
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("vlSaldoFinal", enuContainerDataType.eContainerTypeCurrency)
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("vlDespesaEmpenhada", enuContainerDataType.eContainerTypeCurrency)
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("vlDespesaLiquidada", enuContainerDataType.eContainerTypeCurrency)
            glfControleRestosPagarCanceladosPrescritosDispCaixa.AddField("vlDespesaPaga", enuContainerDataType.eContainerTypeCurrency)
            ' DeleteAll right after the field list leaves an empty container that already has its
            ' full layout, and that empty container is what remains if the query call below
            ' returns False.
            glfControleRestosPagarCanceladosPrescritosDispCaixa.DeleteAll()
            '** Início de alimentação
            vtNrlinha = 0
            ' Retirado vlEmpenhadoLiquido ao invés de vlEmpenhadoMenosAnulacao por orientação da PU
            vcsql = "  SELECT RC.dtAnoExercicio AS dsLinha "
            ' Aliasing the exercise year as dsLinha in the line above lets the LocateWhere calls
            ' further down match result rows by year through that column.
            vcsql = vcsql & "       ,SUM(RC.vlSaldoInicial) AS vlSaldoInicial "
            vcsql = vcsql & "       ,SUM(RC.vlEmpenhadoLiquido) AS vlEmpenhado "
            vcsql = vcsql & "       ,SUM(RC.vlLiquidadoMenosEstorno) AS VlLiquidado "
            vcsql = vcsql & "       ,SUM(RC.vlPagoMenosEstorno) AS VlPago "
            ' glfnrMesFinal is written into the SQL as a literal, so the IIF condition is the same
            ' for every row. With final month 6 the closing balance is the opening balance minus
            ' the liquidated amount, and with 12 it is the opening balance minus
            ' vlEmpenhadoLiquido. Example: month 6, opening 1,000 and liquidated 300 give
            ' VlSaldoFinal 700.
            vcsql = vcsql & String.Format("      ,SUM(RC.vlSaldoInicial - IIF({0} < 12 , RC.vlLiquidadoMenosEstorno, RC.vlEmpenhadoLiquido) ) AS VlSaldoFinal ", glfnrMesFinal)
            ' Each branch of the union supplies one side of the figures. The movement branch
            ' contributes a zero opening balance and the opening-balance branch contributes zero
            ' movement, so the outer SUM per year merges both into one row per exercise year.
            vcsql = vcsql & " FROM  (SELECT C.dtAnoExercicio, 0 vlSaldoInicial, EC.vlEmpenhadoLiquido, EC.vlLiquidadoMenosEstorno, EC.vlPagoMenosEstorno "
            vcsql = vcsql & "          FROM RelLRFRAPCanceladosADC C "
            vcsql = vcsql & "         INNER JOIN DATAVIEW_SALDO_DESPESA_Despesa_Secundaria EC ON EC.cdUnidadeGestora = C.cdUnidadeGestora "
            vcsql = vcsql & vbTab & "                                                               AND EC.dtAnoEmissao = C.dtAnoEmissao "
            vcsql = vcsql & "                                                                AND EC.nrEmpenho = C.nrEmpenho "
            ' Only movements whose month is at or before the report's final month are counted.
            vcsql = vcsql & "        WHERE MONTH(EC.dtmovimento) <= " & glfnrMesFinal
            ' The unit filter is skipped for a consolidated group or a blank list. When it
            ' applies, it is appended before the UNION ALL, inside the movement branch, so it
            ' narrows the movement rows.
            If Not glfGrupoUnidadeGestora.Consolidado Then
                If VB.Trim(glfGrupoUnidadeGestora.inGrupoUnidadeGestora) <> "" Then
                    vcsql = vcsql & "       AND EC.cdUnidadeGestora in "
                    ' Parentheses are added only when missing, so both "1,2" and "(1,2)" in
                    ' inGrupoUnidadeGestora end up as IN (1,2).
                    If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, "(") = 0 Then vcsql = vcsql & "("
                    vcsql = vcsql & glfGrupoUnidadeGestora.inGrupoUnidadeGestora
                    If InStr(1, glfGrupoUnidadeGestora.inGrupoUnidadeGestora, ")") = 0 Then vcsql = vcsql & ")"
                End If
            End If
            vcsql = vcsql & "        UNION ALL "
            vcsql = vcsql & "       SELECT SIC.dtAnoExercicio, SIC.vlSaldoInicial, 0 vlEmpenhadoLiquido, 0 vlLiquidadoMenosEstorno, 0 vlPagoMenosEstorno "
            vcsql = vcsql & "        FROM RELLrfSaldoInicialRPCanc SIC ) RC "
            ' The outer filter keeps exercise years from 2013 through glbExercicio; with
            ' glbExercicio 2024 that is 2013 to 2024.
            vcsql = vcsql & $" WHERE RC.dtAnoExercicio BETWEEN {2013} AND {glbExercicio} "
            vcsql = vcsql & "  GROUP BY RC.dtAnoExercicio "
            ' The descending year order is what the XXVI loop below relies on when it walks from
            ' the first older year to the end of the result.
            vcsql = vcsql & "  ORDER BY RC.dtAnoExercicio Desc "
            vctemp = New clsContainer
            ' Nothing is inserted when the query call returns False, including row XXIV, which
            ' uses no query data.
            If funExecRecordSetContainer(vcsql, vctemp, parDatabaseMvtoODBC, enuBancoFinanceira.eBancoMvto) Then
                'Atualiza Saldo Inicial
                vtNrlinha = vtNrlinha + 1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.Insert()
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("nrLinha").AsInteger = vtNrlinha
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("idGrupo").AsInteger = 1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("idTotalGeral").AsInteger = -1
                ' Row XXIV takes no figures from the query. Its opening balance comes from
                ' glfTotalRestosPagarCancelados_XXIII and its closing balance is set equal to it,
                ' while the committed, liquidated and paid columns are left unset. With
                ' glbExercicio 2024 the label names 2023.
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("dsLinha").AsString = $" Restos a pagar cancelados ou prescritos em {glbExercicio - 1} a serem compensados (XXIV)"
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoInicial").AsCurrency = glfTotalRestosPagarCancelados_XXIII
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoFinal").AsCurrency = glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoInicial").AsCurrency

                ' Atualiza N-2
                vtNrlinha = vtNrlinha + 1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.Insert()
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("nrLinha").AsInteger = vtNrlinha
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("idGrupo").AsInteger = 1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("idTotalGeral").AsInteger = -1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("dsLinha").AsString = $" Restos a pagar cancelados ou prescritos em {glbExercicio - 2} a serem compensados (XXV)"
                ' Row XXV copies the single year glbExercicio - 2, which is 2022 when the exercise
                ' is 2024. If that year has no row in the result, this row keeps only its label.
                If vctemp.LocateWhere($"dsLinha={glbExercicio - 2}", True) Then
                    glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoInicial").AsCurrency = vctemp.FieldByName("vlSaldoInicial").AsCurrency
                    glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoFinal").AsCurrency = vctemp.FieldByName("VlSaldoFinal").AsCurrency
                    glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaEmpenhada").AsCurrency = vctemp.FieldByName("vlEmpenhado").AsCurrency
                    glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaLiquidada").AsCurrency = vctemp.FieldByName("vlLiquidado").AsCurrency
                    glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaPaga").AsCurrency = vctemp.FieldByName("vlPago").AsCurrency
                End If

                ' Atualiza N-3 para trás
                vtNrlinha = vtNrlinha + 1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.Insert()
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("nrLinha").AsInteger = vtNrlinha
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("idGrupo").AsInteger = 1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("idTotalGeral").AsInteger = -1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("dsLinha").AsString = " Restos a pagar cancelados ou prescritos em exercícios anteriores a serem compensados (XXVI)"
                ' Row XXVI adds up every year before glbExercicio - 2, for example 2013 to 2021
                ' for exercise 2024, using += on the newly inserted row.
                If vctemp.LocateWhere($"dsLinha<{glbExercicio - 2}", True) Then
                    ' The loop runs to EOF instead of testing each year. This works because the
                    ' result is ordered by year descending, so every row after the first older
                    ' year is older as well.
                    While Not vctemp.EOF
                        glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoInicial").AsCurrency += vctemp.FieldByName("vlSaldoInicial").AsCurrency
                        glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoFinal").AsCurrency += vctemp.FieldByName("VlSaldoFinal").AsCurrency
                        glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaEmpenhada").AsCurrency += vctemp.FieldByName("vlEmpenhado").AsCurrency
                        glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaLiquidada").AsCurrency += vctemp.FieldByName("vlLiquidado").AsCurrency
                        glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaPaga").AsCurrency += vctemp.FieldByName("vlPago").AsCurrency
                        vctemp.MoveNext()
                    End While
                End If
                ' Atualiza total Grupo 1
                vtNrlinha = vtNrlinha + 1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.Insert()
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("nrLinha").AsInteger = vtNrlinha
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("idGrupo").AsInteger = 1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("idTotalGeral").AsInteger = -1
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("dsLinha").AsString = "TOTAL DE RESTOS A PAGAR CANCELADOS OU PRESCRITOS A COMPENSAR (XXVII)"

                glfControleRestosPagarCanceladosPrescritosDispCaixa.MoveFirst()
                Dim vctempGrupo1 As New clsContainer
                vctempGrupo1.DeleteAll()
                vctempGrupo1.DeleteFields()
                vctempGrupo1.LoadFromContainer(glfControleRestosPagarCanceladosPrescritosDispCaixa, "", False)
                vctempGrupo1.FilterApplyWhere("idGrupo=1")
                ' MoveLast puts the cursor back on the XXVII row just inserted, so each column's
                ' Sum over the container is written onto the total row.
                glfControleRestosPagarCanceladosPrescritosDispCaixa.MoveLast()
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoInicial").AsCurrency = glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoInicial").Sum
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoFinal").AsCurrency = glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoFinal").Sum
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaEmpenhada").AsCurrency = glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaEmpenhada").Sum
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaLiquidada").AsCurrency = glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaLiquidada").Sum
                glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaPaga").AsCurrency = glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaPaga").Sum
                'GERAR O CONTEINER
                If glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoXML Or glfTipoGeracao = enuAnexosTipoGeracao.eGeracaoIA Then
                    ' The grid is written only for XML or IA generation; for every other
                    ' generation type this Sub only fills the container.
                    Call subGerarContainer_Quadro6()
                End If
            End If
        Catch e As Exception
            ' The message is built from Err rather than from the caught exception, and it is shown
            ' without being rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each container row into glfQUADRO_6 as one grid line, with the description in column
    ''' 0 and the five amounts in columns 5, 7, 10, 12 and 13.
    ''' </summary>
    Private Sub subGerarContainer_Quadro6()
        Try
            ' The SaveIndex call here and the LoadIndex call after the loop bracket the cursor
            ' movement of this walk.
            glfControleRestosPagarCanceladosPrescritosDispCaixa.SaveIndex()
            glfControleRestosPagarCanceladosPrescritosDispCaixa.MoveFirst()
            Dim vtNrLinha As Integer
            While Not glfControleRestosPagarCanceladosPrescritosDispCaixa.EOF
                vtNrLinha = glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("nrLinha").AsInteger + 75

                ' The description call passes True as the last argument, while every amount call
                ' passes False.
                Call subSetaValores(glfQUADRO_6, 0, vtNrLinha, glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("dsLinha").AsString, True)
                Call subSetaValores(glfQUADRO_6, 5, vtNrLinha, glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaEmpenhada").AsCurrency, False)
                Call subSetaValores(glfQUADRO_6, 7, vtNrLinha, glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaLiquidada").AsCurrency, False)
                Call subSetaValores(glfQUADRO_6, 10, vtNrLinha, glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlDespesaPaga").AsCurrency, False)
                Call subSetaValores(glfQUADRO_6, 12, vtNrLinha, glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoInicial").AsCurrency, False)
                Call subSetaValores(glfQUADRO_6, 13, vtNrLinha, glfControleRestosPagarCanceladosPrescritosDispCaixa.FieldByName("vlSaldoFinal").AsCurrency, False)
                glfControleRestosPagarCanceladosPrescritosDispCaixa.MoveNext()
            End While
            glfControleRestosPagarCanceladosPrescritosDispCaixa.LoadIndex()

        Catch ex As Exception
            ' An error inside the loop skips LoadIndex, because the handler only reports the
            ' message.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Module
