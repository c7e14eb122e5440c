' Writes one restos-a-pagar block of a spreadsheet report through the subXLS helpers, moving the
' shared row cursor glfLinhaXLS as it writes. An executive section walks the per-organ glf arrays,
' prints one row per organ up to 2016, and sums nine totals. A legislative section reads the
' snfRelatorio recordset into its own nine totals. Both sections add into shared accumulators (the
' glfRestos* figures and glfTotalGeral) that code outside this method reads, and glfInd chooses
' whether the block is headed (I) or (II). The exercise year glbExercicio switches between two
' layouts: the older one has subtotal and TOTAL rows, and the newer one writes the totals back
' onto the heading rows.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Class clsSICONFI_RREO_ANEXO07

    ''' <summary>
    ''' Total slots 1 to 9 hold, in order: processed from earlier exercises, processed from the
    ''' reference exercise, processed canceled, processed paid, non-processed inscribed in the
    ''' reference exercise, non-processed canceled, non-processed paid, non-processed from earlier
    ''' exercises, and liquidated. Sheet columns 2 to 13 take these figures and the balances derived
    ''' from them. Any failed recordset open jumps to Erro3 at the end, which skips the rest of the
    ''' block, totals included.
    ''' </summary>
    Private Sub ImprimeRPAutomatico2008()

        ' Used only to get the chamber's organ code for the exercise before the legislative pass.
        Dim olaExercContabilClasse As New clsOrgaoCamaraExercicio

        ' Rows of the executive and legislative headings. From 2017 the totals are written back
        ' onto whichever one was set, and 0 means that heading was not printed in this call.
        Dim lScLinhaExecutivo As Integer
        Dim lScLinhaLegislativo As Integer
        ' Row where the total line would start. From 2017 the cursor is put back here after the
        ' totals are written on a heading row.
        Dim lScLinhaTotal As Integer
        ' Scratch value for the legislative balances in columns 12 and 13, already divided by
        ' glfMilhares.
        Dim vlInscricao As Decimal

        ' Executive section, run for every institution type except MUNICIPIO. Types ordered below
        ' MUNICIPIO also enter the legislative section further down, so both sections can run in
        ' one call.
        If glbTipoInstituicao <> EnumTipoInstituicao.MUNICIPIO Then
            ' When glfInd is 0 heading (I) is printed, otherwise heading (II). The heading row is
            ' saved so later exercise years can write totals on it.
            If glfInd = 0 Then
                lScLinhaExecutivo = glfLinhaXLS
                subXLSImprimeCelula("RESTOS A PAGAR(EXCETO INTRA-ORÇAMENTÁRIOS) (I)", glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                ' Borders are drawn after the line skip, so glfLinhaXLS - 1 is the row just
                ' written. Each row below follows the same pattern.
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal)
            Else
                lScLinhaLegislativo = glfLinhaXLS
                subXLSImprimeCelula("RESTOS A PAGAR(INTRA-ORÇAMENTÁRIOS) (II)", glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal)
            End If
            ' Up to 2016 a separate PODER EXECUTIVO heading comes before the organ rows. From 2017
            ' that label goes on the summary row instead.
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula("PODER EXECUTIVO", glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 1)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal)
            End If

            ' Never changed from 0. Column 6 shows it when payments cover the processed balance.
            Dim mcTotalAjusteRestos As Decimal = 0

            glfContador = 1
            ' The arrays hold at most 60 organs, and a code of 0 marks the end of the used
            ' entries.
            For glfContador = 1 To 60
                If glfCdOrgaoExecutivo(glfContador) = 0 Then Exit For
                ' An organ is printed and summed only when one of these six amounts is positive.
                ' Paid or liquidated amounts alone do not qualify it.
                If glfVlExercAntExecutivo(glfContador) > 0 Or glfVlExercRefExecutivo(glfContador) > 0 Or glfVlCancelProcExecutivo(glfContador) > 0 Or glfVlInscrAntExecutivo(glfContador) > 0 Or glfVlInscrExecutivo(glfContador) > 0 Or glfVlCancelExecutivo(glfContador) > 0 Then
                    ' Organ rows are printed only up to 2016, but the totals below are still
                    ' summed in later years.
                    If glbExercicio <= 2016 Then
                        ' Code 9999 takes its name from the UnidadeGestora table, looked up by the
                        ' organ's UG code, instead of from the organ tables.
                        If glfCdOrgaoExecutivo(glfContador) = 9999 Then
                            glbSQL = "Select * From UnidadeGestora Where cdUnidadeGestora = " & CStr(glfCdUGExecutivo(glfContador))
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CSOFRSR, glbPlataforma, snfOrgao) Then GoTo Erro3
                            If Not snfOrgao.EOF Then
                                subXLSImprimeCelula(snfOrgao("dsUnidadeGestora"), glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                            End If
                            snfOrgao.Close()
                        Else
                            ' A single space in glfDsOrgaoExecutivo means no description is held,
                            ' so the name is looked up in the database.
                            If glfDsOrgaoExecutivo(glfContador) <> " " Then
                                subXLSImprimeCelula(glfDsOrgaoExecutivo(glfContador), glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                            Else
                                ' When the selected UG is not 9999, the lookup also accepts rows
                                ' under glfUGPrefeitura. Otherwise only the organ's own UG
                                ' matches.
                                If Val(glfCdUG) <> 9999 Then
                                    glbSQL = "Select DsOrgaoUnidade, dtExercicio From OrgaoUnidadeRestos Where (cdUnidadeGestora = " & CStr(glfCdUGExecutivo(glfContador)) & " OR cdUnidadeGestora = " & glfUGPrefeitura & ")" & " And cdOrgao = " & CStr(glfCdOrgaoExecutivo(glfContador)) & " And cdUnidade = 0"
                                Else
                                    glbSQL = "Select DsOrgaoUnidade, dtExercicio From OrgaoUnidadeRestos Where cdUnidadeGestora = " & CStr(glfCdUGExecutivo(glfContador)) & " And cdOrgao = " & CStr(glfCdOrgaoExecutivo(glfContador)) & " And cdUnidade = 0"
                                End If
                                ' Sorted newest exercise first, so the row read is the most recent
                                ' description.
                                glbSQL = glbSQL & " ORDER BY dtExercicio DESC"

                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CSOFRSR, glbPlataforma, snfOrgao) Then GoTo Erro3
                                ' Fallback order: OrgaoUnidadeRestos with cdUnidade 0, then
                                ' OrgaoUnidadeRestos for any unit of the organ, then OrgaoUnidade
                                ' with cdUnidade 0, and last the text "Orgão não cadastrado". Each
                                ' empty recordset is closed before the next query reopens
                                ' snfOrgao.
                                If snfOrgao.EOF Then
                                    snfOrgao.Close()
                                    If Val(glfCdUG) <> 9999 Then
                                        glbSQL = "Select DsOrgaoUnidade, dtExercicio From OrgaoUnidadeRestos Where (cdUnidadeGestora = " & CStr(glfCdUGExecutivo(glfContador)) & " OR cdUnidadeGestora = " & glfUGPrefeitura & ")" & " And cdOrgao = " & CStr(glfCdOrgaoExecutivo(glfContador))
                                    Else
                                        glbSQL = "Select DsOrgaoUnidade, dtExercicio From OrgaoUnidadeRestos Where cdUnidadeGestora = " & CStr(glfCdUGExecutivo(glfContador)) & " And cdOrgao = " & CStr(glfCdOrgaoExecutivo(glfContador))
                                    End If

                                    glbSQL = glbSQL & " ORDER BY dtExercicio DESC"

                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CSOFRSR, glbPlataforma, snfOrgao) Then GoTo Erro3
                                    If snfOrgao.EOF Then
                                        snfOrgao.Close()
                                        If Val(glfCdUG) <> 9999 Then
                                            glbSQL = "Select DsOrgaoUnidade From OrgaoUnidade Where (cdUnidadeGestora = " & CStr(glfCdUGExecutivo(glfContador)) & " OR cdUnidadeGestora = " & glfUGPrefeitura & ")" & " And cdOrgao = " & CStr(glfCdOrgaoExecutivo(glfContador)) & " And cdUnidade = 0"
                                        Else
                                            glbSQL = "Select DsOrgaoUnidade From OrgaoUnidade Where cdUnidadeGestora = " & CStr(glfCdUGExecutivo(glfContador)) & " And cdOrgao = " & CStr(glfCdOrgaoExecutivo(glfContador)) & " And cdUnidade = 0"
                                        End If
                                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.CSOFRSR, glbPlataforma, snfOrgao) Then GoTo Erro3
                                        If snfOrgao.EOF Then
                                            subXLSImprimeCelula("Orgão não cadastrado", glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                                        Else
                                            subXLSImprimeCelula(snfOrgao("dsOrgaoUnidade"), glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                                        End If
                                    Else
                                        subXLSImprimeCelula(snfOrgao("dsOrgaoUnidade"), glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                                    End If
                                Else
                                    subXLSImprimeCelula(snfOrgao("dsOrgaoUnidade"), glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                                End If
                                ' Closes whichever recordset is open at this point, including a
                                ' last one that came back empty.
                                snfOrgao.Close()
                            End If
                        End If
                        ' Every money cell is divided by glfMilhares to show it in the report's
                        ' unit.
                        subXLSImprimeCelula(glfVlExercAntExecutivo(glfContador) / glfMilhares, glfLinhaXLS, 2, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        subXLSImprimeCelula(glfVlExercRefExecutivo(glfContador) / glfMilhares, glfLinhaXLS, 3, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)

                        ' Canceled and paid processed amounts swap between columns 4 and 5. For
                        ' movement years up to 2011 canceled goes in column 4 and paid in column
                        ' 5; in later years it is the reverse.
                        subXLSImprimeCelula(glfVlCancelProcExecutivo(glfContador) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 4, 5), XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        ' When processed payments reach earlier plus reference amounts, column 6
                        ' shows 0 rather than a negative balance: earlier 100, reference 50,
                        ' canceled 10, paid 150 gives 0 instead of −10. Otherwise column 6 is
                        ' earlier + reference − canceled − paid, for example 100 + 50 − 10 − 60 =
                        ' 80.
                        If glfVlProcPagExecutivo(glfContador) >= glfVlExercAntExecutivo(glfContador) + glfVlExercRefExecutivo(glfContador) Then
                            subXLSImprimeCelula(glfVlProcPagExecutivo(glfContador) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 5, 4), XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                            subXLSImprimeCelula(mcTotalAjusteRestos, glfLinhaXLS, 6, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        Else
                            subXLSImprimeCelula(glfVlProcPagExecutivo(glfContador) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 5, 4), XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                            subXLSImprimeCelula((glfVlExercAntExecutivo(glfContador) + glfVlExercRefExecutivo(glfContador) - glfVlCancelProcExecutivo(glfContador) - glfVlProcPagExecutivo(glfContador)) / glfMilhares, glfLinhaXLS, 6, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        End If
                        ' Columns 7 and 8 hold the non-processed inscriptions from earlier and
                        ' reference exercises, and column 9 the liquidated amount.
                        subXLSImprimeCelula(glfVlInscrAntExecutivo(glfContador) / glfMilhares, glfLinhaXLS, 7, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        subXLSImprimeCelula(glfVlInscrExecutivo(glfContador) / glfMilhares, glfLinhaXLS, 8, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        subXLSImprimeCelula(glfVlLiquidadoExecutivo(glfContador) / glfMilhares, glfLinhaXLS, 9, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        ' Both branches write the same two cells. Column 10 gets non-processed
                        ' payments and column 12 the non-processed balance, earlier + reference −
                        ' paid − canceled, for example 30 + 20 − 15 − 5 = 30.
                        If glfVlProcPagExecutivoNProc(glfContador) > 0 Then
                            subXLSImprimeCelula(glfVlProcPagExecutivoNProc(glfContador) / glfMilhares, glfLinhaXLS, 10, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                            subXLSImprimeCelula((glfVlInscrAntExecutivo(glfContador) + glfVlInscrExecutivo(glfContador) - glfVlProcPagExecutivoNProc(glfContador) - glfVlCancelExecutivo(glfContador)) / glfMilhares, glfLinhaXLS, 12, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        Else
                            subXLSImprimeCelula(glfVlProcPagExecutivoNProc(glfContador) / glfMilhares, glfLinhaXLS, 10, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                            subXLSImprimeCelula((glfVlInscrAntExecutivo(glfContador) + glfVlInscrExecutivo(glfContador) - glfVlProcPagExecutivoNProc(glfContador) - glfVlCancelExecutivo(glfContador)) / glfMilhares, glfLinhaXLS, 12, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        End If
                        ' Each call names its column, so writing column 11 after column 12 does
                        ' not change the layout.
                        subXLSImprimeCelula(glfVlCancelExecutivo(glfContador) / glfMilhares, glfLinhaXLS, 11, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)

                        ' From 2015 column 13 adds the processed and non-processed balances. It
                        ' uses the raw processed balance, not the zero floor applied in column 6.
                        If glbExercicio >= 2015 Then
                            subXLSImprimeCelula(((glfVlExercAntExecutivo(glfContador) + glfVlExercRefExecutivo(glfContador) - glfVlCancelProcExecutivo(glfContador) - glfVlProcPagExecutivo(glfContador)) / glfMilhares) + ((glfVlInscrAntExecutivo(glfContador) + glfVlInscrExecutivo(glfContador) - glfVlProcPagExecutivoNProc(glfContador) - glfVlCancelExecutivo(glfContador)) / glfMilhares), glfLinhaXLS, 13, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                        End If

                        subXLSPulaLinha(1, glfLinhaXLS)
                        subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal)
                    End If
                    ' Sums are added to glfTotalExecutivo as it stands on entry; nothing in this
                    ' method clears it.
                    glfTotalExecutivo(1) = glfTotalExecutivo(1) + glfVlExercAntExecutivo(glfContador)
                    glfTotalExecutivo(2) = glfTotalExecutivo(2) + glfVlExercRefExecutivo(glfContador)
                    glfTotalExecutivo(3) = glfTotalExecutivo(3) + glfVlCancelProcExecutivo(glfContador)
                    glfTotalExecutivo(4) = glfTotalExecutivo(4) + glfVlProcPagExecutivo(glfContador)
                    glfTotalExecutivo(5) = glfTotalExecutivo(5) + glfVlInscrExecutivo(glfContador)
                    glfTotalExecutivo(6) = glfTotalExecutivo(6) + glfVlCancelExecutivo(glfContador)
                    glfTotalExecutivo(7) = glfTotalExecutivo(7) + glfVlProcPagExecutivoNProc(glfContador)
                    glfTotalExecutivo(8) = glfTotalExecutivo(8) + glfVlInscrAntExecutivo(glfContador)
                    glfTotalExecutivo(9) = glfTotalExecutivo(9) + glfVlLiquidadoExecutivo(glfContador)
                End If
            Next

            ' Adds this block's executive figures to the shared running accumulators. First come
            ' the non-processed figures: inscribed (slots 5 + 8), canceled, paid and balance. Then
            ' come the processed ones from slots 1 to 4. With slots 1=100, 2=50, 3=10 and 4=60,
            ' this adds 150 inscribed and 80 balance.
            glfRestosNProcPoderExecInscricao = glfRestosNProcPoderExecInscricao + (glfTotalExecutivo(5) + glfTotalExecutivo(8))
            glfRestosNProcPoderExecCancAteBim = glfRestosNProcPoderExecCancAteBim + glfTotalExecutivo(6)
            glfRestosNProcPoderExecPgtoAteBim = glfRestosNProcPoderExecPgtoAteBim + glfTotalExecutivo(7)
            glfRestosNProcPoderExecSaldo = glfRestosNProcPoderExecSaldo + ((glfTotalExecutivo(5) + glfTotalExecutivo(8)) - glfTotalExecutivo(6) - glfTotalExecutivo(7))

            glfRestosProcPoderExecInscricaoAnt = glfRestosProcPoderExecInscricaoAnt + (glfTotalExecutivo(2) + glfTotalExecutivo(1))
            glfRestosProcPoderExecCancAteBimAnt = glfRestosProcPoderExecCancAteBimAnt + glfTotalExecutivo(3)
            glfRestosProcPoderExecPgtoAteBimAnt = glfRestosProcPoderExecPgtoAteBimAnt + glfTotalExecutivo(4)
            glfRestosProcPoderExecSaldoAnt = glfRestosProcPoderExecSaldoAnt + ((glfTotalExecutivo(2) + glfTotalExecutivo(1)) - glfTotalExecutivo(3) - glfTotalExecutivo(4))

            If glfInd = 0 Then
                glfQuadroXLS = 1
            Else
                glfQuadroXLS = 2
            End If
            ' When glfGeracaoRelatorio is False, a number is written in column 1 in place of the
            ' label text.
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "SUBTOTAL", 10), glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
            Else
                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "PODER EXECUTIVO", 10), glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 1)
            End If
            subXLSImprimeCelula(glfTotalExecutivo(1) / glfMilhares, glfLinhaXLS, 2, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalExecutivo(2) / glfMilhares, glfLinhaXLS, 3, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            ' The summary row puts canceled in column 5 and paid in column 4 whatever the movement
            ' year.
            subXLSImprimeCelula(glfTotalExecutivo(3) / glfMilhares, glfLinhaXLS, 5, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalExecutivo(4) / glfMilhares, glfLinhaXLS, 4, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)

            ' Column 6 here is the plain processed balance with no zero floor. Column 13 is the
            ' sum of both balances and is written in every exercise year.
            subXLSImprimeCelula(((glfTotalExecutivo(1) + glfTotalExecutivo(2)) - (glfTotalExecutivo(3) + glfTotalExecutivo(4))) / glfMilhares, glfLinhaXLS, 6, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalExecutivo(8) / glfMilhares, glfLinhaXLS, 7, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalExecutivo(5) / glfMilhares, glfLinhaXLS, 8, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalExecutivo(9) / glfMilhares, glfLinhaXLS, 9, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalExecutivo(7) / glfMilhares, glfLinhaXLS, 10, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(glfTotalExecutivo(6) / glfMilhares, glfLinhaXLS, 11, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(((glfTotalExecutivo(8) + glfTotalExecutivo(5)) - glfTotalExecutivo(7) - glfTotalExecutivo(6)) / glfMilhares, glfLinhaXLS, 12, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
            subXLSImprimeCelula(((glfTotalExecutivo(1) + glfTotalExecutivo(2)) - (glfTotalExecutivo(3) + glfTotalExecutivo(4))) / glfMilhares + ((glfTotalExecutivo(8) + glfTotalExecutivo(5)) - glfTotalExecutivo(7) - glfTotalExecutivo(6)) / glfMilhares, glfLinhaXLS, 13, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)

            ' Up to 2016 one blank row follows the subtotal and the border covers both rows. From
            ' 2017 only the summary row is boxed.
            subXLSPulaLinha(If(glbExercicio <= 2016, 2, 1), glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - If(glbExercicio <= 2016, 2, 1), 1, glfLinhaXLS - 1, glfNrColunaFinal)
        End If


        ' Legislative section, entered for MUNICIPIO and for types ordered below it.
        If glbTipoInstituicao <= EnumTipoInstituicao.MUNICIPIO Then
            glfContador = 1
            ' Rewinds the recordset when it has rows, because an earlier read may have left it at
            ' the end.
            If glfTemRegistros Then
                snfRelatorio.MoveFirst()
            End If
            ' The filter below uses this code to match chamber rows by cdOrgaoRestos.
            glfCdOrgaoCamara = olaExercContabilClasse.ObterCodigoOrgaoCamara(CShort(glbExercicio))

            Do While Not snfRelatorio.EOF
                ' For any institution other than CAMARA, every row counts. For CAMARA, a row
                ' counts only when its idTipoInstituicao equals MUNICIPIO and it is not a CAMARA
                ' row whose cdOrgaoRestos differs from glfCdOrgaoCamara.
                If glbTipoInstituicao <> EnumTipoInstituicao.CAMARA OrElse Not (snfRelatorio("idTipoInstituicao").Value <> EnumTipoInstituicao.MUNICIPIO Or (snfRelatorio("idTipoInstituicao").Value = EnumTipoInstituicao.CAMARA And glfCdOrgaoCamara <> snfRelatorio("cdOrgaoRestos").Value)) Then
                    ' Rows issued before the year preceding the movement year count as
                    ' earlier-exercise amounts. With a movement in 2020, rows from 2018 go to the
                    ' earlier slot and rows from 2019 to the reference slot.
                    If snfRelatorio("dtAnoEmissao").Value < Year(glbDtMovimento) - 1 Then
                        ' Processed amounts come from InscrProcExercAnt for earlier rows and
                        ' InscrProcExercRef for reference rows. The non-processed split below uses
                        ' inscrnaoprocant and InscrNaoProc the same way.
                        glfVlExercAntLegislativo(1) = glfVlExercAntLegislativo(1) + snfRelatorio("InscrProcExercAnt").Value
                    Else
                        glfVlExercRefLegislativo(1) = glfVlExercRefLegislativo(1) + snfRelatorio("InscrProcExercRef").Value
                    End If
                    ' Liquidated amounts are summed only for movement years from 2012 on, with
                    ' null read as 0.
                    If Year(glbDtMovimento) >= 2012 Then
                        glfVlLiquidadoLegislativo(1) = glfVlLiquidadoLegislativo(1) + If(IsNull(snfRelatorio("vlLiquidado").Value), 0, snfRelatorio("vlLiquidado").Value)
                    End If

                    ' Reset for each row, so it ends up holding only this row's non-processed
                    ' payment.
                    glfVlPagoNProcessado = 0
                    ' Paid and canceled columns read null as 0 and add only positive values, so
                    ' negative entries are left out. glfContador is 1 here, so these sums land in
                    ' slot 1 like the others.
                    If If(IsNull(snfRelatorio("PagoProc").Value), 0, snfRelatorio("PagoProc").Value) > 0 Then
                        glfVlProcPagLegislativo(glfContador) = glfVlProcPagLegislativo(glfContador) + snfRelatorio("PagoProc").Value
                    End If
                    If If(IsNull(snfRelatorio("PagoNaoProc").Value), 0, snfRelatorio("PagoNaoProc").Value) > 0 Then
                        glfVlProcPagLegislativoNProc(glfContador) = glfVlProcPagLegislativoNProc(glfContador) + snfRelatorio("PagoNaoProc").Value
                        glfVlPagoNProcessado += snfRelatorio("PagoNaoProc").Value
                    End If

                    If snfRelatorio("dtAnoEmissao").Value < Year(glbDtMovimento) - 1 Then
                        glfVlInscrAntLegislativo(1) = glfVlInscrAntLegislativo(1) + snfRelatorio("inscrnaoprocant").Value
                    Else

                        glfVlInscrLegislativo(1) = glfVlInscrLegislativo(1) + snfRelatorio("InscrNaoProc").Value
                    End If
                    If If(IsNull(snfRelatorio("CanceladoProc").Value), 0, snfRelatorio("CanceladoProc").Value) > 0 Then
                        glfVlCancelProcLegislativo(1) = glfVlCancelProcLegislativo(1) + snfRelatorio("CanceladoProc").Value
                    End If
                    If If(IsNull(snfRelatorio("CanceladoNaoProc").Value), 0, snfRelatorio("CanceladoNaoProc").Value) > 0 Then
                        glfVlCancelLegislativo(1) = glfVlCancelLegislativo(1) + snfRelatorio("CanceladoNaoProc").Value
                    End If
                End If
                snfRelatorio.MoveNext()
            Loop

            ' The recordset is closed after this pass, so any later read must reopen it.
            snfRelatorio.Close()
            ' Slot 1 of each legislative array goes into the matching total slot, numbered the
            ' same way as the executive totals.
            glfTotalLegislativo(1) = glfVlExercAntLegislativo(1)
            glfTotalLegislativo(2) = glfVlExercRefLegislativo(1)
            glfTotalLegislativo(4) = glfVlProcPagLegislativo(1)
            glfTotalLegislativo(5) = glfVlInscrLegislativo(1)
            glfTotalLegislativo(6) = glfVlCancelLegislativo(1)
            ' Slot 3 is overwritten only when the sum is nonzero. A zero leaves whatever
            ' glfTotalLegislativo(3) held on entry.
            If glfVlCancelProcLegislativo(1) <> 0 Then
                glfTotalLegislativo(3) = glfVlCancelProcLegislativo(1)
            End If
            glfTotalLegislativo(7) = glfVlProcPagLegislativoNProc(1)
            glfTotalLegislativo(8) = glfVlInscrAntLegislativo(1)
            glfTotalLegislativo(9) = glfVlLiquidadoLegislativo(1)

            ' Feeds the same running accumulators as the executive section, this time from the
            ' legislative totals.
            glfRestosNProcPoderLegisInscricao = glfRestosNProcPoderLegisInscricao + (glfTotalLegislativo(5) + glfTotalLegislativo(8))
            glfRestosNProcPoderLegisCancAteBim = glfRestosNProcPoderLegisCancAteBim + glfTotalLegislativo(6)
            glfRestosNProcPoderLegisPgtoAteBim = glfRestosNProcPoderLegisPgtoAteBim + glfTotalLegislativo(7)
            glfRestosNProcPoderLegisSaldo = glfRestosNProcPoderLegisSaldo + ((glfTotalLegislativo(5) + glfTotalLegislativo(8)) - glfTotalLegislativo(6) - glfTotalLegislativo(7))

            glfRestosProcPoderLegisInscricaoAnt = glfRestosProcPoderLegisInscricaoAnt + (glfTotalLegislativo(2) + glfTotalLegislativo(1))
            glfRestosProcPoderLegisCancAteBimAnt = glfRestosProcPoderLegisCancAteBimAnt + glfTotalLegislativo(3)
            glfRestosProcPoderLegisPgtoAteBimAnt = glfRestosProcPoderLegisPgtoAteBimAnt + glfTotalLegislativo(4)
            glfRestosProcPoderLegisSaldoAnt = glfRestosProcPoderLegisSaldoAnt + ((glfTotalLegislativo(2) + glfTotalLegislativo(1)) - glfTotalLegislativo(3) - glfTotalLegislativo(4))

            ' And binds tighter than Or. Up to 2016 these rows always print. From 2017 they print
            ' only when some total is nonzero or glfInd is 0.
            If glbExercicio <= 2016 Or glbExercicio >= 2017 And (glfTotalLegislativo(1) <> 0 Or glfTotalLegislativo(2) <> 0 Or glfTotalLegislativo(3) <> 0 Or glfTotalLegislativo(4) <> 0 Or glfTotalLegislativo(5) <> 0 Or glfTotalLegislativo(6) <> 0 Or glfTotalLegislativo(7) <> 0 Or glfTotalLegislativo(8) <> 0 Or glfTotalLegislativo(9) <> 0 Or glfInd = 0) Then
                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "PODER LEGISLATIVO", 20), glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 1)
                ' From 2017 the PODER LEGISLATIVO heading row itself carries the totals. Up to
                ' 2016 it holds only the label.
                If glbExercicio >= 2017 Then
                    subXLSImprimeCelula(glfTotalLegislativo(1) / glfMilhares, glfLinhaXLS, 2, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfTotalLegislativo(2) / glfMilhares, glfLinhaXLS, 3, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfTotalLegislativo(3) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 4, 5), XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfTotalLegislativo(4) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 5, 4), XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)

                    subXLSImprimeCelula((glfTotalLegislativo(1) + glfTotalLegislativo(2) - glfTotalLegislativo(3) - glfTotalLegislativo(4)) / glfMilhares, glfLinhaXLS, 6, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfTotalLegislativo(8) / glfMilhares, glfLinhaXLS, 7, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfTotalLegislativo(5) / glfMilhares, glfLinhaXLS, 8, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfTotalLegislativo(9) / glfMilhares, glfLinhaXLS, 9, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfTotalLegislativo(7) / glfMilhares, glfLinhaXLS, 10, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    subXLSImprimeCelula(glfTotalLegislativo(6) / glfMilhares, glfLinhaXLS, 11, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    vlInscricao = (glfTotalLegislativo(5) + glfTotalLegislativo(8) - glfTotalLegislativo(7) - glfTotalLegislativo(6)) / glfMilhares
                    subXLSImprimeCelula(vlInscricao, glfLinhaXLS, 12, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                    ' Column 13 is processed balance plus non-processed balance, each divided
                    ' separately. For example, (100 + 50 − 10 − 60) + (30 + 20 − 15 − 5) = 80 + 30
                    ' = 110 before dividing.
                    vlInscricao = ((glfTotalLegislativo(1) + glfTotalLegislativo(2) - glfTotalLegislativo(3) - glfTotalLegislativo(4)) / glfMilhares) + ((glfTotalLegislativo(5) + glfTotalLegislativo(8) - glfTotalLegislativo(7) - glfTotalLegislativo(6)) / glfMilhares)
                    subXLSImprimeCelula(vlInscricao, glfLinhaXLS, 13, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                End If
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal)

                ' For CAMARA the detail row is named after the chamber's UG, or "Orgão não
                ' cadastrado" when that lookup returns an empty string. Other types get a fixed
                ' label.
                If glbTipoInstituicao = EnumTipoInstituicao.CAMARA Then
                    glfDsOrgaoUnidade = ObterDescricaoUnidadeGestora(glfCdUGCamaraLegislativo)
                    If glfDsOrgaoUnidade = "" Then
                        subXLSImprimeCelula("Orgão não cadastrado", glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                    Else
                        subXLSImprimeCelula(glfDsOrgaoUnidade, glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                    End If

                Else
                    subXLSImprimeCelula("Poder Legislativo", glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                End If


                subXLSImprimeCelula(glfTotalLegislativo(1) / glfMilhares, glfLinhaXLS, 2, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(2) / glfMilhares, glfLinhaXLS, 3, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(3) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 4, 5), XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(4) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 5, 4), XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfTotalLegislativo(1) + glfTotalLegislativo(2) - glfTotalLegislativo(3) - glfTotalLegislativo(4)) / glfMilhares, glfLinhaXLS, 6, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)

                subXLSImprimeCelula(glfTotalLegislativo(8) / glfMilhares, glfLinhaXLS, 7, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(5) / glfMilhares, glfLinhaXLS, 8, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(9) / glfMilhares, glfLinhaXLS, 9, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(7) / glfMilhares, glfLinhaXLS, 10, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(6) / glfMilhares, glfLinhaXLS, 11, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)

                vlInscricao = (glfTotalLegislativo(5) + glfTotalLegislativo(8) - glfTotalLegislativo(7) - glfTotalLegislativo(6)) / glfMilhares
                subXLSImprimeCelula(vlInscricao, glfLinhaXLS, 12, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)

                ' Column 13, the combined balance, is written only from 2015 on.
                If glbExercicio >= "2015" Then
                    vlInscricao = ((glfTotalLegislativo(1) + glfTotalLegislativo(2) - glfTotalLegislativo(3) - glfTotalLegislativo(4)) / glfMilhares) + ((glfTotalLegislativo(5) + glfTotalLegislativo(8) - glfTotalLegislativo(7) - glfTotalLegislativo(6)) / glfMilhares)
                    subXLSImprimeCelula(vlInscricao, glfLinhaXLS, 13, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                End If

                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal)
            End If
            ' Up to 2016 a legislative SUBTOTAL row repeats the same totals under the detail row.
            If glbExercicio <= 2016 Then
                subXLSImprimeCelula(If(glfGeracaoRelatorio = True, "SUBTOTAL", 20), glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 2)
                subXLSImprimeCelula(glfTotalLegislativo(1) / glfMilhares, glfLinhaXLS, 2, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(2) / glfMilhares, glfLinhaXLS, 3, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)

                subXLSImprimeCelula(glfTotalLegislativo(3) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 4, 5), XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(4) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 5, 4), XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula((glfTotalLegislativo(1) + glfTotalLegislativo(2) - glfTotalLegislativo(3) - glfTotalLegislativo(4)) / glfMilhares, glfLinhaXLS, 6, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(8) / glfMilhares, glfLinhaXLS, 7, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(5) / glfMilhares, glfLinhaXLS, 8, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(9) / glfMilhares, glfLinhaXLS, 9, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(7) / glfMilhares, glfLinhaXLS, 10, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSImprimeCelula(glfTotalLegislativo(6) / glfMilhares, glfLinhaXLS, 11, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                vlInscricao = (glfTotalLegislativo(5) + glfTotalLegislativo(8) - glfTotalLegislativo(7) - glfTotalLegislativo(6)) / glfMilhares
                subXLSImprimeCelula(vlInscricao, glfLinhaXLS, 12, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                vlInscricao = ((glfTotalLegislativo(1) + glfTotalLegislativo(2) - glfTotalLegislativo(3) - glfTotalLegislativo(4)) / glfMilhares) + ((glfTotalLegislativo(5) + glfTotalLegislativo(8) - glfTotalLegislativo(7) - glfTotalLegislativo(6)) / glfMilhares)
                subXLSImprimeCelula(vlInscricao, glfLinhaXLS, 13, XL_ALINHA_DIR, glfFonteXLS, , , , , , glfMascaraXLS)
                subXLSPulaLinha(1, glfLinhaXLS)
                subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal)

            End If
        End If

        ' Saved so the cursor can be restored after the totals are written on a heading row from
        ' 2017.
        lScLinhaTotal = glfLinhaXLS
        ' Up to 2016 the totals get their own gray TOTAL(I) or TOTAL(II) row. From 2017 the cursor
        ' goes back to the heading row saved at the start.
        If glbExercicio <= 2016 Then
            If glfInd = 0 Then
                subXLSImprimeCelula("TOTAL(I)", glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , XL_CINZA)
            Else
                subXLSImprimeCelula("TOTAL(II)", glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , XL_CINZA)
            End If
        Else
            ' lScLinhaExecutivo is set only by the executive section with glfInd 0, and
            ' lScLinhaLegislativo only with glfInd not 0. When the matching section did not run
            ' the value stays 0, no jump happens, and the totals land on the current row.
            If glfInd = 0 And lScLinhaExecutivo > 0 Then
                glfLinhaXLS = lScLinhaExecutivo
                If glfGeracaoRelatorio = False Then
                    subXLSImprimeCelula(5, glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 1)
                End If
            ElseIf glfInd <> 0 And lScLinhaLegislativo > 0 Then
                glfLinhaXLS = lScLinhaLegislativo
                If glfGeracaoRelatorio = False Then
                    subXLSImprimeCelula(25, glfLinhaXLS, 1, XL_ALINHA_ESQ, glfFonteXLS, , , , , , , , , 1)
                End If
            End If
        End If
        ' Each column sums both powers. Slots 1 to 9 are also added to glfTotalGeral, while the
        ' balance columns 6 and 12 are derived and not stored. Cells are gray only up to 2016.
        subXLSImprimeCelula((glfTotalLegislativo(1) + glfTotalExecutivo(1)) / glfMilhares, glfLinhaXLS, 2, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        glfTotalGeral(1) = glfTotalGeral(1) + (glfTotalLegislativo(1) + glfTotalExecutivo(1))
        subXLSImprimeCelula((glfTotalLegislativo(2) + glfTotalExecutivo(2)) / glfMilhares, glfLinhaXLS, 3, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        glfTotalGeral(2) = glfTotalGeral(2) + (glfTotalLegislativo(2) + glfTotalExecutivo(2))

        subXLSImprimeCelula((glfTotalLegislativo(3) + glfTotalExecutivo(3)) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 4, 5), XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        glfTotalGeral(3) = glfTotalGeral(3) + (glfTotalLegislativo(3) + glfTotalExecutivo(3))
        subXLSImprimeCelula((glfTotalLegislativo(4) + glfTotalExecutivo(4)) / glfMilhares, glfLinhaXLS, If(Year(glbDtMovimento) <= 2011, 5, 4), XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        glfTotalGeral(4) = glfTotalGeral(4) + (glfTotalLegislativo(4) + glfTotalExecutivo(4))
        subXLSImprimeCelula(((glfTotalLegislativo(1) + glfTotalLegislativo(2) - glfTotalLegislativo(3) - glfTotalLegislativo(4)) + (glfTotalExecutivo(1) + glfTotalExecutivo(2) - glfTotalExecutivo(3) - glfTotalExecutivo(4))) / glfMilhares, glfLinhaXLS, 6, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        subXLSImprimeCelula((glfTotalLegislativo(8) + glfTotalExecutivo(8)) / glfMilhares, glfLinhaXLS, 7, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        glfTotalGeral(8) = glfTotalGeral(8) + (glfTotalLegislativo(8) + glfTotalExecutivo(8))
        subXLSImprimeCelula((glfTotalLegislativo(5) + glfTotalExecutivo(5)) / glfMilhares, glfLinhaXLS, 8, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        glfTotalGeral(5) = glfTotalGeral(5) + (glfTotalLegislativo(5) + glfTotalExecutivo(5))
        subXLSImprimeCelula((glfTotalLegislativo(9) + glfTotalExecutivo(9)) / glfMilhares, glfLinhaXLS, 9, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        glfTotalGeral(9) = glfTotalGeral(9) + (glfTotalLegislativo(9) + glfTotalExecutivo(9))
        subXLSImprimeCelula((glfTotalLegislativo(7) + glfTotalExecutivo(7)) / glfMilhares, glfLinhaXLS, 10, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        glfTotalGeral(7) = glfTotalGeral(7) + (glfTotalLegislativo(7) + glfTotalExecutivo(7))
        subXLSImprimeCelula((glfTotalLegislativo(6) + glfTotalExecutivo(6)) / glfMilhares, glfLinhaXLS, 11, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        glfTotalGeral(6) = glfTotalGeral(6) + (glfTotalLegislativo(6) + glfTotalExecutivo(6))
        subXLSImprimeCelula(((glfTotalLegislativo(8) + glfTotalExecutivo(8)) + (glfTotalLegislativo(5) + glfTotalExecutivo(5)) - (glfTotalLegislativo(7) + glfTotalExecutivo(7)) - (glfTotalLegislativo(6) + glfTotalExecutivo(6))) / glfMilhares, glfLinhaXLS, 12, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)

        ' From 2015 column 13 combines both powers' processed and non-processed balances.
        If glbExercicio >= 2015 Then
            subXLSImprimeCelula((((glfTotalLegislativo(1) + glfTotalLegislativo(2) - glfTotalLegislativo(3) - glfTotalLegislativo(4)) + (glfTotalExecutivo(1) + glfTotalExecutivo(2) - glfTotalExecutivo(3) - glfTotalExecutivo(4))) / glfMilhares) + (((glfTotalLegislativo(8) + glfTotalExecutivo(8)) + (glfTotalLegislativo(5) + glfTotalExecutivo(5)) - (glfTotalLegislativo(7) + glfTotalExecutivo(7)) - (glfTotalLegislativo(6) + glfTotalExecutivo(6))) / glfMilhares), glfLinhaXLS, 13, XL_ALINHA_DIR, glfFonteXLS, , , , If(glbExercicio <= 2016, XL_CINZA, Nothing), , glfMascaraXLS)
        End If

        ' Up to 2016 the cursor moves past the TOTAL row, which gets its own border style. From
        ' 2017 the cursor returns to the row saved before the jump, so later output continues
        ' after this block.
        If glbExercicio <= 2016 Then
            subXLSPulaLinha(1, glfLinhaXLS)
            subXLSPoeBordas(glfLinhaXLS - 1, 1, glfLinhaXLS - 1, glfNrColunaFinal, XL_EXTERNATOPBOTTOMESQDIRTHINLISA, -4138, , XL_INTERNAHORIZVERTTHINLISA)
        Else
            glfLinhaXLS = lScLinhaTotal
        End If
' Target of every failed recordset open. Reaching it that way skips all remaining output and every
' remaining addition to the totals.
Erro3:

    End Sub


End Class
