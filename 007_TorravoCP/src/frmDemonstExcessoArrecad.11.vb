' Splits the amounts of a revenue-source container into per-source "rateio" rows and prints the
' fund-source header of a report. Each parContainer row is either charged to source 103 as a
' deduction, divided into 101/102 from an idtipo 7 education row, or divided into 103/104/303 by
' percentages from the education and health tables. Transpositions from PR_TransposicaoReceitaFR
' up to the month in mskdtMesInicial adjust each share. The shares are merged into the form-level
' locContFonteRecursoRateio by a text key, and a second pass adds a balancing row so each source's
' shares add up to its total in locContFonteRecurso.
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary

Partial Public Class frmDemonstExcessoArrecad
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Numbered from 1; this set is the type of the parTipo argument of subCarregarContainerRateio.
    ''' </summary>
    Friend Enum EnumTipoFonteRecurso
        EnumMenosExcessoJaUtilizado = 1
        ExcessoReal_A_Utilizar = 2
        ExcessoArrecadacaoReal = 3
        EnumNenhumDado = 4
    End Enum


    Friend Enum EnumTipoSQL
        EnumParaCampo = 1
        EnumParaRelatorio = 2
    End Enum

    ''' <summary>
    ''' No values are given, so by the language EnumNenhum is 0, EnumNormal 1 and EnumGrupo 2.
    ''' </summary>
    Friend Enum EnumTipoGrupo
        EnumNenhum
        EnumNormal
        EnumGrupo
    End Enum


    '# 240607 Atendendo a OS 5367075 - Demonstrativo de excesso de arrecadação com uso de recursos próprios e receitas de investimentos

    '# 280624 atendendo OS5367075
    Friend Enum EnumTipoCampoSaldoReceita
        ''' <summary>
        ''' Numbered from 1, with enumTodos as the last value (4).
        ''' </summary>
        EnumMesMovimento = 1
        EnumSoValor = 2
        EnumFonteECodAplicacao = 3
        enumTodos = 4
    End Enum


    '# 24/06/07 Atendendo OS: 5469209
    Private Sub subCarregarContainerRateio(ByVal parTipo As EnumTipoFonteRecurso, ByVal parContainer As clsContainer)
        ' Reused for two queries per row: the idtipo 7 check first, then the percentage list. It
        ' is closed on both paths before the next row.
        Dim locSnapTemp As DAORecordset
        Dim locFonteRecursoAnterior As Short
        Dim locPcRateio303 As Decimal
        Dim locPcRateio302 As Decimal
        Dim locVlRateio101 As Decimal
        Dim locVlRateio102 As Decimal
        Dim locVlRateio103 As Decimal
        Dim locVlRateio104 As Decimal
        Dim locVlRateio303 As Decimal
        Dim locVlRateioSaldoExcesso As Decimal
        Dim locPcRateioArrecadacao305 As Decimal
        Dim locRateioRP As Integer
        ' Holds the cdFonteRecurso last handled by the balancing pass; -1 lets the first source
        ' always start a new group.
        locRateioRP = -1
        Dim locVlGasto As Decimal
        Dim locVlRateio101AReceber As Decimal
        Dim locVlRateioSaldoExcesso102 As Decimal
        Dim locVlRateio101Temp As Decimal
        '# 17/07/07 Atendendo OS: 5469209
        Dim locPcRateioAux As Decimal
        ' Set to 0 for every row outside the deduction case and to -1 only after at least one
        ' percentage row was processed. Only -1 lets the row's shares be written to the rateio
        ' container.
        Dim locCdFonteRecursoDestino As Short
        Dim locCampoBusca As String = ""
        Dim locRegistroBusca As String = ""
        Dim locRetorno As Boolean
        Dim locFimRateio As Boolean
        locFonteRecursoAnterior = 0
        ' The 101/102/103/104/303 totals are reset only after they are written. Rows that stop
        ' short of that step keep adding to them, and the next row that reaches it writes the sum.
        Do While Not parContainer.EOF
            locVlRateioSaldoExcesso102 = 0
            ' Cancelling ends the row loop, but the balancing pass below still runs on what was
            ' collected.
            If glbRelatorioCancelado Then
                Exit Do
            End If
            If parContainer.FieldByName("cdDeducao").AsInteger <> locFonteRecursoAnterior And parContainer.FieldByName("idContaRedutora").AsInteger > 1 Then
            End If
            locFonteRecursoAnterior = parContainer.FieldByName("cdDeducao").AsInteger
            ' Starts as the row's SomaValor; on the percentage path it is overwritten with the
            ' last share computed.
            Dim locVlRateioSaldoFR = parContainer.FieldByName("SomaValor").AsCurrency
            ' A deduction row (idContaRedutora 2, cdDeducao 2) goes entirely to source 103 with
            ' its sign inverted, e.g. SomaValor 500 adds -500. Nothing is written here, so the
            ' -500 waits for a later row that reaches the write step.
            If parContainer.FieldByName("idContaRedutora").AsInteger = 2 And parContainer.FieldByName("cdDeducao").AsInteger = 2 Then
                locVlRateio103 = locVlRateio103 + (locVlRateioSaldoFR * If(parContainer.FieldByName("idContaRedutora").AsInteger = 2, -1, 1))
                locPcRateioArrecadacao305 = locVlRateioSaldoFR
                locVlRateioSaldoFR = locVlRateioSaldoFR - locPcRateioArrecadacao305
            Else
                locCdFonteRecursoDestino = 0
                glbSQL = "SELECT vlMovimento FROM RelGastosEducacao"
                glbSQL = glbSQL & " WHERE CdUnidadeGestora = " & parContainer.FieldByName("cdUnidadeGestora").AsInteger
                glbSQL = glbSQL & " AND  cdReduzido = " & parContainer.FieldByName("cdReceita").AsInteger
                glbSQL = glbSQL & " and idtipo = 7 "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnapTemp) Then
                    Exit Sub
                End If
                If Not locSnapTemp.EOF Then

                    ' 60% of the row, formatted to two decimals and converted back to Decimal,
                    ' e.g. 1000 gives 600.00; this is the share taken as source 101.
                    Dim locValorSaneamento As Decimal = Format6((parContainer.FieldByName("SomaValor").AsCurrency * 60) / 100, "########0.00")


                    ' Sums transpositions out of 101 or 102 by destination. The result is read
                    ' from glbSnapShot, and only its first row is used.
                    glbSQL = "SELECT cdFonteRecursoDestino, SUM(vlTransposicao) AS Valor FROM PR_TransposicaoReceitaFR"
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parContainer.FieldByName("cdUnidadeGestora").AsInteger
                    glbSQL = glbSQL & " AND cdReceita = " & parContainer.FieldByName("cdReceita").AsInteger
                    glbSQL = glbSQL & " AND dtMes BETWEEN 1 AND " & Val(mskdtMesInicial.Text)
                    glbSQL = glbSQL & " AND cdFonteRecursoOrigem IN(101, 102)"
                    glbSQL = glbSQL & " GROUP BY cdFonteRecursoDestino"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                        Exit Sub
                    End If

                    ' Money moved to 102 lowers the 101 share; any other destination raises it.
                    ' With 600 and 40 moved to 102, the share becomes 560.
                    If Not glbSnapShot.EOF Then
                        If glbSnapShot("cdFonteRecursoDestino").Value = 102 Then
                            locValorSaneamento = locValorSaneamento - If(IsNull(glbSnapShot("valor").Value), 0, glbSnapShot("valor").Value)
                        Else
                            locValorSaneamento = locValorSaneamento + If(IsNull(glbSnapShot("valor").Value), 0, glbSnapShot("valor").Value)
                        End If
                    End If
                    glbSnapShot.Close()


                    locVlRateio101 = locVlRateio101 + locValorSaneamento

                    Dim locValorSaneamentoTeto As Decimal = Format6((parContainer.FieldByName("SomaValor").AsCurrency * 60) / 100, "########0.00")

                    Dim locDiferencaSaneamento = locValorSaneamento - locValorSaneamentoTeto
                    ' Source 102 receives the rest of the row: 1000 - 560 = 440. These 101 and 102
                    ' totals stay pending, because this path leaves locCdFonteRecursoDestino at 0.
                    locValorSaneamento = parContainer.FieldByName("SomaValor").AsCurrency - locValorSaneamento
                    locVlRateio102 = locVlRateio102 + locValorSaneamento

                    locValorSaneamentoTeto = 0 - locValorSaneamentoTeto


                    Dim locResult = locValorSaneamento - locValorSaneamentoTeto


                    locSnapTemp.Close()
                Else
                    ' Counters are cleared per row so the percentage loop below starts from zero
                    ' for this revenue.
                    locVlRateio101Temp = 0
                    locVlRateio101AReceber = 0
                    locVlRateioSaldoExcesso102 = 0
                    locPcRateioArrecadacao305 = 0
                    locVlGasto = 0
                    locPcRateioAux = 0
                    locSnapTemp.Close()

                    ' Builds the list of destination sources for the revenue. Education rows with
                    ' idNivel 1 or 8 map to 103 at 25%, and idNivel 2 maps to 104 at 25% unless
                    ' locPcRateio302 is positive. Each health row maps to 303 at locPcRateio303.
                    ' Rows come back ordered by source.
                    glbSQL = "SELECT * FROM ("
                    glbSQL = glbSQL & "   SELECT CASE WHEN idNivel IN (1, 8) THEN 103 ELSE 104 END AS cdFonteRecurso"
                    glbSQL = glbSQL & "   , CASE WHEN idNivel IN (1, 8) THEN 25 ELSE " & If(locPcRateio302 > 0, locPcRateio302, 25) & " END AS pcGasto"
                    glbSQL = glbSQL & "   FROM RelGastosEducacao "
                    glbSQL = glbSQL & " WHERE CdUnidadeGestora = " & parContainer.FieldByName("cdUnidadeGestora").AsInteger
                    glbSQL = glbSQL & "   AND cdReduzido = " & parContainer.FieldByName("cdReceita").AsInteger
                    glbSQL = glbSQL & "   AND idtipo = 1 And idnivel IN (1 ,2, 8)"

                    glbSQL = glbSQL & "   UNION ALL "
                    glbSQL = glbSQL & "   SELECT 303 as cdFonteRecurso, " & locPcRateio303 & " AS pcGasto "
                    glbSQL = glbSQL & "   FROM RelLRFGastosSaude"
                    glbSQL = glbSQL & "   WHERE cdReduzido = " & parContainer.FieldByName("cdReceita").AsInteger
                    glbSQL = glbSQL & "   AND idtipo = 1"
                    glbSQL = glbSQL & " ) AS Rateios"
                    glbSQL = glbSQL & " ORDER BY cdFonteRecurso"

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, locSnapTemp) Then
                        Exit Sub
                    End If

                    If Not locSnapTemp.EOF Then
                        Do While Not locSnapTemp.EOF
                            ' Accumulates the percentages used, but the shown code does not read
                            ' the total afterwards.
                            locPcRateioAux = locPcRateioAux + locSnapTemp("pcGasto").Value

                            ' Share of this source before transpositions, e.g. 1000 at 25% =
                            ' 250.00.
                            locVlRateio101Temp = Format6((parContainer.FieldByName("SomaValor").AsCurrency * locSnapTemp("pcGasto").Value) / 100, "##########0.00")
                            ' Transpositions where the current source is either destination or
                            ' origin, grouped by both; only the first group returned is applied.
                            glbSQL = "SELECT cdFonteRecursoOrigem, cdFonteRecursoDestino, SUM(vlTransposicao) AS Valor "
                            glbSQL = glbSQL & " FROM PR_TransposicaoReceitaFR"
                            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & parContainer.FieldByName("cdUnidadeGestora").AsInteger
                            glbSQL = glbSQL & " AND cdReceita = " & parContainer.FieldByName("cdReceita").AsInteger
                            glbSQL = glbSQL & " AND (cdFonteRecursoDestino = " & locSnapTemp("cdFonteRecurso").Value
                            glbSQL = glbSQL & " OR cdFonteRecursoOrigem = " & locSnapTemp("cdFonteRecurso").Value & ")"
                            glbSQL = glbSQL & " AND dtMes BETWEEN 1 AND " & Val(mskdtMesInicial.Text)
                            glbSQL = glbSQL & " GROUP BY cdFonteRecursoDestino, cdFonteRecursoOrigem"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                                Exit Sub
                            End If

                            If Not glbSnapShot.EOF Then

                                ' Incoming money adds to the share and outgoing money subtracts
                                ' from it. With 250 and 30 received, the share becomes 280.
                                If glbSnapShot("cdFonteRecursoDestino").Value = locSnapTemp("cdFonteRecurso").Value Then
                                    locVlRateio101Temp = locVlRateio101Temp + If(IsNull(glbSnapShot("valor").Value), 0, glbSnapShot("valor").Value)
                                ElseIf glbSnapShot("cdFonteRecursoOrigem").Value = locSnapTemp("cdFonteRecurso").Value Then
                                    locVlRateio101Temp = locVlRateio101Temp - If(IsNull(glbSnapShot("valor").Value), 0, glbSnapShot("valor").Value)
                                End If
                            End If

                            glbSnapShot.Close()

                            locVlRateio101AReceber = 0

                            ' Each share is added to its source's total, negated when the row is a
                            ' reducing account (idContaRedutora 2).
                            Select Case locSnapTemp("cdFonteRecurso").Value
                                Case 103
                                    locVlRateio103 = locVlRateio103 + (locVlRateio101Temp * If(parContainer.FieldByName("idContaRedutora").AsInteger = 2, -1, 1))
                                Case 104
                                    locVlRateio104 = locVlRateio104 + (locVlRateio101Temp * If(parContainer.FieldByName("idContaRedutora").AsInteger = 2, -1, 1))
                                Case 303
                                    locVlRateio303 = locVlRateio303 + (locVlRateio101Temp * If(parContainer.FieldByName("idContaRedutora").AsInteger = 2, -1, 1))
                            End Select

                            locVlRateioSaldoFR = locVlRateio101Temp - locVlRateio101AReceber
                            ' Unsigned total of the shares, used below to find what the
                            ' percentages left over.
                            locVlGasto = locVlGasto + locVlRateio101Temp

                            locSnapTemp.MoveNext()
                        Loop
                        ' Marks that shares exist, so the write step below runs for this row.
                        locCdFonteRecursoDestino = -1
                    End If
                    locSnapTemp.Close()
                End If
                If locCdFonteRecursoDestino = -1 Then
                    ' The remainder after the shares, e.g. 1000 - (280 + 250) = 470. It only feeds
                    ' locVlRateioSaldoExcesso, which is cleared after the write step without
                    ' reaching the container.
                    Dim locVlRateio = parContainer.FieldByName("SomaValor").AsCurrency - locVlGasto
                    locVlRateioSaldoExcesso = locVlRateioSaldoExcesso + (locVlRateio * If(parContainer.FieldByName("idContaRedutora").AsInteger = 2, -1, 1))
                    locVlRateioSaldoFR = locVlRateio - locPcRateioArrecadacao305

                    ' The key prefix is the row's cdFonteRecurso. With application codes on, the
                    ' same code is appended again after "_". A full key looks like "100_103" with
                    ' codes off.
                    locCampoBusca = Trim(Str6(parContainer.FieldByName("cdFonteRecurso").AsInteger))
                    If locUsaCodAplicacao Then
                        locCampoBusca = locCampoBusca & "_" & Trim(Str6(parContainer.FieldByName("cdFonteRecurso").AsInteger))
                    End If
                    ' Each non-zero total is merged by key: a new row is inserted when Locate
                    ' fails, otherwise the found row's SomaValor grows. Repeated revenues of the
                    ' same source therefore fold into one row per destination.
                    If locVlRateio101 <> 0 Then
                        locRegistroBusca = locCampoBusca & "_" & "101"
                        locRetorno = locContFonteRecursoRateio.Locate("busca", locRegistroBusca)
                        If Not locRetorno Then
                            subInserirRegistroContainerRateio(parContainer, locVlRateio101, locRegistroBusca, 101)
                        Else
                            locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency = locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency + locVlRateio101
                        End If
                    End If

                    '### 240723 negocio 2: mantém-se proporções compondo "rateio"
                    If locVlRateio102 <> 0 Then
                        locRegistroBusca = locCampoBusca & "_" & "102"
                        locRetorno = locContFonteRecursoRateio.Locate("busca", locRegistroBusca)
                        If Not locRetorno Then
                            subInserirRegistroContainerRateio(parContainer, locVlRateio102, locRegistroBusca, 102)
                        Else
                            locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency = locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency + locVlRateio102
                        End If
                    End If
                    '### fim bloco alteração


                    If locVlRateio103 <> 0 Then
                        locRegistroBusca = locCampoBusca & "_" & "103"
                        locRetorno = locContFonteRecursoRateio.Locate("busca", locRegistroBusca)
                        If Not locRetorno Then
                            subInserirRegistroContainerRateio(parContainer, locVlRateio103, locRegistroBusca, 103)
                        Else
                            locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency = locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency + locVlRateio103
                        End If
                    End If

                    If locVlRateio104 <> 0 Then
                        locRegistroBusca = locCampoBusca & "_" & "104"
                        locRetorno = locContFonteRecursoRateio.Locate("busca", locRegistroBusca)
                        If Not locRetorno Then
                            subInserirRegistroContainerRateio(parContainer, locVlRateio104, locRegistroBusca, 104)
                        Else
                            locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency = locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency + locVlRateio104
                        End If
                    End If

                    If locVlRateio303 <> 0 Then
                        locRegistroBusca = locCampoBusca & "_" & "303"
                        locRetorno = locContFonteRecursoRateio.Locate("busca", locRegistroBusca)
                        If Not locRetorno Then
                            subInserirRegistroContainerRateio(parContainer, locVlRateio303, locRegistroBusca, 303)
                        Else
                            locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency = locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency + locVlRateio303
                        End If
                    End If

                    ' Clearing after the write keeps these totals from being counted again for the
                    ' next row.
                    locVlRateioSaldoExcesso = 0
                    locVlRateio101 = 0
                    locVlRateio102 = 0
                    locVlRateio103 = 0
                    locVlRateio104 = 0
                    locVlRateio303 = 0
                End If
            End If
            parContainer.MoveNext()
        Loop

        ' Sorting by cdFonteRecurso groups the rows so the check below runs once per source.
        locContFonteRecursoRateio.OrderBy("cdFonteRecurso")
        locContFonteRecursoRateio.MoveFirst()
        locRateioRP = -1
        ' An empty container skips the balancing pass, since MoveFirst gives no row to read.
        locFimRateio = locContFonteRecursoRateio.Count = 0
        Do While Not locFimRateio
            '### 240723 negocio 2: mantém-se proporções compondo "rateio"
            If locRateioRP <> locContFonteRecursoRateio.FieldByName("cdFonteRecurso").AsInteger Then
                locRateioRP = locContFonteRecursoRateio.FieldByName("cdFonteRecurso").AsInteger
                locContFonteRecurso.FilterFields = "cdFonteRecurso"
                locContFonteRecurso.FilterComparisonOperator("cdFonteRecurso") = enuContainerComparisonOperator.ctnEqual
                locContFonteRecurso.Filter.FieldByName("cdFonteRecurso").AsInteger = locContFonteRecursoRateio.FieldByName("cdFonteRecurso").AsInteger
                ' Total of this source as held in locContFonteRecurso.
                Dim locValorRP As Decimal = locContFonteRecurso.FilterSum("SomaValor")

                locContFonteRecursoRateio.FilterFields = "cdFonteRecurso"
                locContFonteRecursoRateio.FilterComparisonOperator("cdFonteRecurso") = enuContainerComparisonOperator.ctnEqual
                locContFonteRecursoRateio.Filter.FieldByName("cdFonteRecurso").AsInteger = locContFonteRecursoRateio.FieldByName("cdFonteRecurso").AsInteger

                ' Total of the shares already created for the same source.
                Dim locValorRateio As Decimal = locContFonteRecursoRateio.FilterSum("SomaValor")
                ' Any gap becomes a share with rateio source 0. The key uses locCampoBusca as left
                ' by the last row of the first loop.
                If locValorRP <> locValorRateio Then
                    locRegistroBusca = locCampoBusca & "_" & "0"
                    locRetorno = locContFonteRecursoRateio.Locate("busca", locRegistroBusca)
                    If Not locRetorno Then
                        subInserirRegistroContainerRateio(parContainer, locValorRP - locValorRateio, locRegistroBusca, 0)
                    Else
                        ' When the "_0" row already exists, its value is already part of
                        ' locValorRateio. Adding the gap brings the group total to the source
                        ' total: with RP 1000, shares 780 and an existing 50, the row becomes 1000
                        ' + 50 - 780 = 270.
                        locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency = locValorRP + locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency - locValorRateio
                    End If
                End If
            End If


            locContFonteRecursoRateio.MoveNext()
            locFimRateio = locContFonteRecursoRateio.EOF
        Loop

    End Sub
    ''' <summary>
    ''' Appends one rateio row. Its own source and application come from parContainer's current row,
    ''' and the destination source, value and key come from the arguments. The caller must already
    ''' have checked with Locate that the key is absent.
    ''' </summary>
    Private Sub subInserirRegistroContainerRateio(ByVal parContainer As clsContainer, ByVal parValor As Decimal, ByVal parBusca As String, ByVal parFonteRecursoRateio As Integer)
        locContFonteRecursoRateio.Insert()
        locContFonteRecursoRateio.FieldByName("cdFonteRecurso").AsInteger = parContainer.FieldByName("cdFonteRecurso").AsInteger
        locContFonteRecursoRateio.FieldByName("cdFonteRecursoRateio").AsInteger = parFonteRecursoRateio
        locContFonteRecursoRateio.FieldByName("SomaValor").AsCurrency = parValor
        ' Trimmed so later Locate calls with the same key text find this row.
        locContFonteRecursoRateio.FieldByName("busca").AsString = Trim(parBusca)


        ' Application code and name are copied only when the form groups by application code;
        ' otherwise they stay unset.
        If locUsaCodAplicacao Then
            locContFonteRecursoRateio.FieldByName("cdAplicacao").AsInteger = parContainer.FieldByName("cdAplicacao").AsInteger
            locContFonteRecursoRateio.FieldByName("nmAplicacao").AsString = parContainer.FieldByName("nmAplicacao").AsString

        End If
    End Sub

    ''' <summary>
    ''' Prints the filter lines for fund source and application code at the top of a report section.
    ''' parExisteAnterior decides where the blank separator lines go.
    ''' </summary>
    Private Sub subCabecalhoFontesRecursos(ByVal parExisteAnterior As Boolean)
        Dim locTexto As String = ""
        Dim locExisteAnterior As Boolean
        locExisteAnterior = parExisteAnterior
        ' Printed only when a specific source is chosen, not blank and not the "all sources"
        ' value, as the code plus its description label. Two blank lines follow.
        If mskFonteRecursoGrupo.Text <> "" AndAlso mskFonteRecursoGrupo.Text <> locTodasFonteRecurso Then
            If locExisteAnterior Then
                supImprimeLinha(locLinha, "")
            End If
            locTexto = "Fonte de Recurso = " & Format6(mskFonteRecursoGrupo.Text) & " " & lblDsFonteRecurso.Caption
            supMontaLinha(locLinha, locTexto, 130, "E", 2)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
        End If
        ' Unlike the block above, the separator line is printed here when parExisteAnterior is
        ' False. With application codes on, a specific code prints as its edited form plus its
        ' label.
        If locUsaCodAplicacao AndAlso mskCodigoAplicacaoGrupo.Text <> "" AndAlso mskCodigoAplicacaoGrupo.Text <> locTodasCodigoAplicacao Then
            If Not locExisteAnterior Then
                supImprimeLinha(locLinha, "")
            End If
            locTexto = locCodAplicacaostr & " = " & funEditaCodigoAplicacao(mskCodigoAplicacaoGrupo.Text) & " " & lblDsCodigoAplicacao.Caption
            supMontaLinha(locLinha, locTexto, 130, "E", 2)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
        End If

    End Sub

End Class
