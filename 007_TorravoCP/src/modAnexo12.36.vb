' Builds parts of the Anexo 12 (Lei 4320) report: the déficit and superávit cells of the
' spreadsheet output, the superávit and reopened additional-credit amounts, function/subfunction
' codes, the conversion-adjustment rows, and the header, footer note and data containers for the
' report document. The methods share module and global state rather than passing it: loc* values
' hold the déficit/superávit rows, columns, font and mask, glf* values hold the report filters,
' and glb* values hold the exercise, state and database handles. PreencherContainersQuadrosAnexo12
' fills four containers under fixed names, and AdicionarContainersQuadrosAnexo12 registers them
' with the report document under those same names. With Option Strict Off, recordset field values
' (Object) are assigned to Decimal and String targets by implicit late-bound conversion.
Option Strict Off
Option Explicit On


Partial Public Module modAnexo12




#Region "FINBR 3483"
    ''' <summary>
    ''' Writes the déficit row (locLinhaDeficit), the superávit row (locLinhaSuperavit) and the
    ''' total row under each for columns A, B and C. Column C is the only one whose value
    ''' (locValorDeficitSuperavitC, module state set before the call) decides which row gets a value
    ''' and which gets "-". A positive C goes to the superávit side, a negative one goes to the
    ''' déficit side with its sign flipped, and zero writes neither column C cell. Several
    ''' parameters are accepted but never read here.
    ''' </summary>
    Private Sub subImprimeValoresDeficit(ByVal parSupTotalCol1 As Decimal, ByVal parSupTotalCol2 As Decimal, ByVal parSupTotalCol3 As Decimal, ByVal parDefTotalCol1 As Decimal, ByVal parDefTotalCol2 As Decimal, ByVal parDefTotalCol3 As Decimal, ByVal parTotalDespesasEmpenhadas As Decimal)
        Dim TotalDeficit1 As Decimal, TotalDeficit2 As Decimal, TotalDeficit3 As Decimal
        Dim TotalSuperavit2 As Decimal

        TotalDeficit3 = parDefTotalCol3
        TotalDeficit2 = parDefTotalCol2
        TotalSuperavit2 = parSupTotalCol2


        ' Both A and B are reset to zero, so their déficit cells print 0 and their total cells
        ' print parDefTotalCol1 and parDefTotalCol2 unchanged.
        locValorDeficitSuperavitA = 0
        locValorDeficitSuperavitB = 0

        subXLSImprimeCelula(locValorDeficitSuperavitA * -1, locLinhaDeficit, locColunaDeficitA, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)
        subXLSImprimeCelula((parDefTotalCol1 + (locValorDeficitSuperavitA * -1)), locLinhaDeficit + 1, locColunaDeficitA, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)

        ' glfQuadroXML is switched to 3 before each superávit-row cell and back to 1 before
        ' déficit-row cells, so each switch must come before the call it applies to.
        glfQuadroXML = 3
        subXLSImprimeCelula("-", locLinhaSuperavit, locColunaSuperavitA, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)
        glfQuadroXML = 1


        subXLSImprimeCelula(locValorDeficitSuperavitB * -1, locLinhaDeficit, locColunaDeficitB, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)

        subXLSImprimeCelula((parDefTotalCol2 + (locValorDeficitSuperavitB * -1)), locLinhaDeficit + 1, locColunaDeficitB, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)
        TotalDeficit2 = TotalDeficit2 + (locValorDeficitSuperavitB * -1)


        TotalDeficit1 = (locValorDeficitSuperavitB * -1)

        glfQuadroXML = 3
        subXLSImprimeCelula("-", locLinhaSuperavit, locColunaSuperavitB, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)

        If locValorDeficitSuperavitC <> 0 Then

            ' Positive C, superávit case. Example: parSupTotalCol3 = 100, C = 20, parSupTotalCol2
            ' = 150 gives a total of 120, a difference of 150 - 120 = 30 and a percentage of 120 /
            ' 150 * 100 = 80.
            If locValorDeficitSuperavitC > 0 Then
                glfQuadroXML = 3
                subXLSImprimeCelula(locValorDeficitSuperavitC, locLinhaSuperavit, locColunaSuperavitC, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)


                subXLSImprimeCelula((parSupTotalCol3 + locValorDeficitSuperavitC), locLinhaSuperavit + 1, locColunaSuperavitC, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)


                ' The difference lands in column 9, or column 13 when the percentage columns are
                ' shown.
                subXLSImprimeCelula((TotalSuperavit2 - (parSupTotalCol3 + locValorDeficitSuperavitC)), locLinhaSuperavit + 1, 9 + If(glfPercentual, 4, 0), "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)


                If glfPercentual Then
                    locPercen = 0
                    ' A zero column-2 total leaves the percentage at 0 instead of dividing by
                    ' zero.
                    If TotalSuperavit2 <> 0 Then
                        locPercen = ((parSupTotalCol3 + locValorDeficitSuperavitC) / TotalSuperavit2) * 100
                    End If

                    ' The percentage goes in column 10 and is bold only when locColuna is 1.
                    subXLSImprimeCelula(locPercen, locLinhaSuperavit + 1, 10, "D", locFonteXLS, If(locColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", XL_FORMATO.Percentual, "", False, 0)
                End If

                glfQuadroXML = 1
                subXLSImprimeCelula("-", locLinhaDeficit, locColunaDeficitC, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)

            Else


                ' Negative C, déficit case. Example: C = -30, parDefTotalCol3 = 200,
                ' parDefTotalCol2 = 250 prints 30, a total of 230, a difference of 230 - 250 = -20
                ' and a percentage of 230 / 250 * 100 = 92.
                glfQuadroXML = 1
                subXLSImprimeCelula((locValorDeficitSuperavitC * -1), locLinhaDeficit, locColunaDeficitC, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)

                subXLSImprimeCelula((parDefTotalCol3 + (locValorDeficitSuperavitC * -1)), locLinhaDeficit + 1, locColunaDeficitC, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)


                subXLSImprimeCelula(((parDefTotalCol3 + (locValorDeficitSuperavitC * -1)) - parDefTotalCol2), locLinhaDeficit + 1, 7 + If(glfPercentual, 3, 0), "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)


                If glfPercentual Then
                    locPercen = 0
                    ' A zero column-2 déficit total leaves the percentage at 0.
                    If parDefTotalCol2 <> 0 Then
                        locPercen = ((parDefTotalCol3 + (locValorDeficitSuperavitC * -1)) / parDefTotalCol2) * 100
                    End If

                    subXLSImprimeCelula(locPercen, locLinhaDeficit + 1, 7 + 2, "D", locFonteXLS, If(locColuna = 1, XL_NEGRITO, XL_NORMAL), "", 0, 0, "", XL_FORMATO.Percentual, "", False, 0)
                End If

                glfQuadroXML = 3
                subXLSImprimeCelula("-", locLinhaSuperavit, locColunaSuperavitC, "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)
            End If
        End If

        glfQuadroXML = 1
        subXLSImprimeCelula(0 - TotalDeficit1, locLinhaDeficit, 7 + 3 * If(glfPercentual, 1, 0), "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)

        If locValorDeficitSuperavitC >= 0 Then
            subXLSImprimeCelula(TotalDeficit3 - TotalDeficit2, locLinhaDeficit + 1, 7 + 3 * If(glfPercentual, 1, 0), "D", locFonteXLS, XL_NORMAL, "", 0, 0, "", locMascaraXLS, "", False, 0)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Fills the ByRef outputs with the superávit amount, the reopened additional credits and their
    ''' sum, choosing the source by exercise year. For 2015–2016 it queries the movement database
    ''' directly. From 2017 on, the SICONFI RREO annex 1 class computes the values, including
    ''' parVlSuperavitDecimal. For any other year the three outputs zeroed at the start stay 0, and
    ''' parVlSuperavitDecimal is left as received.
    ''' </summary>
    Private Sub subCalculaValorSuperavitReabertura(ByRef parVlSuperavitDecimal As Decimal, ByRef parVlSuperavit As Decimal, ByRef parvlReabCredAdicionalRealizado As Decimal, ByRef parVlTotalSuperavit As Decimal, ByVal parVlRecursosArrecRPPSInicial As Decimal, ByVal parVlRecursosArrecRPPSAtualizada As Decimal)  'FINBR 8761
        Dim lcObjPropriedade As New PropriedadeSistema

        Dim snSaldoSuperavitAnterior As VBLibrary.DAORecordset
        Dim lcSQL As String = ""

        ' The outputs are zeroed first, so a failed or empty query still leaves defined amounts.
        parVlSuperavit = 0
        parvlReabCredAdicionalRealizado = 0
        parVlTotalSuperavit = 0

        If (glbExercicio >= 2015) And (glbExercicio <= 2016) Then
            ' The sum of supplementary, special and extraordinary credits net of reversals.
            ' COALESCE turns an empty set into 0.
            lcSQL = " SELECT COALESCE(SUM(vlCreditoSuplementarMenosEstorno) + SUM(vlCreditoEspecialMenosEstorno) + SUM(vlCreditoExtraordinarioMenosEstorno),0) AS vlSuperavit "
            lcSQL = lcSQL & " FROM DATAVIEW_SALDO_DESPESA WHERE cdEmenta IN "
            'FINBR-4174
            If glbUFPrefeitura = "SC" Then
                lcSQL = lcSQL & "( 13,52,56 )"
            ElseIf glbUFPrefeitura = "PR" Then
                lcSQL = lcSQL & "( 1,2,7,8,13,14 )"
            ElseIf glbUFPrefeitura = "ES" Then
                lcSQL = lcSQL & "( 3 )"
            Else
                lcSQL = lcSQL & "( 13,52,62 )"
            End If

            lcSQL = lcSQL & " AND DATAVIEW_SALDO_DESPESA.cdHistoricoSistema in (402,403,404,406,407,408) "
            ' Only the month of glfDataFinal is compared. For example, a final date in June adds
            ' "<= 6".
            lcSQL = lcSQL & " AND Month(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & Val(Month(CDate(glfDataFinal)))
            ' The code "9999" means no single management unit, so the unit filter is applied only
            ' for any other value.
            If glfCdUG <> "9999" Then
                lcSQL = lcSQL & " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = " & CLng(Val(glfCdUG))
            End If

            If supCreateRecordset(lcSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snSaldoSuperavitAnterior) = SUCESSO Then
                If Not snSaldoSuperavitAnterior.EOF Then
                    parVlSuperavit = If(IsNull(snSaldoSuperavitAnterior("vlSuperavit").Value), 0, snSaldoSuperavitAnterior("vlSuperavit").Value)
                End If
                ' The same recordset variable is reused for the second query, so it is closed here
                ' first.
                snSaldoSuperavitAnterior.Close()

                lcSQL = ""

                lcSQL = lcSQL & " SELECT COALESCE(SUM(vlCreditoSuplementarMenosEstorno) + SUM(vlCreditoEspecialMenosEstorno) + SUM(vlCreditoExtraordinarioMenosEstorno),0) AS vlReabCredAdicionalRealizado "
                lcSQL = lcSQL & "   FROM DATAVIEW_SALDO_DESPESA  "
                ' The second sum is restricted to expense lines whose idTipoDotacao is 4 or 5 in
                ' Despesa.
                lcSQL = lcSQL & "  WHERE EXISTS(SELECT 1 FROM Despesa D WHERE D.idTipoDotacao IN (4,5) "
                lcSQL = lcSQL & "                 AND DATAVIEW_SALDO_DESPESA.cdDespesa = D.cdDespesa) "

                lcSQL = lcSQL & "  AND DATAVIEW_SALDO_DESPESA.cdHistoricoSistema in (402,403,404,406,407,408) "
                lcSQL = lcSQL & "  AND Month(DATAVIEW_SALDO_DESPESA.dtMovimento) <= " & Val(Month(CDate(glfDataFinal)))

                If glfCdUG <> "9999" Then
                    lcSQL = lcSQL & " AND DATAVIEW_SALDO_DESPESA.cdUnidadeGestora = " & CLng(Val(glfCdUG))
                End If

                If supCreateRecordset(lcSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SomenteLeitura, glbPlataforma, snSaldoSuperavitAnterior) = SUCESSO Then
                    If Not snSaldoSuperavitAnterior.EOF Then
                        parvlReabCredAdicionalRealizado = If(IsNull(snSaldoSuperavitAnterior("vlReabCredAdicionalRealizado").Value), 0, snSaldoSuperavitAnterior("vlReabCredAdicionalRealizado").Value)
                    End If
                    ' The total is set only when the second query opens. Otherwise
                    ' parVlTotalSuperavit stays 0 even if parVlSuperavit was filled.
                    parVlTotalSuperavit = parVlSuperavit + parvlReabCredAdicionalRealizado
                End If
            End If

        ElseIf glbExercicio >= enumAno.ANO_2017 Then

            Dim lcObjClsSICONFI_RREO As New Torravo.CP.clsSICONFI_RREO_ANEXO01
            ' The helper reads its connection settings from CPODBC.INI in the application
            ' directory, so this must run before the calculation call.
            lcObjClsSICONFI_RREO.InitDatabase(glbCaminhoDiretorio & "\CPODBC.INI")
            lcObjClsSICONFI_RREO.subCalculaSaldoExerciciosAnteriores(0, Month(CDate(glfDataFinal)), glfCdUG, parVlSuperavitDecimal, parVlSuperavit, parvlReabCredAdicionalRealizado, parVlRecursosArrecRPPSInicial, parVlRecursosArrecRPPSAtualizada, CDate(glfDataFinal)) 'FINBR 8761
            ' The total here is also superávit plus reopened credits, matching the 2015–2016
            ' branch.
            parVlTotalSuperavit = parVlSuperavit + parvlReabCredAdicionalRealizado

        End If

    End Sub

    ''' <summary>
    ''' Returns cdfuncao followed by cdPrograma as text for the expense matching all four category
    ''' levels. For example, 4 and 122 give "4122".
    ''' </summary>
    Public Function RetornaFuncaoSubfuncao(parNivel1 As Short, parNivel2 As Short, parNivel3 As Short, parNivel4 As Short)
        Dim lcSql As String = "select cast(cdfuncao as varchar(5)) +''+cast(cdPrograma as varchar(5)) as codFuncaoSubFuncao from despesa" &
            " where cdCategoriaNivel1=" & parNivel1 & " and  cdCategoriaNivel2 = " & parNivel2 &
            " And cdCategoriaNivel3=" & parNivel3 & " and  cdCategoriaNivel4 = " & parNivel4

        Dim lcRetorno As String = ""
        ' It uses the module-wide snpDespesaDotacao recordset and closes it afterwards. If the
        ' query can't be opened, nothing is assigned and the function returns Nothing.
        If supCreateRecordset(lcSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                      TipoRecordset.SomenteLeitura, glbPlataforma,
                                      snpDespesaDotacao) = SUCESSO Then
            ' With no matching row the result is "0". With several rows, the value comes from the
            ' row the recordset is positioned on.
            If snpDespesaDotacao.RecordCount > 0 Then
                lcRetorno = snpDespesaDotacao("codFuncaoSubFuncao").Value
            Else
                lcRetorno = "0"
            End If
            snpDespesaDotacao.Close()
            RetornaFuncaoSubfuncao = lcRetorno
        End If

    End Function
    ''' <summary>
    ''' Appends a zeroed "Ajuste Acumulado da Conversão" revenue row labelled "25-1", but only when
    ''' an average currency rate is set. The following OrderBy on Linha re-sorts the container by
    ''' that key so the new row takes its place among the existing lines.
    ''' </summary>
    Private Sub funGeraLinhaAjusteReceita(ByVal parDadosReceita As SULibrary.clsContainer)

        If (glfCotacaoMoedaMedia <> 0) Then
            parDadosReceita.Insert()
            parDadosReceita.FieldByName("Linha").AsString = "25-1"
            parDadosReceita.FieldByName("Nivel1").AsString = "0"
            parDadosReceita.FieldByName("Nivel2").AsString = "0"
            parDadosReceita.FieldByName("Nivel3").AsString = "0"
            parDadosReceita.FieldByName("Nivel4").AsString = "0"
            parDadosReceita.FieldByName("Nivel5").AsString = "0"
            parDadosReceita.FieldByName("Nivel6").AsString = "0"
            parDadosReceita.FieldByName("Nivel7").AsString = "0"
            parDadosReceita.FieldByName("Nivel8").AsString = "0"
            parDadosReceita.FieldByName("DescricaoCategoria").AsString = "Ajuste Acumulado da Conversão"
            parDadosReceita.FieldByName("PrevisaoInicial").AsString = "0"
            parDadosReceita.FieldByName("PrevisaoAtualizada").AsString = "0"
            parDadosReceita.FieldByName("ArrecadadoBim").AsString = "0"
            parDadosReceita.FieldByName("ReceitaRealizada").AsString = "0"
            parDadosReceita.FieldByName("Correcao").AsString = "0"
            parDadosReceita.FieldByName("Saldo").AsString = "0"
            parDadosReceita.FieldByName("Negrito").AsBoolean = False
            parDadosReceita.OrderBy("Linha")
        End If
    End Sub
    ''' <summary>
    ''' Appends the matching zeroed adjustment row, labelled "49-1", to the expense container under
    ''' the same currency-rate condition. It also fills SubFuncao with "0".
    ''' </summary>
    Private Sub funGeraLinhaAjusteDespesa(ByVal parDadosDespesa As SULibrary.clsContainer)

        If (glfCotacaoMoedaMedia <> 0) Then
            parDadosDespesa.Insert()
            parDadosDespesa.FieldByName("Linha").AsString = "49-1"
            parDadosDespesa.FieldByName("Nivel1").AsString = "0"
            parDadosDespesa.FieldByName("Nivel2").AsString = "0"
            parDadosDespesa.FieldByName("Nivel3").AsString = "0"
            parDadosDespesa.FieldByName("Nivel4").AsString = "0"
            parDadosDespesa.FieldByName("Nivel5").AsString = "0"
            parDadosDespesa.FieldByName("Nivel6").AsString = "0"
            parDadosDespesa.FieldByName("Nivel7").AsString = "0"
            parDadosDespesa.FieldByName("Nivel8").AsString = "0"
            parDadosDespesa.FieldByName("SubFuncao").AsString = "0"
            parDadosDespesa.FieldByName("DescricaoCategoria").AsString = "Ajuste Acumulado da Conversão"
            parDadosDespesa.FieldByName("DotacaoInicial").AsString = "0"
            parDadosDespesa.FieldByName("DotacaoAtualizada").AsString = "0"
            parDadosDespesa.FieldByName("DespesasEmpenhadas").AsString = "0"
            parDadosDespesa.FieldByName("DespesasLiquidadas").AsString = "0"
            parDadosDespesa.FieldByName("DespesasPagas").AsString = "0"
            parDadosDespesa.FieldByName("Saldo").AsString = "0"
            parDadosDespesa.FieldByName("Negrito").AsBoolean = False
            parDadosDespesa.OrderBy("Linha")
        End If
    End Sub
    ''' <summary>
    ''' Appends the zeroed adjustment row, labelled "8-1", to the unprocessed remaining-payables
    ''' container when an average currency rate is set. It uses the same field layout as the
    ''' processed-payables container.
    ''' </summary>
    Private Sub funGeraLinhaAjusteRestosPNP(ByVal parDadosRestosPNP As SULibrary.clsContainer)

        If (glfCotacaoMoedaMedia <> 0) Then
            parDadosRestosPNP.Insert()
            parDadosRestosPNP.FieldByName("Linha").AsString = "8-1"
            parDadosRestosPNP.FieldByName("Nivel").AsString = "0"
            parDadosRestosPNP.FieldByName("Ano").AsString = "0"
            parDadosRestosPNP.FieldByName("DescricaoCategoria").AsString = "Ajuste Acumulado da Conversão"
            parDadosRestosPNP.FieldByName("PNP_ExerciciosAnteriores").AsString = "0"
            parDadosRestosPNP.FieldByName("PNP_ExercicioAnterior").AsString = "0"
            parDadosRestosPNP.FieldByName("PNP_Liquidados").AsString = "0"
            parDadosRestosPNP.FieldByName("PNP_Pagos").AsString = "0"
            parDadosRestosPNP.FieldByName("PNP_Cancelados").AsString = "0"
            parDadosRestosPNP.FieldByName("PNP_Saldo").AsString = "0"
            parDadosRestosPNP.FieldByName("PP_ExerciciosAnteriores").AsString = "0"
            parDadosRestosPNP.FieldByName("PP_ExercicioAnterior").AsString = "0"
            parDadosRestosPNP.FieldByName("PP_Pagos").AsString = "0"
            parDadosRestosPNP.FieldByName("PP_Cancelados").AsString = "0"
            parDadosRestosPNP.FieldByName("PP_Saldo").AsString = "0"
            parDadosRestosPNP.FieldByName("Negrito").AsBoolean = False
            parDadosRestosPNP.OrderBy("Linha")
        End If
    End Sub
    ''' <summary>
    ''' Appends the same "8-1" adjustment row to the processed remaining-payables container, with
    ''' identical fields and the same currency-rate condition.
    ''' </summary>
    Private Sub funGeraLinhaAjusteRestosPP(ByVal parDadosRestosPP As SULibrary.clsContainer)

        If (glfCotacaoMoedaMedia <> 0) Then
            parDadosRestosPP.Insert()
            parDadosRestosPP.FieldByName("Linha").AsString = "8-1"
            parDadosRestosPP.FieldByName("Nivel").AsString = "0"
            parDadosRestosPP.FieldByName("Ano").AsString = "0"
            parDadosRestosPP.FieldByName("DescricaoCategoria").AsString = "Ajuste Acumulado da Conversão"
            parDadosRestosPP.FieldByName("PNP_ExerciciosAnteriores").AsString = "0"
            parDadosRestosPP.FieldByName("PNP_ExercicioAnterior").AsString = "0"
            parDadosRestosPP.FieldByName("PNP_Liquidados").AsString = "0"
            parDadosRestosPP.FieldByName("PNP_Pagos").AsString = "0"
            parDadosRestosPP.FieldByName("PNP_Cancelados").AsString = "0"
            parDadosRestosPP.FieldByName("PNP_Saldo").AsString = "0"
            parDadosRestosPP.FieldByName("PP_ExerciciosAnteriores").AsString = "0"
            parDadosRestosPP.FieldByName("PP_ExercicioAnterior").AsString = "0"
            parDadosRestosPP.FieldByName("PP_Pagos").AsString = "0"
            parDadosRestosPP.FieldByName("PP_Cancelados").AsString = "0"
            parDadosRestosPP.FieldByName("PP_Saldo").AsString = "0"
            parDadosRestosPP.FieldByName("Negrito").AsBoolean = False
            parDadosRestosPP.OrderBy("Linha")
        End If
    End Sub

    ''' <summary>
    ''' Retorna o caminho da figura do relatório que foi armazenado na PARAMETROSRELATORIO
    ''' </summary>
    ''' <param name="parCdRelatorio">Código do relatório que a figura será recuperada</param>
    ''' <remarks>FINBR-1055</remarks>
    Private Function RecuperarCaminhoFiguraRelatorio(parCdRelatorio As Integer) As String

        Dim lcSql As String

        ' Reads the stored figure path for the Anexo12Lei4320 report code. supValorSQL is given
        ' String.Empty as its default value.
        lcSql = "SELECT dsCaminhoFigura FROM PARAMETROSRELATORIO " &
                              "WHERE cdRelatorio = " & enuRelatorios.Anexo12Lei4320

        Return supValorSQL(lcSql, 0, glbDatabaseMvtoODBC, "dsCaminhoFigura", String.Empty)

    End Function

    ''' <summary>
    ''' Retorna o cabeçalho do relatório
    ''' </summary>
    ''' <param name="parPaginaInicial">Número da página inicial</param>
    ''' <param name="tipoGeracao">Tipo de geração do relatório</param>
    ''' <remarks>FINBR-1055</remarks>
    Private Function RetornarCabecalhoRelatorio(parPaginaInicial As Integer, tipoGeracao As enuAnexosTipoGeracao)

        Dim lcCabecalho As String = String.Empty
        Dim lcDiretivas As String = ""

        'Development-4573 
        If tipoGeracao = enuAnexosTipoGeracao.eGeracaoPDF OrElse tipoGeracao = enuAnexosTipoGeracao.eGeracaoContainer Then
            lcDiretivas = "<Direto=3>"
        End If

        ' Sets equal margin and spacing codes, orientation 2 and a repeat count of 4, then the
        ' starting page. For example, parPaginaInicial = 5 ends the string with "<PGINICIAL=5>".
        lcCabecalho = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:01,00><CI:01,00><ORIENT:2><REPETE:04>" & lcDiretivas &
                      "<PGINICIAL=" & parPaginaInicial & ">"

        ' When the global starting page is above 1, the right-hand header shows only the current
        ' page and leaves out "de" and the final page.
        If Val(glfPaginaInicial) > 1 Then
            lcCabecalho &= "<CABECALHODIREITO=Página: <@PaginaAtual@>>"
        Else
            lcCabecalho &= "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>>"
        End If

        Return lcCabecalho

    End Function

    ''' <summary>
    ''' Carrega os containers de dados utilizados por cada quadro que será renderizado no relatório
    ''' </summary>
    ''' <param name="parFiltro">Filtro de seleção de dados</param>
    ''' <returns>Containers com os dados do relatório Anexo 12</returns>
    ''' <remarks>FINBR-1055</remarks>
    Private Function PreencherContainersQuadrosAnexo12(parFiltro As RelAnexo12MGDto) As RelAnexo12ContainerDto
        ' Inicializar must receive the filter values in this positional order before any Obter
        ' call, because the four containers are read from the initialized service.
        Dim servico As New GARMETIX.Financeira.CP.Aplicacao.Lei4320Anexo12Servico(False)
        servico.Inicializar(
            parFiltro.unidadeGestora, parFiltro.inGrupo, parFiltro.cdUgCriacao, parFiltro.uFPrefeitura, parFiltro.instituicao, parFiltro.formaApresentarIntra,
            parFiltro.exercicio, parFiltro.prefixoPPA, parFiltro.retornaNivelNoSQL, parFiltro.dataMovimento, parFiltro.dataInicial, parFiltro.dataFinal,
            parFiltro.modelo, parFiltro.nivel, parFiltro.dataBaseMvtoODBC, parFiltro.dataBaseMvto, parFiltro.dataBase, parFiltro.milhares,
            parFiltro.cotacaoMoedaMedia
        )
        Dim containers As New RelAnexo12ContainerDto()
        Dim containerReceitas As SULibrary.clsContainer = servico.ObterReceitas()
        ' These names must match those used in AdicionarContainersQuadrosAnexo12.
        containerReceitas.Name = "QuadroReceitas_Xml"
        Dim containerDespesas As SULibrary.clsContainer = servico.ObterDespesas()
        containerDespesas.Name = "QuadroDespesas_Xml"
        Dim containerRestosPNP As SULibrary.clsContainer = servico.ObterRestosPNP()
        containerRestosPNP.Name = "QuadroRestosPNP_Xml"
        Dim containerRestosPP As SULibrary.clsContainer = servico.ObterRestosPP()
        containerRestosPP.Name = "QuadroRestosPP_Xml"
        containers.DadosReceita = containerReceitas
        containers.DadosDespesa = containerDespesas
        containers.DadosRestosPNP = containerRestosPNP
        containers.DadosRestosPP = containerRestosPP
        Return containers
    End Function


    ''' <summary>
    ''' Retorna o texto da nota de rodapé que explica qual foi  o critério adotado para o cálculo dos totais
    ''' </summary>
    ''' <returns>Mensagem de rodapé</returns>
    ''' <remarks>FINBR-1055</remarks>
    Private Function RetornarMensagemComputo(formaApresentar As GARMETIX.Financeira.Dominio.enumAnexo12Intraorcamentarias) As String
        ' For eAnexo12Anual the sentence says intra-budget items were not counted; for any other
        ' value it says they were counted.
        Return "As Receitas e Despesas Intraorçamentárias" & If(formaApresentar = GARMETIX.Financeira.Dominio.enumAnexo12Intraorcamentarias.eAnexo12Anual, " não", "") & " foram consideradas para computo dos valores deste anexo"
    End Function

    ''' <summary>
    ''' Adiciona os containers de relatório contendo os dados a serem renderizados em cada quadro no documento do relatório
    ''' </summary>
    ''' <param name="containers">Containers contendo os dados a serem renderizados</param>
    ''' <param name="relatorio">documento de relatório</param>
    ''' <remarks>FINBR-1055</remarks>
    Private Sub AdicionarContainersQuadrosAnexo12(containers As RelAnexo12ContainerDto, relatorio As SULibrary.clsRelatorioDesenvolvimento)
        ' Each container is registered under its name, so the report's blocks find their data by
        ' these names.
        relatorio.AdicionaContainer("QuadroReceitas_Xml", containers.DadosReceita)
        relatorio.AdicionaContainer("QuadroDespesas_Xml", containers.DadosDespesa)
        relatorio.AdicionaContainer("QuadroRestosPNP_Xml", containers.DadosRestosPNP)
        relatorio.AdicionaContainer("QuadroRestosPP_Xml", containers.DadosRestosPP)
    End Sub

End Module
