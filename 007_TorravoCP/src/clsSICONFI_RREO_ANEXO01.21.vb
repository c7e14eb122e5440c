' Writes the closing comment block of the report into a spreadsheet and totals one first-level
' expense group for the budget-execution rows. All of this works through shared fields: the glf
' accumulators, the row counter glfLinhaXLS, the query text glbSQL, and the recordsets snpDespesa,
' snpDespesa46, snpDespesaReduz and glbSnapShot. TotalizaNivel1Direta calls
' funRetornaValorCorrecao for each row it sums, so that correction movements move amounts between
' the initial budget and additional credits. The caller must open those recordsets and place
' snpDespesa on the first row of a Nivel1 group before totalling. Both cursors are left where they
' were found.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RREO_ANEXO01


    ''' <summary>
    ''' Writes up to three footer comments, one per spreadsheet row, below the report body, after a
    ''' configurable number of blank rows.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim nrTamanho As Short, I As Short

        ' A flag value of "N" turns off the whole footer. If all three comments are blank after
        ' trimming, nothing is printed, so no blank rows are added either.
        If glfIdImprimeRodape = "N" Then Exit Sub

        If Trim(glfDsComentario1) = "" And Trim(glfDsComentario2) = "" And Trim(glfDsComentario3) = "" Then Exit Sub

        nrTamanho = VB6Methods.Len6(RTrim(glfDsComentario1))
        nrTamanho = If(nrTamanho > VB6Methods.Len6(RTrim(glfDsComentario2)), nrTamanho, VB6Methods.Len6(RTrim(glfDsComentario2)))
        nrTamanho = If(nrTamanho > VB6Methods.Len6(RTrim(glfDsComentario3)), nrTamanho, VB6Methods.Len6(RTrim(glfDsComentario3)))

        Dim glfAlturaLinha As Short
        glfAlturaLinha = 1 + (6 - Int(nrTamanho / 20)) * 10

        ' Adds glfNrSaltoLinhas empty rows between the report body and the comments. A value of
        ' zero or less skips this loop.
        For I = 1 To glfNrSaltoLinhas
            subXLSPulaLinha(1, glfLinhaXLS)
        Next

        ' Each comment is printed only when it is not blank, so blank ones leave no empty row. For
        ' example, if only comments 1 and 3 are filled, they land on two consecutive rows.
        If Trim(glfDsComentario1) <> "" Then
            subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            ' Merges columns 1 to 10 of the row just written, so the comment text can span the
            ' report width.
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, False)
            ' Called after each printed comment so the next comment goes on the following row.
            subXLSPulaLinha(1, glfLinhaXLS)
        End If
        If Trim(glfDsComentario2) <> "" Then
            subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, False)
            subXLSPulaLinha(1, glfLinhaXLS)
        End If
        If Trim(glfDsComentario3) <> "" Then
            subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", 8, 0, "", 0, 0, "", 0, "", False, 0)
            subXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 10, 0, False)
            subXLSPulaLinha(1, glfLinhaXLS)
        End If

    End Sub

    ''' <summary>
    ''' Returns the total of the correction movements (history codes 551 to 553) up to the final
    ''' month, filtered by the expense-nature levels given. The second-level filter keeps out
    ''' intra-budget natures unless parConsideraIntra asks for them alone. A level argument of zero
    ''' or less adds no filter for that level. For example, (3, 3, 0, False) sums natures with level
    ''' 1 = 3 and level 2 = 3 whose level 3 is not 91.
    ''' </summary>
    Private Function funRetornaValorCorrecao(parNivel1 As Short, parNivel2 As Short, parNivel3 As Short, parConsideraIntra As Boolean) As Decimal

        Dim snp As DAORecordset

        'obtem dados do banco de movimento
        glbSQL = "SELECT COALESCE(SUM(vlMovimento),0) AS vlCorrecao "
        glbSQL = glbSQL & " FROM Despesa, Movimento, "
        ' The nature table is read from another database, whose name is glbPrefixoPPA followed by
        ' "PPA".
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND"
        glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora "
        glbSQL = glbSQL & " AND Despesa.cdDespesa = Movimento.cdDespesa "
        glbSQL = glbSQL & " AND cdHistoricoSistema IN (551, 552, 553) "
        ' Only the month is compared, so every movement from January through glfDtMesFinal is
        ' counted.
        glbSQL = glbSQL & " AND Month(dtmovimento) <= " & CStr(glfDtMesFinal)
        glbSQL = glbSQL & " AND Despesa.idNaturezaDespesa = ND.idNaturezaDespesa"

        ' Level 3 equal to 91 decides intra versus non-intra. If parNivel3 is also given, both
        ' conditions on level 3 are ANDed together.
        If parConsideraIntra = True Then
            glbSQL = glbSQL & " AND dbo.Funretornanivel (nd.cdNaturezaDespesa, 3) " & " = 91"
        Else
            glbSQL = glbSQL & " AND dbo.Funretornanivel (nd.cdNaturezaDespesa, 3) " & " <> 91"
        End If

        If parNivel1 > 0 Then glbSQL = glbSQL & " AND dbo.Funretornanivel (nd.cdNaturezaDespesa, 1) = " & parNivel1
        If parNivel2 > 0 Then glbSQL = glbSQL & " AND dbo.Funretornanivel (nd.cdNaturezaDespesa, 2) = " & parNivel2
        If parNivel3 > 0 Then glbSQL = glbSQL & " AND dbo.Funretornanivel (nd.cdNaturezaDespesa, 3) = " & parNivel3

        ' The unit code 9999 means all management units, so no unit filter is added.
        If Val(glfCdUG) <> 9999 Then glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = " & Val(glfCdUG)

        ' The branch runs when supCreateRecordset reports success. If it fails, the function
        ' returns the Decimal default of 0. COALESCE in the query makes an empty match also yield
        ' 0 rather than NULL.
        If (Not supCreateRecordset(glbSQL, GERAL_MOVIMENTO, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordsetPadrao, glbPlataforma, snp)) = 0 Then
            funRetornaValorCorrecao = snp("vlCorrecao").Value
            snp.Close()
        End If

    End Function

    ''' <summary>
    ''' Totals, into the glf fields, every snpDespesa row sharing the Nivel1 of the first digit of
    ''' glfNivel. Rows are read from the current cursor position until that level changes. When
    ''' glfInstituicao is 1, it also totals the matching snpDespesaReduz rows into the fields ending
    ''' in R.
    ''' </summary>
    Private Sub TotalizaNivel1Direta()

        Dim dnpMovim1 As Object = Nothing


        ' All accumulators are reset here, because each call totals exactly one group and the
        ' fields keep their values between calls.
        glfVlOrcadoIni = 0
        glfVlCredAdic = 0
        glfVlOrcadoAno = 0
        glfVlEmpenhadoBim = 0
        glfVlEmpenhadoAno = 0
        glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0
        glfVlNaoProcessado = 0
        glfVlCalculo = 0
        glfPercen = 0

        glfVlOrcadoIniR = 0
        glfVlCredAdicR = 0
        glfVlOrcadoAnoR = 0
        glfVlEmpenhadoBimR = 0
        glfVlEmpenhadoAnoR = 0
        glfVlLiquidadoBimR = 0
        glfVlLiquidadoAnoR = 0
        glfVlNaoProcessadoR = 0
        glfVlDespesasPagas = 0

        'Guarda a posição atual do snpDespesa
        If Not snpDespesa.EOF And Not snpDespesa.BOF Then

            ' The position is saved so it can be restored at the end. This leaves snpDespesa on
            ' the group's first row for the caller and for the snpDespesaReduz comparison below.
            dnpMovim1 = snpDespesa.Bookmark

            'Percorre os registro de snpDespesa fazendo o somatório dos valores segundo a chave
            glbInd = 0

            ' Compares against the first character of glfNivel. For example, a glfNivel of 31
            ' gives 3, so the loop stops at the first row whose Nivel1 is not 3.
            Do While snpDespesa("Nivel1").Value = Val(Mid(CStr(glfNivel), 1, 1))

                ' Rows with Nivel2 = 0 are skipped for the sums, though they are still walked and
                ' can still trigger the 4/6 deduction below.
                If snpDespesa("Nivel2").Value <> 0 Then
                    glfVlOrcadoIni = glfVlOrcadoIni + IIf(IsNull(snpDespesa("vlOrcadoInicial").Value), 0, snpDespesa("vlOrcadoInicial").Value)
                    glfVlCredAdic = glfVlCredAdic + IIf(IsNull(snpDespesa("vlCredAdic").Value), 0, snpDespesa("vlCredAdic").Value)

                    ' The correction is fetched per row for that row's Nivel1 and Nivel2,
                    ' excluding intra natures.
                    Dim glfVlCorrecao As Decimal = funRetornaValorCorrecao(snpDespesa("Nivel1").Value, snpDespesa("Nivel2").Value, 0, False)

                    ' The correction moves value from the initial budget into additional credits,
                    ' leaving their sum unchanged. For example, 1000 and 200 with a correction of
                    ' 50 become 950 and 250.
                    glfVlOrcadoIni = glfVlOrcadoIni - glfVlCorrecao
                    glfVlCredAdic = glfVlCredAdic + glfVlCorrecao

                    glfVlOrcadoAno = glfVlOrcadoAno + IIf(IsNull(snpDespesa("VlOrcadoAno").Value), 0, snpDespesa("VlOrcadoAno").Value)
                    glfVlEmpenhadoBim = glfVlEmpenhadoBim + IIf(IsNull(snpDespesa("vlEmpenhadoBim").Value), 0, snpDespesa("vlEmpenhadoBim").Value)
                    glfVlEmpenhadoAno = glfVlEmpenhadoAno + IIf(IsNull(snpDespesa("vlEmpenhadoAno").Value), 0, snpDespesa("vlEmpenhadoAno").Value)
                    glfVlLiquidadoBim = glfVlLiquidadoBim + IIf(IsNull(snpDespesa("vlLiquidadoBim").Value), 0, snpDespesa("vlLiquidadoBim").Value)
                    glfVlLiquidadoAno = glfVlLiquidadoAno + IIf(IsNull(snpDespesa("vlLiquidadoAno").Value), 0, snpDespesa("vlLiquidadoAno").Value)
                    glfVlDespesasPagas = glfVlDespesasPagas + IIf(IsNull(snpDespesa("vlDespesasPagas").Value), 0, snpDespesa("vlDespesasPagas").Value)

                    ' Values not yet processed are only totalled when the final month is 12.
                    If Val(glfDtMesFinal) = 12 Then
                        glfVlNaoProcessado = glfVlNaoProcessado + IIf(IsNull(snpDespesa("vlNaoProcessado").Value), 0, snpDespesa("vlNaoProcessado").Value)
                    End If
                End If

                If snpDespesa("Nivel1").Value = 4 And snpDespesa("Nivel2").Value = 6 Then
                    ' glbInd makes the snpDespesa46 deduction happen at most once per call, even
                    ' if several rows have Nivel1 = 4 and Nivel2 = 6.
                    If glbInd = 0 Then
                        glbInd = 1
                        If snpDespesa46.RecordCount > 0 Then
                            ' Rewinds to the first row so every snpDespesa46 row is subtracted,
                            ' whatever earlier calls left the cursor on.
                            snpDespesa46.MoveFirst()
                            Do While Not snpDespesa46.EOF
                                glfVlOrcadoIni = glfVlOrcadoIni - IIf(IsNull(snpDespesa46("vlOrcadoInicial").Value), 0, snpDespesa46("vlOrcadoInicial").Value)
                                glfVlCredAdic = glfVlCredAdic - IIf(IsNull(snpDespesa46("vlCredAdic").Value), 0, snpDespesa46("vlCredAdic").Value)
                                glfVlOrcadoAno = glfVlOrcadoAno - IIf(IsNull(snpDespesa46("VlOrcadoAno").Value), 0, snpDespesa46("VlOrcadoAno").Value)
                                glfVlEmpenhadoBim = glfVlEmpenhadoBim - IIf(IsNull(snpDespesa46("vlEmpenhadoBim").Value), 0, snpDespesa46("vlEmpenhadoBim").Value)
                                glfVlEmpenhadoAno = glfVlEmpenhadoAno - IIf(IsNull(snpDespesa46("vlEmpenhadoAno").Value), 0, snpDespesa46("vlEmpenhadoAno").Value)
                                glfVlLiquidadoBim = glfVlLiquidadoBim - IIf(IsNull(snpDespesa46("vlLiquidadoBim").Value), 0, snpDespesa46("vlLiquidadoBim").Value)
                                glfVlLiquidadoAno = glfVlLiquidadoAno - IIf(IsNull(snpDespesa46("vlLiquidadoAno").Value), 0, snpDespesa46("vlLiquidadoAno").Value)
                                glfVlDespesasPagas = glfVlDespesasPagas - IIf(IsNull(snpDespesa46("vlDespesasPagas").Value), 0, snpDespesa46("vlDespesasPagas").Value)
                                If Val(glfDtMesFinal) = 12 Then
                                    glfVlNaoProcessado = glfVlNaoProcessado - IIf(IsNull(snpDespesa46("vlNaoProcessado").Value), 0, snpDespesa46("vlNaoProcessado").Value)
                                End If
                                snpDespesa46.MoveNext()
                            Loop
                        End If
                    End If
                End If

                snpDespesa.MoveNext()

                ' The check follows MoveNext so the loop condition never reads fields past the
                ' last row.
                If snpDespesa.EOF Then Exit Do

            Loop

            ' Restores the saved row, so the caller sees snpDespesa where it was before this call.
            snpDespesa.Bookmark = dnpMovim1

        End If

        'Guarda a posição atual do snpDespesaReduz
        If glfInstituicao = 1 Then
            If Not snpDespesaReduz.EOF And Not snpDespesaReduz.BOF Then
                dnpMovim1 = snpDespesaReduz.Bookmark
                ' Walks snpDespesaReduz while its Nivel1 matches the current snpDespesa row, which
                ' is the group's first row after the restore above.
                Do While snpDespesa("Nivel1").Value = snpDespesaReduz("Nivel1").Value
                    glfVlOrcadoIniR = glfVlOrcadoIniR + IIf(IsNull(snpDespesaReduz("vlOrcadoInicial").Value), 0, snpDespesaReduz("vlOrcadoInicial").Value)
                    glfVlCredAdicR = glfVlCredAdicR + IIf(IsNull(snpDespesaReduz("vlCredAdic").Value), 0, snpDespesaReduz("vlCredAdic").Value)
                    glfVlOrcadoAnoR = glfVlOrcadoAnoR + IIf(IsNull(snpDespesaReduz("VlOrcadoAno").Value), 0, snpDespesaReduz("VlOrcadoAno").Value)
                    glfVlEmpenhadoBimR = glfVlEmpenhadoBimR + IIf(IsNull(snpDespesaReduz("vlEmpenhadoBim").Value), 0, snpDespesaReduz("vlEmpenhadoBim").Value)
                    glfVlEmpenhadoAnoR = glfVlEmpenhadoAnoR + IIf(IsNull(snpDespesaReduz("vlEmpenhadoAno").Value), 0, snpDespesaReduz("vlEmpenhadoAno").Value)
                    glfVlLiquidadoBimR = glfVlLiquidadoBimR + IIf(IsNull(snpDespesaReduz("vlLiquidadoBim").Value), 0, snpDespesaReduz("vlLiquidadoBim").Value)
                    glfVlLiquidadoAnoR = glfVlLiquidadoAnoR + IIf(IsNull(snpDespesaReduz("vlLiquidadoAno").Value), 0, snpDespesaReduz("vlLiquidadoAno").Value)
                    glfVlDespesasPagas = glfVlDespesasPagas + IIf(IsNull(snpDespesaReduz("glfVlDespesasPagas").Value), 0, snpDespesaReduz("glfVlDespesasPagas").Value)
                    ' Not-processed amounts are added only from the 2007 movement year onward, and
                    ' only for a final month of 12.
                    If Year(VariaveisGlobais.glbDtMovimento) >= 2007 And Val(glfDtMesFinal) = 12 Then
                        glfVlNaoProcessadoR = glfVlNaoProcessadoR + IIf(IsNull(snpDespesaReduz("vlNaoProcessado").Value), 0, snpDespesaReduz("vlNaoProcessado").Value)
                    End If

                    snpDespesaReduz.MoveNext()

                    If snpDespesaReduz.EOF Then Exit Do

                Loop

                ' Restores snpDespesaReduz to its starting row. The Nivel2 used in the query below
                ' therefore comes from that first row.
                snpDespesaReduz.Bookmark = dnpMovim1

                If snpDespesa("Nivel1").Value = snpDespesaReduz("Nivel1").Value Then
                    ' Movements with history code below 553 add and those with 553 subtract. For
                    ' example, 100 under 551 and 30 under 553 give a correction of 70.
                    glbSQL = "SELECT SUM(IIF(cdHistoricoSistema < 553,vlMovimento,vlMovimento *-1)) AS vlCorrecao "
                    glbSQL = glbSQL & "FROM Despesa, Movimento "
                    glbSQL = glbSQL & "WHERE Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Despesa.cdDespesa = Movimento.cdDespesa "
                    glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & snpDespesaReduz("Nivel1").Value
                    glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & snpDespesaReduz("Nivel2").Value
                    ' Only third-level category 10 is counted, and the unit filter here is applied
                    ' on Movimento rather than Despesa.
                    glbSQL = glbSQL & " AND cdCategoriaNivel3 = 10"
                    glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553) "
                    glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & Val(glfDtMesFinal) & " "

                    If Val(glfCdUG) <> 9999 Then
                        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & Val(glfCdUG)
                    End If

                    ' This call passes no recordset argument, so the result is read from
                    ' glbSnapShot.
                    If (Not supCreateRecordset(glbSQL, GERAL_MOVIMENTO, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordsetPadrao, glbPlataforma)) = 0 Then
                        Do While Not glbSnapShot.EOF
                            ' As with the direct totals, the correction is taken from the initial
                            ' budget and added to additional credits. A NULL sum, which means no
                            ' matching movement, counts as 0.
                            glfVlOrcadoIniR = glfVlOrcadoIniR - IIf(IsNull(glbSnapShot("vlCorrecao").Value), 0, glbSnapShot("vlCorrecao").Value)
                            glfVlCredAdicR = glfVlCredAdicR + IIf(IsNull(glbSnapShot("vlCorrecao").Value), 0, glbSnapShot("vlCorrecao").Value)
                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                    End If
                End If
            End If
        End If

    End Sub

End Class
