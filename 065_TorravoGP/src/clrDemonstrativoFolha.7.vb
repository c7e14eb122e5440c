' Accumulates payroll amounts into running totals held in class-level fields, using numeric verba
' codes to pick the target total. Three routines take a code and a value and add the value to the
' matching INSS, FGTS or IRRF accumulator, with separate fields for the regular, vacation and
' 13th-salary figures. All three write the same shared fields, so values from successive calls
' keep adding up, and nothing here resets them. A fourth routine adds each fund's current totals
' into the matching grand totals for that fund.
Imports System.Data.OleDb
Imports GP.DAO
Imports GP.Dominio.DTO
Imports GP.Dominio.DTO.CalculoFolha
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrDemonstrativoFolha
    Inherits SUControlador

    ''' <summary>
    ''' Adds parValorVerba to the one accumulator chosen by parcdVerba; a code with no Case falls
    ''' through and changes nothing. Several codes can feed the same field: a call with 3123 and
    ''' 1000 followed by one with 3159 and 500 raises locFBaseINSS by 1500.
    ''' </summary>
    Private Sub AcumulaVerbasFormadorasQuebra(parcdVerba As Integer, parNivel As Int16, parValorVerba As Double)
        'Caso seja o base INSS Folha
        Select Case parcdVerba
            Case 3123, 3159
                locFBaseINSS += parValorVerba
            Case 1075 ' INSS Empresa
                locFEmpresaINSS += parValorVerba
            Case 1347
                locFSATINSS += parValorVerba
            Case 1258, 1259
                locFTerceirosINSS += parValorVerba
            Case 1110, 1160, 1309
                locFSeguradoINSS += parValorVerba
            Case 3124
                locFBaseINSS13 += parValorVerba
            Case 1354 'INSS Empresa
                locFEmpresaINSS13 += parValorVerba
            Case 1355
                locFSATINSS13 += parValorVerba
            Case 1356, 1357
                locFTerceirosINSS13 += parValorVerba
            Case 1111
                locFSeguradoINSS13 += parValorVerba
            Case 3180
                locFBaseFGTS += parValorVerba
            Case 1117 ' Deposito FGTS
                locFDepositoFGTS += parValorVerba
            Case 1129
                locFDepositoFGTSTmp += parValorVerba
            Case 1130
                locFDepositoFGTSTmp13 += parValorVerba
            Case 3181
                locFBaseFGTS13 += parValorVerba
            Case 1383
                locFDepositoFGTS13 += parValorVerba
            Case 3120
                locFBASEIRRF += parValorVerba
            Case 1114
                locFValorIRRF += parValorVerba
            Case 3121
                locFBASEIRRFFerias += parValorVerba
            Case 1115
                locFValorIRRFFerias += parValorVerba
            Case 3122
                locFBaseIRRF13 += parValorVerba
            Case 1116
                locFValorIRRF13 += parValorVerba
            ' A match on any of these eight codes adds nothing to any total and only sets the
            ' shared glbSQL field to an empty string, which later code reading glbSQL will see.
            Case 3125, 1076, 1112, 3162, 1163, 3126, 1358, 1113
                glbSQL = ""
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same code-to-field mapping as AcumulaVerbasFormadorasQuebra but has no branch for
    ''' 3125, 1076, 1112, 3162, 1163, 3126, 1358 or 1113, so those codes leave glbSQL as it was. A
    ''' change to one mapping has to be repeated in the other routines to keep their totals
    ''' consistent.
    ''' </summary>
    Private Sub AcumulaVerbasFormadorasQuebraD(parcdVerba As Integer, parNivel As Int16, parValorVerba As Double)
        'Caso seja o base INSS Folha
        Select Case parcdVerba
            Case 3123, 3159
                locFBaseINSS += parValorVerba
            Case 1075 ' INSS Empresa
                locFEmpresaINSS += parValorVerba
            Case 1347
                locFSATINSS += parValorVerba
            Case 1258, 1259
                locFTerceirosINSS += parValorVerba
            Case 1110, 1160, 1309
                locFSeguradoINSS += parValorVerba
            Case 3124
                locFBaseINSS13 += parValorVerba
            Case 1354 'INSS Empresa
                locFEmpresaINSS13 += parValorVerba
            Case 1355
                locFSATINSS13 += parValorVerba
            Case 1356, 1357
                locFTerceirosINSS13 += parValorVerba
            Case 1111
                locFSeguradoINSS13 += parValorVerba
            Case 3180
                locFBaseFGTS += parValorVerba
            Case 1117 ' Deposito FGTS
                locFDepositoFGTS += parValorVerba
            Case 1129
                locFDepositoFGTSTmp += parValorVerba
            Case 1130
                locFDepositoFGTSTmp13 += parValorVerba
            Case 3181
                locFBaseFGTS13 += parValorVerba
            Case 1383
                locFDepositoFGTS13 += parValorVerba
            Case 3120
                locFBASEIRRF += parValorVerba
            Case 1114
                locFValorIRRF += parValorVerba
            Case 3121
                locFBASEIRRFFerias += parValorVerba
            Case 1115
                locFValorIRRFFerias += parValorVerba
            Case 3122
                locFBaseIRRF13 += parValorVerba
            Case 1116
                locFValorIRRF13 += parValorVerba
        End Select
    End Sub

    ''' <summary>
    ''' Its branches match AcumulaVerbasFormadorasQuebra exactly, including the one that clears
    ''' glbSQL. Because it writes the same locF fields, values passed through either routine end up
    ''' in one shared set of totals.
    ''' </summary>
    Private Sub AcumulaVerbasFormadorasQuebraConselTutelar(parcdVerba As Integer, parNivel As Int16, parValorVerba As Double)
        'Caso seja o base INSS Folha
        Select Case parcdVerba
            Case 3123, 3159
                locFBaseINSS += parValorVerba
            Case 1075 ' INSS Empresa
                locFEmpresaINSS += parValorVerba
            Case 1347
                locFSATINSS += parValorVerba
            Case 1258, 1259
                locFTerceirosINSS += parValorVerba
            Case 1110, 1160, 1309
                locFSeguradoINSS += parValorVerba
            Case 3124
                locFBaseINSS13 += parValorVerba
            Case 1354 'INSS Empresa
                locFEmpresaINSS13 += parValorVerba
            Case 1355
                locFSATINSS13 += parValorVerba
            Case 1356, 1357
                locFTerceirosINSS13 += parValorVerba
            Case 1111
                locFSeguradoINSS13 += parValorVerba
            Case 3180
                locFBaseFGTS += parValorVerba
            Case 1117 ' Deposito FGTS
                locFDepositoFGTS += parValorVerba
            Case 1129
                locFDepositoFGTSTmp += parValorVerba
            Case 1130
                locFDepositoFGTSTmp13 += parValorVerba
            Case 3181
                locFBaseFGTS13 += parValorVerba
            Case 1383
                locFDepositoFGTS13 += parValorVerba
            Case 3120
                locFBASEIRRF += parValorVerba
            Case 1114
                locFValorIRRF += parValorVerba
            Case 3121
                locFBASEIRRFFerias += parValorVerba
            Case 1115
                locFValorIRRFFerias += parValorVerba
            Case 3122
                locFBaseIRRF13 += parValorVerba
            Case 1116
                locFValorIRRF13 += parValorVerba
            Case 3125, 1076, 1112, 3162, 1163, 3126, 1358, 1113
                glbSQL = ""
        End Select
    End Sub

    ''' <summary>
    ''' Adds every fund's entries in glfTotaisFundo into the entry with the same indexes in
    ''' glfTotaisFundoGeral, so this must run after the per-fund totals are filled.
    ''' </summary>
    Private Sub subAcumulaTotaisGeraisTipoFundo()
        ' The loop counters are class fields, so they keep their final values afterwards and
        ' overwrite any value other code stored in them. The bound comes from glfTotaisFundoGeral,
        ' so glfTotaisFundo needs at least as many funds. CByte raises an OverflowException when
        ' the upper bound exceeds 255. Index 0 is never visited.
        For glfIndFundo = 1 To CByte(UBound6(glfTotaisFundoGeral, 1))
            ' For each of the three verba types, slots 1 to 3 and slots 5 and 6 are summed. Slot 4
            ' is skipped, so its grand total keeps whatever value it already had.
            For glfIndTipoVerba = 1 To 3
                'Proventos, Descontos e Líquido
                For glfIndTipo = 1 To 3
                    ' Adds the fund value onto the existing grand value. For example, a grand
                    ' value of 100 and a fund value of 40 give 140. Calling the routine twice for
                    ' the same fund totals counts them twice.
                    glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).Valor =
                        glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).Valor +
                        glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(glfIndTipo).Valor
                Next glfIndTipo
                'Base FGTS
                glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).Valor =
                    glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).Valor +
                    glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(5).Valor
                'Depósito FGTS
                glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(6).Valor =
                    glfTotaisFundoGeral(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(6).Valor +
                    glfTotaisFundo(glfIndFundo).TipoVerba(glfIndTipoVerba).TipoTotal(6).Valor
            Next glfIndTipoVerba
        Next glfIndFundo
    End Sub

End Class
