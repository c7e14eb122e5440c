' Totals the budget and execution values of one second-level expense group into shared global
' accumulators, reading recordsets that the rest of the class must have opened and positioned
' beforehand. The walk over snpDespesa starts at its current row, stops at the first row whose
' first two levels differ from the first two digits of glfNivel, and then returns the cursor to
' where it started. When glfInstituicao is 1, a second pass fills the R-suffixed totals from
' snpDespesaReduz and applies a correction queried from the movement database. Callers read the
' results from the glfVl globals afterwards.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports GARMETIX.Financeira.CP.Dominio.RREO
Imports GARMETIX.Financeira.CP.Aplicacao.RREO
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dados
Imports SULibrary

Partial Public Class clsSICONFI_RREO_ANEXO01


    ''' <summary>
    ''' Null fields count as zero throughout, and only the contiguous run of matching rows from the
    ''' current position is counted, so the recordsets must keep each group's rows together.
    ''' </summary>
    Private Sub TotalizaNivel2Direta()
        Dim bkmk

        ' Every accumulator is cleared first, so each call yields totals for a single group and
        ' carries nothing over from the previous one.
        glfVlOrcadoIni = 0
        glfVlCredAdic = 0
        glfVlOrcadoAno = 0
        glfVlEmpenhadoBim = 0
        glfVlEmpenhadoAno = 0
        glfVlLiquidadoBim = 0
        glfVlLiquidadoAno = 0
        glfVlNaoProcessado = 0
        glfVlCalculo = 0
        glfVlOrcadoIniR = 0
        glfVlCredAdicR = 0
        glfVlOrcadoAnoR = 0
        glfVlEmpenhadoBimR = 0
        glfVlEmpenhadoAnoR = 0
        glfVlLiquidadoBimR = 0
        glfVlLiquidadoAnoR = 0
        glfVlNaoProcessadoR = 0
        glfVlDespesasPagas = 0
        If Not snpDespesa.EOF Then
            ' The bookmark is restored after the loop because the reduced pass below compares
            ' against snpDespesa's current row; without it that comparison would see the first row
            ' after the group.
            bkmk = snpDespesa.Bookmark
            glbInd = 0
            ' For example, a glfNivel starting with "46" selects Nivel1 4 and Nivel2 6. The
            ' condition is tested before the first pass, so if the current row already belongs to
            ' another group every total stays zero.
            Do Until snpDespesa("Nivel1").Value <> VB.Val(VB.Mid(glfNivel, 1, 1)) Or snpDespesa("Nivel2").Value <> VB.Val(VB.Mid(glfNivel, 2, 1))
                glfVlOrcadoIni = glfVlOrcadoIni + If(IsNull(snpDespesa("vlOrcadoInicial").Value), 0, snpDespesa("vlOrcadoInicial").Value)
                glfVlCredAdic = glfVlCredAdic + If(IsNull(snpDespesa("vlCredAdic").Value), 0, snpDespesa("vlCredAdic").Value)
                ' The correction for the row's group moves value from initial budget to additional
                ' credit, leaving their sum unchanged: a correction of 50 lowers glfVlOrcadoIni by
                ' 50 and raises glfVlCredAdic by 50.
                Dim vlCorrecao As Decimal = funRetornaValorCorrecao(snpDespesa("Nivel1").Value, snpDespesa("Nivel2").Value, 0, False)
                glfVlOrcadoIni = glfVlOrcadoIni - vlCorrecao
                glfVlCredAdic = glfVlCredAdic + vlCorrecao
                glfVlOrcadoAno = glfVlOrcadoAno + If(IsNull(snpDespesa("VlOrcadoAno").Value), 0, snpDespesa("VlOrcadoAno").Value)
                glfVlEmpenhadoBim = glfVlEmpenhadoBim + If(IsNull(snpDespesa("vlEmpenhadoBim").Value), 0, snpDespesa("vlEmpenhadoBim").Value)
                glfVlEmpenhadoAno = glfVlEmpenhadoAno + If(IsNull(snpDespesa("vlEmpenhadoAno").Value), 0, snpDespesa("vlEmpenhadoAno").Value)
                glfVlLiquidadoBim = glfVlLiquidadoBim + If(IsNull(snpDespesa("vlLiquidadoBim").Value), 0, snpDespesa("vlLiquidadoBim").Value)
                glfVlLiquidadoAno = glfVlLiquidadoAno + If(IsNull(snpDespesa("vlLiquidadoAno").Value), 0, snpDespesa("vlLiquidadoAno").Value)
                glfVlDespesasPagas = glfVlDespesasPagas + If(IsNull(snpDespesa("vlDespesasPagas").Value), 0, snpDespesa("vlDespesasPagas").Value)
                ' Unprocessed amounts are only counted for movement years from 2007 on and when
                ' the period ends in month 12.
                If (Year(glbDtMovimento) >= 2007) And (VB.Val(glfDtMesFinal) = 12) Then
                    glfVlNaoProcessado = glfVlNaoProcessado + If(IsNull(snpDespesa("vlNaoProcessado").Value), 0, snpDespesa("vlNaoProcessado").Value)
                End If
                ' From 2005 on, group 4/6 has every row of snpDespesa46 subtracted from its
                ' totals. glbInd, reset to 0 before the loop, is set on the first matching row so
                ' the subtraction happens once per call even when the group spans several rows.
                If snpDespesa("Nivel1").Value = 4 And snpDespesa("Nivel2").Value = 6 Then
                    If Year(glbDtMovimento) >= 2005 Then
                        If glbInd = 0 Then
                            glbInd = 1
                            If snpDespesa46.RecordCount > 0 Then
                                ' snpDespesa46 is rewound so it is always read in full whatever
                                ' its earlier position; it is left at EOF.
                                snpDespesa46.MoveFirst()
                                Do While Not snpDespesa46.EOF
                                    glfVlOrcadoIni = glfVlOrcadoIni - If(IsNull(snpDespesa46("vlOrcadoInicial").Value), 0, snpDespesa46("vlOrcadoInicial").Value)
                                    glfVlCredAdic = glfVlCredAdic - If(IsNull(snpDespesa46("vlCredAdic").Value), 0, snpDespesa46("vlCredAdic").Value)
                                    glfVlOrcadoAno = glfVlOrcadoAno - If(IsNull(snpDespesa46("VlOrcadoAno").Value), 0, snpDespesa46("VlOrcadoAno").Value)
                                    glfVlEmpenhadoBim = glfVlEmpenhadoBim - If(IsNull(snpDespesa46("vlEmpenhadoBim").Value), 0, snpDespesa46("vlEmpenhadoBim").Value)
                                    glfVlEmpenhadoAno = glfVlEmpenhadoAno - If(IsNull(snpDespesa46("vlEmpenhadoAno").Value), 0, snpDespesa46("vlEmpenhadoAno").Value)
                                    glfVlLiquidadoBim = glfVlLiquidadoBim - If(IsNull(snpDespesa46("vlLiquidadoBim").Value), 0, snpDespesa46("vlLiquidadoBim").Value)
                                    glfVlLiquidadoAno = glfVlLiquidadoAno - If(IsNull(snpDespesa46("vlLiquidadoAno").Value), 0, snpDespesa46("vlLiquidadoAno").Value)
                                    glfVlDespesasPagas = glfVlDespesasPagas - If(IsNull(snpDespesa46("vlDespesasPagas").Value), 0, snpDespesa46("vlDespesasPagas").Value)
                                    If (Year(glbDtMovimento) >= 2007) And (VB.Val(glfDtMesFinal) = 12) Then
                                        glfVlNaoProcessado = glfVlNaoProcessado - If(IsNull(snpDespesa46("vlNaoProcessado").Value), 0, snpDespesa46("vlNaoProcessado").Value)
                                    End If
                                    snpDespesa46.MoveNext()
                                Loop
                            End If
                        End If
                    End If
                End If
                ' Leaving on EOF here is needed because the Until test would otherwise read fields
                ' of a record past the end.
                snpDespesa.MoveNext()
                If snpDespesa.EOF Then
                    Exit Do
                End If
            Loop
            snpDespesa.Bookmark = bkmk
        End If
        If glfInstituicao = 1 Then
            If Not snpDespesaReduz.EOF Then
                bkmk = snpDespesaReduz.Bookmark
                ' Rows are taken while snpDespesaReduz matches the group of snpDespesa's restored
                ' row, so snpDespesaReduz must already sit at the start of that group; a mismatch
                ' on entry sums nothing.
                Do Until snpDespesa("Nivel1").Value <> snpDespesaReduz("Nivel1").Value Or snpDespesa("Nivel2").Value <> snpDespesaReduz("Nivel2").Value
                    glfVlOrcadoIniR = glfVlOrcadoIniR + If(IsNull(snpDespesaReduz("vlOrcadoInicial").Value), 0, snpDespesaReduz("vlOrcadoInicial").Value)
                    glfVlCredAdicR = glfVlCredAdicR + If(IsNull(snpDespesaReduz("vlCredAdic").Value), 0, snpDespesaReduz("vlCredAdic").Value)
                    glfVlOrcadoAnoR = glfVlOrcadoAnoR + If(IsNull(snpDespesaReduz("VlOrcadoAno").Value), 0, snpDespesaReduz("VlOrcadoAno").Value)
                    glfVlEmpenhadoBimR = glfVlEmpenhadoBimR + If(IsNull(snpDespesaReduz("vlEmpenhadoBim").Value), 0, snpDespesaReduz("vlEmpenhadoBim").Value)
                    glfVlEmpenhadoAnoR = glfVlEmpenhadoAnoR + If(IsNull(snpDespesaReduz("vlEmpenhadoAno").Value), 0, snpDespesaReduz("vlEmpenhadoAno").Value)
                    glfVlLiquidadoBimR = glfVlLiquidadoBimR + If(IsNull(snpDespesaReduz("vlLiquidadoBim").Value), 0, snpDespesaReduz("vlLiquidadoBim").Value)
                    glfVlLiquidadoAnoR = glfVlLiquidadoAnoR + If(IsNull(snpDespesaReduz("vlLiquidadoAno").Value), 0, snpDespesaReduz("vlLiquidadoAno").Value)
                    glfVlDespesasPagas = glfVlDespesasPagas + If(IsNull(snpDespesaReduz("glfVlDespesasPagas").Value), 0, snpDespesaReduz("glfVlDespesasPagas").Value)
                    If (Year(glbDtMovimento) >= 2007) And (VB.Val(glfDtMesFinal) = 12) Then
                        glfVlNaoProcessadoR = glfVlNaoProcessadoR + If(IsNull(snpDespesaReduz("vlNaoProcessado").Value), 0, snpDespesaReduz("vlNaoProcessado").Value)
                    End If
                    snpDespesaReduz.MoveNext()
                    If snpDespesaReduz.EOF Then
                        Exit Do
                    End If
                Loop
                ' Rewinding to the saved row lets the next test check the group's first reduced
                ' row instead of the row after it.
                snpDespesaReduz.Bookmark = bkmk

                ' The correction is only queried when snpDespesaReduz really has rows for this
                ' group.
                If snpDespesa("Nivel1").Value = snpDespesaReduz("Nivel1").Value And snpDespesa("Nivel2").Value = snpDespesaReduz("Nivel2").Value Then
                    ' Histories 551 and 552 add and 553 subtracts: 100 under 551 and 30 under 553
                    ' give a correction of 70.
                    glbSQL = "SELECT SUM(IIF(cdHistoricoSistema < 553, vlMovimento,vlMovimento *-1)) AS vlCorrecao "
                    glbSQL = glbSQL & "FROM Despesa, Movimento "
                    glbSQL = glbSQL & "WHERE Despesa.cdUnidadeGestora = Movimento.cdUnidadeGestora AND Despesa.cdDespesa = Movimento.cdDespesa "
                    glbSQL = glbSQL & " AND cdCategoriaNivel1 = " & snpDespesaReduz("Nivel1").Value
                    glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & snpDespesaReduz("Nivel2").Value
                    glbSQL = glbSQL & " AND cdCategoriaNivel3 = 10"
                    glbSQL = glbSQL & " AND cdHistoricoSistema IN (551,552,553) "
                    ' Only movements up to the final month of the period are included.
                    glbSQL = glbSQL & " AND MONTH(dtMovimento) <= " & VB.Val(glfDtMesFinal) & " "
                    ' A glfCdUG of 9999 adds no unit filter, so movements of all management units
                    ' are summed.
                    If VB.Val(glfCdUG) <> 9999 Then
                        glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = " & VB.Val(glfCdUG)
                    End If
                    ' If the recordset cannot be created the method returns at once, leaving the R
                    ' totals without the correction.
                    If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma) Then
                        Exit Sub
                    End If
                    Do While Not glbSnapShot.EOF
                        ' The correction moves value from glfVlOrcadoIniR to glfVlCredAdicR just
                        ' as the per-row correction does above; with 70, the first drops by 70 and
                        ' the second rises by 70. A null sum, when no movement matches, counts as
                        ' zero.
                        glfVlOrcadoIniR = glfVlOrcadoIniR - If(IsNull(glbSnapShot("vlCorrecao").Value), 0, glbSnapShot("vlCorrecao").Value)
                        glfVlCredAdicR = glfVlCredAdicR + If(IsNull(glbSnapShot("vlCorrecao").Value), 0, glbSnapShot("vlCorrecao").Value)
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
                End If
            End If
        End If
    End Sub



End Class
