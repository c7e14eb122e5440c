' Totals a worker's FichaFinanceira amounts for one matrícula, contract and year into the shared
' globals Glbvl13sCalculado, Glbvl13sMediaCalculado, glbVl13sAnualCalculado and
' Glbvl13sMediaAnualCalculado. The routine resolves six verba codes from the current
' sncFuncionario record's cdVinculoEmpregaticio, builds the query in glbSQL and walks glbSnapShot
' in tpCalculo, dtCompetencia, cdVerba order. For each row it adds or subtracts vlMensal into the
' sum for that verba, depending on inRetificacao. Because tpCalculo 9 sorts after 3, 5 and 6, the
' competências stored from the other rows are already in DadosParcela13sAdto when the tpCalculo 9
' rows are checked against them.
Option Explicit On


Imports System.Data.SqlClient
Imports GARMETIX.GP.AcessoDados
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Math
Imports VBLibrary.VB6Conversion
Imports VBLibrary.VB6Datetime
Imports SULibrary.modSULib
Imports VBLibrary.VB6Collection
Imports VBLibrary.VB6File
Imports VBLibrary.VB6Financial
Imports VBLibrary.VB6Information
Imports VBLibrary.VB6Interaction


Module modDECIMO
    ''' <summary>
    ''' These are set on every call and kept at module level, so their values remain readable after
    ''' the routine ends.
    ''' </summary>
    Private locVerba13s As Short
    Private locVerba13sMed As Short

    Public Sub AtualizaParcela13sCalculada(ByVal pcdMatricula As Integer,
                                           ByVal pSqContrato As Short,
                                           ByVal PdtPeriodo As String,
                                           ByVal Ptp13Salario As String,
                                           ByVal PdtParcela As String,
                                           ByVal PcdVerbaAdtoSalario As Short)

        Dim locVerba13SAPos As Short

        Dim locVerba13sMedPos As Short
        Dim locValorParcela13s As Double
        Dim locValorParcela13sAdto As Double
        Dim locValorParcela13sMed As Double
        Dim locValorParcela13sMedAdto As Double
        Dim locValorParcelas13sAPos As Double
        Dim locValorParcelas13sMedPos As Double

        ' Row 1 holds a competência and row 2 holds a payment date. Column 0 is never filled, and
        ' the loops start at 1, so nothing is compared until a row other than tpCalculo 9 appends
        ' a column.
        Dim DadosParcela13sAdto(2, 0) As String
        Dim c As Short
        Dim J As Short

        Dim locVerba1329 As Short
        Dim locVerba1339 As Short

        '******* Atualizar Valores Adiantados *******
        locVerba1329 = modComum.BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1134)
        locVerba1339 = modComum.BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1135)
        locVerba13s = modComum.BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1136)     '1005084 : 1004677 - Tratamento para Abono Decimo
        locVerba13sMed = modComum.BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1137)
        ' Each lookup maps a fixed key to the verba configured for this vínculo. The six results
        ' feed both the cdVerba IN list and the If/ElseIf dispatch in the loop.
        locVerba13SAPos = modComum.BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1138)
        locVerba13sMedPos = modComum.BuscaVerbaVinculo(sncFuncionario("cdVinculoEmpregaticio").Value, 1139)

        glbSQL = "Select distinct dtCompetencia, tpCalculo, cdVerba, vlMensal, inRetificacao, dtPagamento from FichaFinanceira "
        glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
        glbSQL = glbSQL & "   and sqContrato = " & pSqContrato & ")"
        ' Val keeps only the leading numeric part of PdtPeriodo, and that number is compared with
        ' year(dtCompetencia).
        glbSQL = glbSQL & "   and year(dtCompetencia) = " & CStr(Microsoft.VisualBasic.Val(PdtPeriodo))
        ' The competência is capped at the parcela date only for "A". The value is formatted as
        ' mm/dd/yyyy, and any # is stripped so it cannot break the #...# date literal.
        If Ptp13Salario = "A" Then glbSQL = glbSQL & "   and dtCompetencia <= #" & Replace(VBLibrary.VB6Methods.Format6(PdtParcela, "mm/dd/yyyy", 0, 0), "#", "") & "#"
        glbSQL = glbSQL & "   and (( "
        ' "F" selects only tpCalculo 6 rows. Any other value selects tpCalculo 5 with
        ' sqHabilitacao 1, or tpCalculo 3 with any positive sqHabilitacao.
        If Ptp13Salario = "F" Then
            glbSQL = glbSQL & " (tpCalculo = 6 and sqHabilitacao = 1))"
        Else
            glbSQL = glbSQL & " (tpCalculo = 5 and sqHabilitacao = 1) or (tpCalculo = 3 and sqHabilitacao > 0))"
        End If
        glbSQL = glbSQL & "   and cdVerba in (" & CStr(locVerba13s) & "," & CStr(locVerba1329) & "," & CStr(locVerba13sMed) & "," & CStr(locVerba1339) & "," & CStr(locVerba13SAPos) & "," & CStr(locVerba13sMedPos) & ")"
        ' The parentheses make this an OR against the tpCalculo and verba conditions together.
        ' Advance rows of PcdVerbaAdtoSalario are therefore still limited by matrícula, contract,
        ' year and the "A" date cap, but not by the verba list.
        glbSQL = glbSQL & "   or (cdVerba = " & PcdVerbaAdtoSalario & " and tpCalculo = 9 and sqHabilitacao = 1))"  '-- PAS 1005084 : 1004677
        glbSQL = glbSQL & " order by tpCalculo, dtCompetencia, cdVerba"
        ' The accumulation and the global results run only when the call returns -1. Otherwise all
        ' four globals keep their previous values.
        c = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SomenteLeitura, glbPlataforma)    '* recordset em modo SomenteLeitura
        If c = -1 Then
            ' Both are accumulated with += and -= below, so they must start at zero on each run.
            glbVl13sAnualCalculado = 0 'Reinicia as variáveis
            Glbvl13sMediaAnualCalculado = 0 'Reinicia as variáveis
            Do While Not glbSnapShot.EOF
                ' A tpCalculo 9 row is counted as an advance only when it matches no stored
                ' parcela. Its competência must differ from every stored one, and its payment
                ' month must differ as well. A parcela paid in the same month as the advance
                ' therefore suppresses that advance.
                If glbSnapShot("cdVerba").Value = locVerba13s Or glbSnapShot("cdVerba").Value = PcdVerbaAdtoSalario Then
                    If glbSnapShot("tpCalculo").Value = 9 Then
                        'Verifica se já tratou esta competencia.
                        glbParametro = True
                        For J = 1 To VBLibrary.VB6ArrayMethods.UBound6(DadosParcela13sAdto, 2)
                            If glbSnapShot("DtCompetencia").Value = DadosParcela13sAdto(1, J) Or VBLibrary.VB6Methods.Format6(glbSnapShot("DtPagamento").Value, "mm/yyyy", 0, 0) = VBLibrary.VB6Methods.Format6(DadosParcela13sAdto(2, J), "mm/yyyy", 0, 0) Then
                                glbParametro = False
                            End If
                        Next J
                        If glbParametro Then
                            'Se ainda não tratou a competencia, entra aqui
                            'Verifica em quais proporções está contida
                            Glbdt13sAnt = glbSnapShot("DtCompetencia").Value

                            ' "D" rows reduce the sum; every other value adds.
                            If glbSnapShot("inRetificacao").Value = "D" Then
                                locValorParcela13sAdto -= glbSnapShot("vlMensal").Value
                            Else
                                locValorParcela13sAdto += glbSnapShot("vlMensal").Value
                            End If

                        End If
                    Else
                        ' ReDim Preserve may grow only the last dimension, so each row other than
                        ' tpCalculo 9 adds one column with its competência and payment date.
                        ReDim Preserve DadosParcela13sAdto(2, VBLibrary.VB6ArrayMethods.UBound6(DadosParcela13sAdto, 2) + 1)
                        DadosParcela13sAdto(1, VBLibrary.VB6ArrayMethods.UBound6(DadosParcela13sAdto, 2)) = glbSnapShot("DtCompetencia").Value
                        DadosParcela13sAdto(2, VBLibrary.VB6ArrayMethods.UBound6(DadosParcela13sAdto, 2)) = glbSnapShot("DtPagamento").Value
                        Glbdt13sAnt = glbSnapShot("DtCompetencia").Value

                        If glbSnapShot("inRetificacao").Value = "D" Then
                            locValorParcela13s -= glbSnapShot("vlMensal").Value
                        Else
                            locValorParcela13s += glbSnapShot("vlMensal").Value
                        End If
                    End If
                ElseIf glbSnapShot("cdVerba").Value = locVerba13sMed Then
                    ' This branch appends nothing. It relies on competências stored by the branch
                    ' above and compares only the competência, not the payment month.
                    If glbSnapShot("tpCalculo").Value = 9 Then
                        'Verifica se já tratou esta competencia.
                        glbParametro = True
                        For J = 1 To VBLibrary.VB6ArrayMethods.UBound6(DadosParcela13sAdto, 2)
                            If glbSnapShot("DtCompetencia").Value = DadosParcela13sAdto(1, J) Then
                                glbParametro = False
                            End If
                        Next J
                        If glbParametro Then
                            'Se ainda não tratou a competencia, entra aqui
                            'Verifica em quais proporções está contida
                            If glbSnapShot("inRetificacao").Value = "D" Then
                                locValorParcela13sMedAdto -= glbSnapShot("vlMensal").Value
                            Else
                                locValorParcela13sMedAdto += glbSnapShot("vlMensal").Value
                            End If
                        End If
                    Else
                        If glbSnapShot("inRetificacao").Value = "D" Then
                            locValorParcela13sMed -= glbSnapShot("vlMensal").Value
                        Else
                            locValorParcela13sMed += glbSnapShot("vlMensal").Value
                        End If
                    End If
                ElseIf glbSnapShot("cdVerba").Value = locVerba1329 Then  'ajustar Quando Tipo 9 Mostra tudo se diferente soma somente no mês
                    ' Rows other than tpCalculo 9 are always summed. A tpCalculo 9 row is summed
                    ' only while the total is still zero, so a total of 100 blocks any later
                    ' tpCalculo 9 rows. Here "C", not "D", is the reducing flag.
                    If glbSnapShot("tpCalculo").Value <> 9 Or (glbSnapShot("tpCalculo").Value = 9 And locValorParcelas13sAPos = 0) Then
                        If glbSnapShot("inRetificacao").Value = "C" Then
                            locValorParcelas13sAPos -= glbSnapShot("vlMensal").Value
                        Else
                            locValorParcelas13sAPos += glbSnapShot("vlMensal").Value
                        End If
                    End If
                ElseIf glbSnapShot("cdVerba").Value = locVerba1339 Then
                    If glbSnapShot("tpCalculo").Value <> 9 Or (glbSnapShot("tpCalculo").Value = 9 And locValorParcelas13sMedPos = 0) Then
                        If glbSnapShot("inRetificacao").Value = "C" Then
                            locValorParcelas13sMedPos -= glbSnapShot("vlMensal").Value
                        Else
                            locValorParcelas13sMedPos += glbSnapShot("vlMensal").Value
                        End If
                    End If
                ElseIf glbSnapShot("cdVerba").Value = locVerba13SAPos Then
                    ' This uses the same zero-total gate as above, applied to the global annual
                    ' sum. It also overwrites Glbdt13sAnt, which ends up holding the competência
                    ' of the last row, in query order, that set it.
                    If glbSnapShot("tpCalculo").Value <> 9 Or (glbSnapShot("tpCalculo").Value = 9 And glbVl13sAnualCalculado = 0) Then
                        Glbdt13sAnt = glbSnapShot("DtCompetencia").Value
                        If glbSnapShot("inRetificacao").Value = "D" Then
                            glbVl13sAnualCalculado -= glbSnapShot("vlMensal").Value
                        Else
                            glbVl13sAnualCalculado += glbSnapShot("vlMensal").Value
                        End If
                    End If
                ElseIf glbSnapShot("cdVerba").Value = locVerba13sMedPos Then
                    If (glbSnapShot("tpCalculo").Value <> 9 Or (glbSnapShot("tpCalculo").Value = 9 And Glbvl13sMediaAnualCalculado = 0)) Then
                        If glbSnapShot("inRetificacao").Value = "D" Then
                            Glbvl13sMediaAnualCalculado -= glbSnapShot("vlMensal").Value
                        Else
                            Glbvl13sMediaAnualCalculado += glbSnapShot("vlMensal").Value
                        End If
                    End If
                End If
                glbSnapShot.MoveNext()
            Loop
            ' The shared recordset is closed before the results are derived, so the cursor must
            ' not be used after this point.
            glbSnapShot.Close()
            ' The advance and regular parcelas are added, and the amounts from locVerba1329 are
            ' subtracted. For example, 300 + 500 - 200 gives 600.
            Glbvl13sCalculado = locValorParcela13sAdto + locValorParcela13s - locValorParcelas13sAPos
            ' The média figure is built the same way, from the média advance, the média parcelas
            ' and the locVerba1339 amounts.
            Glbvl13sMediaCalculado = locValorParcela13sMedAdto + locValorParcela13sMed - locValorParcelas13sMedPos
            '*****************************************************************************************
        End If
    End Sub
End Module
