' Computes the deduction rows of annex 03 of the RREO report and the totals used in the RCL
' divergence check. funCalculaDeducao drives the work and picks funTrataDeducao2017 or
' funTrataDeducao by glbExercicio. Each variant builds a query, opens it into snfDeducao and calls
' TotalizaDeducao, which sums every record into month slots and then rewinds the cursor. A
' per-account line builder then walks the records of one cdConta in month order. Every step shares
' the gl* fields and the position of the snfDeducao cursor, so a builder must leave the cursor on
' its account's last record for the caller's MoveNext to reach the next account.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RREO_ANEXO03
    ''' <summary>
    ''' Three letters per month, read by funRetornaMes at offset (month - 1) * 3.
    ''' </summary>
    Private Const glfMeses As String = "JanFevMarAbrMaiJunJulAgoSetOutNovDez"

    'VARIAVEIS TOTALIZADORAS DAS DEDUCOES

    Private Function ObterPosicaoArray(ByVal parMesMovimento As Integer) As Integer
        Dim dataReferencia As Date
        ' A glfDtMes of 0 uses December of the previous exercise as the reference date; otherwise
        ' the first day of month glfDtMes is used.
        If glfDtMes = 0 Then
            dataReferencia = New Date(glbExercicio - 1, 12, 1)
        Else
            dataReferencia = New Date(glbExercicio, glfDtMes, 1)
        End If

        ' A match at indice 11 returns slot 1 and a match at indice 0 returns slot 12; a month
        ' that never matches falls through to slot 0.
        For indice As Integer = 11 To 0 Step -1
            If ObterMes(dataReferencia, indice) = parMesMovimento Then
                Return 12 - indice
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Adds every record into glfvlDeducao by month slot (1 to 12), with the realised total in slot
    ''' 13 and the forecast in slot 14, then moves slots 1 to 14 into glfTotalDeducao.
    ''' </summary>
    Private Sub TotalizaDeducao()

        ' Start of the 12-month window is the month after glfDtMes. For example, glfDtMes 6 gives
        ' glfMes 7 of the year before glbDtMovimento, and glfDtMes 12 gives January of the same
        ' year.
        glfMes = If(Val(glfDtMes) = 12, 1, Val(glfDtMes) + 1)
        glfAno = If(Val(glfDtMes) = 12, Year(VariaveisGlobais.glbDtMovimento), Year(VariaveisGlobais.glbDtMovimento) - 1)

        glfContador = 1
        While Not snfDeducao.EOF
            Dim posicao As Integer = ObterPosicaoArray(snfDeducao("dtMes").Value)
            ' A non-zero informed value takes the place of the collected value for that record;
            ' the two are never added together.
            If snfDeducao("vlInformado").Value <> 0 Then
                glfvlDeducao(posicao) += If(IsNull(snfDeducao("vlInformado").Value), 0, snfDeducao("vlInformado").Value)
                glfvlDeducao(13) += If(IsNull(snfDeducao("vlInformado").Value), 0, snfDeducao("vlInformado").Value)
            Else
                glfvlDeducao(posicao) += If(IsNull(snfDeducao("vlArrecadada").Value), 0, snfDeducao("vlArrecadada").Value)
                glfvlDeducao(13) += If(IsNull(snfDeducao("vlArrecadada").Value), 0, snfDeducao("vlArrecadada").Value)
            End If
            ' The forecast column is named vlPrevista up to 2017 and vlPrevisto afterwards.
            If glbExercicio <= 2017 Then
                glfvlDeducao(14) += If(IsNull(snfDeducao("vlPrevista").Value), 0, snfDeducao("vlPrevista").Value)
            Else
                glfvlDeducao(14) += If(IsNull(snfDeducao("vlPrevisto").Value), 0, snfDeducao("vlPrevisto").Value)
            End If
            snfDeducao.MoveNext()
        End While
        ' Rewinds so the line builders start from the first record; the check skips MoveFirst on
        ' an empty result.
        If snfDeducao.RecordCount > 0 Then
            snfDeducao.MoveFirst()
        End If

        glfContador = 1
        'SOMA REALIZADO PARA RESTO DO ANO.
        While glfContador <= 14
            'ZERAR CAMPOS FORMULAS PARA SOMA.
            glfTotalDeducao(glfContador) = glfvlDeducao(glfContador)
            ' Clearing here lets the line builders rebuild slots 13 and 14 from zero, separate
            ' from glfTotalDeducao.
            glfvlDeducao(glfContador) = 0
            glfContador = glfContador + 1
        End While
    End Sub

    ''' <summary>
    ''' For example, 1 gives "Jan" from position 1 and 12 gives "Dez" from position 34. A value of
    ''' 13 starts past the end, so Mid returns an empty string.
    ''' </summary>
    Private Function funRetornaMes(parMes) As String
        funRetornaMes = Mid(glfMeses, 1 + ((parMes - 1) * 3), 3)

    End Function

    Private Function funCalculaDeducao() As Boolean
        ' Outside report generation, a first pass runs with the query's report flag set to True
        ' and writes no lines. Its totals are stored as an "RF" row, holding revenue minus
        ' deductions for the 12 months and for the forecast.
        If Not glfGeracaoRelatorio Then
            ReDim glfTotalDeducao(14)
            If glbExercicio <= 2017 Then
                funTrataDeducao2017(True, True)
            Else
                funTrataDeducao(True, True)
            End If
            glfDivergenciasRCL.Insert()
            glfDivergenciasRCL.FieldByName("TipoDado").Value = "RF"
            glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RREO03"
            glfDivergenciasRCL.FieldByName("Valor1").Value = glfTotalReceitas12Meses - glfTotalDeducao(13)
            glfDivergenciasRCL.FieldByName("Valor2").Value = glfTotalReceitasPrevisto - glfTotalDeducao(14)
        End If
        ' Totals are cleared again so the second pass, stored as "SICONFI", does not add onto the
        ' first.
        ReDim glfTotalDeducao(14)

        If glbExercicio <= 2017 Then
            funTrataDeducao2017(glfGeracaoRelatorio, False)
        Else
            funTrataDeducao(glfGeracaoRelatorio, False)
        End If

        If Not glfGeracaoRelatorio Then
            glfDivergenciasRCL.Insert()
            glfDivergenciasRCL.FieldByName("TipoDado").Value = "SICONFI"
            glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RREO03"
            glfDivergenciasRCL.FieldByName("Valor1").Value = glfTotalReceitas12Meses - glfTotalDeducao(13)
            glfDivergenciasRCL.FieldByName("Valor2").Value = glfTotalReceitasPrevisto - glfTotalDeducao(14)
        End If

        Return True
    End Function

    ''' <summary>
    ''' In divergence mode only the query and TotalizaDeducao run. Otherwise it prints the total row
    ''' and then one spreadsheet line per cdConta: a label, monthly cells, the line total and the
    ''' forecast.
    ''' </summary>
    Private Function funTrataDeducao2017(Optional ByVal parGeraRelatorio As Boolean = True, Optional parDivergenciaRCL As Boolean = False) As Boolean

        glfContador = 1
        glfControle = 1
        glfTotalLinha = 0 ' ZERAR TOTAL POR LINHA
        glfCdConta = 0
        glfPosicao = 4
        glfVlCalculo = 0
        ' Same window arguments as the later variant, with one extra trailing True passed to the
        ' pre-2018 query builder.
        glbSQL = FunMontaSQLAnexo3RREO(2, glfCdUG, glfUGRPPS, glfDtMes, glfMesInicial, glfAnoInicial, 0, -1, parGeraRelatorio, False, True)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfDeducao) Then
            Exit Function
        End If

        TotalizaDeducao()

        If Not parDivergenciaRCL Then
            ImprimeTotalDeducaoXLS()

            glfQuadroXLS = 2

            While Not snfDeducao.EOF
                glfCdConta = snfDeducao("cdConta").Value

                glfMes = If(Val(glfDtMes) = 12, 1, Val(glfDtMes) + 1)
                glfAno = If(Val(glfDtMes) = 12, Year(VariaveisGlobais.glbDtMovimento), Year(VariaveisGlobais.glbDtMovimento) - 1)
                glfContador = 1

                'EXIBE AS DEDUÇÕES
                If snfDeducao("cdConta").Value < 10 Then
                    ' Codes 2, 4 and 5 print the descriptive label only in report generation and a
                    ' numeric code ("150", "160" or "170") otherwise; code 3 always prints its
                    ' text. The wording also changes after 2016.
                    Select Case snfDeducao("cdConta").Value
                        Case Is = 2
                            subXLSImprimeCelula(If(glfGeracaoRelatorio, If(glbExercicio <= 2016, "Contrib. para o Plano de Previdência do Servidor", "Contrib. do Servidor para o Plano de Previdência"), "150"), glfLinhaXLS, 2, "E", 6)
                        Case Is = 3
                            subXLSImprimeCelula("Contribribuição Patronal", glfLinhaXLS, 2, "E", 6)
                        Case Is = 4
                            subXLSImprimeCelula(If(glfGeracaoRelatorio, If(glbExercicio <= 2016, "Compensação Financ. entre Regimes Previd.", "Compensação Financ. entre Regimes Previdência"), "160"), glfLinhaXLS, 2, "E", 6)
                        Case Is = 5
                            subXLSImprimeCelula(If(glfGeracaoRelatorio, If(glbExercicio <= 2016, "Dedução de Receitas para Formação do FUNDEB", "Dedução de Receita para Formação do FUNDEB"), "170"), glfLinhaXLS, 2, "E", 6)
                    End Select
                Else
                    ' Codes of 10 and above take their label from RelLRFContaDeducao through
                    ' glbSnapShot; no label is printed when no row is found.
                    glbSQL = "SELECT dsContaDeducao FROM RelLRFContaDeducao WHERE cdContaDeducao = " & CInt(snfDeducao("cdConta").Value)
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma) Then
                        Exit Function
                    End If
                    If Not glbSnapShot.EOF Then
                        subXLSImprimeCelula(glbSnapShot("dsContaDeducao").Value, glfLinhaXLS, 2, "E", 6)
                    End If
                    glbSnapShot.Close()
                End If
                ' Returns with the cursor on this account's last record and the last month's sum
                ' still held in glfVlCalculo, which the next lines print and add to the totals.
                MontaLinhaDeducao2017()

                subXLSImprimeCelula(glfVlCalculo / glfMilhares, glfLinhaXLS, glfPosicao, "D", 8, , , , , , glfMascaraXLS)
                glfTotalLinha += glfVlCalculo
                glfvlDeducao(13) += glfVlCalculo
                glfPosicao += 1
                'Total por linha

                subXLSImprimeCelula(glfTotalLinha / glfMilhares, glfLinhaXLS, glfPosicao, "D", 8, , , , , , glfMascaraXLS)
                glfPosicao += 1

                'PREVISTO
                subXLSImprimeCelula(glfVlPrevisao / glfMilhares, glfLinhaXLS, glfPosicao, "D", 8, , , , , , glfMascaraXLS)
                glfvlDeducao(14) += glfVlPrevisao

                subXLSPulaLinha(1, glfLinhaXLS)
                ' The bordered width is 17 columns in thousands mode and 11 columns otherwise,
                ' matching the six-month wrap in MontaLinhaDeducao2017.
                subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, If(glfChkMilharesValue = 1, 17, 11))
                glfVlPrevisao = 0

                snfDeducao.MoveNext()
            End While
        End If

        Return True
    End Function

    ''' <summary>
    ''' Writes one cell per month of the window for the current glfCdConta. glfPosicao is the next
    ''' column, glfContador counts cells on the current spreadsheet line, and glfControle counts
    ''' months written.
    ''' </summary>
    Private Sub MontaLinhaDeducao2017()

        glfContador = 1
        glfControle = 1
        glfTotalLinha = 0
        glfPosicao = 4
        glfVlCalculo = 0
        glfVlPrevisao = 0
        While Not snfDeducao.EOF
            If glfCdConta = snfDeducao("cdConta").Value Then

                ' Only when the report is generated and thousands mode is off, the line wraps
                ' after six month cells, so 12 months take two rows and the column returns to 4.
                If glfChkMilharesValue <> 1 AndAlso glfGeracaoRelatorio Then
                    If glfContador = 7 Then
                        subXLSPulaLinha(1, glfLinhaXLS)
                        subXLSPoeBordas(glfLinhaXLS - 1, 3, glfLinhaXLS - 1, 11)
                        glfContador = 1
                        glfPosicao = 4
                    End If
                End If

                ' Records with the same month and year are summed. A different month flushes the
                ' current sum and advances one month; MovePrevious then makes the following
                ' MoveNext re-read the same record. For example, with the window at July and a
                ' record for September, July and August are written as 0 and the record then
                ' matches.
                If snfDeducao("dtMes").Value = glfMes And snfDeducao("dtAno").Value = glfAno Then
                    If snfDeducao("vlInformado").Value <> 0 Then
                        glfVlCalculo += snfDeducao("vlInformado").Value
                    Else
                        glfVlCalculo += snfDeducao("vlArrecadada").Value
                    End If
                    If glbExercicio <= 2017 Then
                        glfVlPrevisao += snfDeducao("vlPrevista").Value
                    Else
                        glfVlPrevisao += snfDeducao("vlPrevisto").Value
                    End If
                Else
                    subXLSImprimeCelula(glfVlCalculo / glfMilhares, glfLinhaXLS, glfPosicao, "D", 8, , , , , , glfMascaraXLS)
                    glfvlDeducao(13) += glfVlCalculo
                    glfPosicao += 1
                    glfTotalLinha += glfVlCalculo
                    glfVlCalculo = 0

                    glfContador += 1
                    glfControle += 1
                    If glfMes = 12 Then
                        glfMes = 1
                        glfAno += 1
                    Else
                        glfMes += 1
                    End If
                    ' Re-reading is what lets months with no records still take a cell.
                    snfDeducao.MovePrevious()
                End If
            End If
            snfDeducao.MoveNext()

            ' On an account change, stepping back leaves the caller's MoveNext to land on the new
            ' account. CompletaLinhaXLS is called when fewer than 12 months were counted.
            If Not snfDeducao.EOF Then
                If glfCdConta = snfDeducao("cdConta").Value Then
                Else
                    snfDeducao.MovePrevious()
                    If glfControle < 12 Then
                        CompletaLinhaXLS()
                    End If
                    Exit While
                End If
            Else
                If glfControle < 12 Then
                    CompletaLinhaXLS()
                End If

                ' At EOF, stepping back to the last record lets the caller's MoveNext reach EOF
                ' again and end its loop.
                snfDeducao.MovePrevious()
                Exit While
            End If
        End While

    End Sub

    ''' <summary>
    ''' Same totals flow for exercises after 2017, but no spreadsheet cells are written. Each
    ''' account only adds its realised sum to slot 13 and its forecast to slot 14.
    ''' </summary>
    Private Function funTrataDeducao(Optional ByVal parGeraRelatorio As Boolean = True, Optional parDivergenciaRCL As Boolean = False) As Boolean

        glfTotalLinha = 0 ' ZERAR TOTAL POR LINHA
        glfCdConta = 0
        glfVlCalculo = 0
        glbSQL = FunMontaSQLAnexo3RREO_2018(2, glfCdUG, glfUGRPPS, glfDtMes, glfMesInicial, glfAnoInicial, 0, -1, parGeraRelatorio, False)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, snfDeducao) Then
            Exit Function
        End If

        TotalizaDeducao()
        If Not parDivergenciaRCL Then

            glfQuadroXLS = 2

            While Not snfDeducao.EOF
                glfCdConta = snfDeducao("cdConta").Value

                glfMes = If(Val(glfDtMes) = 12, 1, Val(glfDtMes) + 1)
                glfAno = If(Val(glfDtMes) = 12, Year(VariaveisGlobais.glbDtMovimento), Year(VariaveisGlobais.glbDtMovimento) - 1)

                MontaLinhaDeducao()
                ' The line builder leaves the last matched month unflushed, so that month is added
                ' here.
                glfvlDeducao(13) += glfVlCalculo
                glfvlDeducao(14) += glfVlPrevisao
                glfVlPrevisao = 0
                snfDeducao.MoveNext()
            End While
        End If

        Return True
    End Function

    ''' <summary>
    ''' Sums the months of one account into glfvlDeducao(13) and glfTotalLinha, using the same
    ''' month-advance and re-read scheme as MontaLinhaDeducao2017.
    ''' </summary>
    Private Sub MontaLinhaDeducao()

        glfTotalLinha = 0
        glfVlCalculo = 0
        glfVlPrevisao = 0

        ' The scan runs only when the current record is not dated before the window start. A
        ' mismatch advances the month and re-reads the record, so an earlier record would never
        ' match. When the scan is skipped, the cursor stays put and the caller's MoveNext steps
        ' past the record.
        If glfAno < snfDeducao("dtAno").Value OrElse
            (glfAno = snfDeducao("dtAno").Value AndAlso glfMes <= snfDeducao("dtMes").Value) Then

            While Not snfDeducao.EOF
                If glfCdConta = snfDeducao("cdConta").Value Then

                    If snfDeducao("dtMes").Value = glfMes And snfDeducao("dtAno").Value = glfAno Then
                        If snfDeducao("vlInformado").Value <> 0 Then
                            glfVlCalculo += snfDeducao("vlInformado").Value
                        Else
                            glfVlCalculo += snfDeducao("vlArrecadada").Value

                        End If
                        glfVlPrevisao += snfDeducao("vlPrevisto").Value
                    Else
                        glfvlDeducao(13) += glfVlCalculo

                        glfTotalLinha += glfVlCalculo
                        glfVlCalculo = 0
                        If glfMes = 12 Then
                            glfMes = 1
                            glfAno += 1
                        Else
                            glfMes += 1
                        End If

                        snfDeducao.MovePrevious()
                    End If
                End If
                snfDeducao.MoveNext()

                If Not snfDeducao.EOF Then
                    If glfCdConta = snfDeducao("cdConta").Value Then
                    Else
                        snfDeducao.MovePrevious()

                        Exit While
                    End If
                Else
                    ' Leaves the cursor on the last record so the caller's MoveNext ends its loop
                    ' at EOF.
                    snfDeducao.MovePrevious()
                    Exit While
                End If
            End While
        End If
    End Sub

End Class
