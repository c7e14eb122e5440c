' Computes the RAIS advance amount for the current employee contract. It reads the financial
' ledger joined to RaisVerbaTopico and keeps topic 2 rows of calculation type 5 within
' LocDtInicio..LocDtFim, or type 9 rows when no type 5 row exists. It sums their monthly values,
' with each row's sign set by its operation and correction flags. The sum accumulates in
' locVlAdDecimo and is then added to locVlTotal. It relies on state set beforehand: locAnoBase,
' the ledger table name in locFichaFinanceiraRAIS, the current snpFunc row, the period dates and
' locArrayCategoria.
Option Strict Off
Option Explicit On

Imports SUControls.modSUControls
Imports SULibrary.modSULIB
Imports modFixedString
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum


Imports VBLibrary.VB6Defaults
Imports VBLibrary.VB6Methods
Imports VBLibrary.SystemCompat
Imports VBLibrary.Support
Imports SULibrary
Imports GP.Comum

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Xml.Serialization

Imports VBLibrary
Imports VBLibrary.modGlobal

Partial Public Class clrAtualizacaoRotinas
    Inherits SUControlador


    ''' <summary>
    ''' locVlAdDecimo is not reset in this routine, so the sum is added to whatever value it holds
    ''' on entry.
    ''' </summary>
    Private Sub ApuraAdiantamentoRais()
        '================================================================================
        '- Monta SQL para leitura dos arquivos do RAIS.
        '--------------------------------------------------------------------------------
        locSQL = "SELECT " & _
                 "TpCalculo, "

        locSQL = locSQL & " dtCompetencia, dtPagamento, sqHabilitacao, "
        locSQL = locSQL & " inRetificacao, vlMensal, vlIntegral, qtMensal, qtIntegral, vlComplemento,"

        ' The ledger table name comes from locFichaFinanceiraRAIS, so every ledger column is
        ' qualified through that variable; cdVerbaOrigem is read later to skip certain source
        ' entries.
        locSQL = locSQL & " " & locFichaFinanceiraRAIS & ".cdVerba, " & locFichaFinanceiraRAIS & ".CdVerbaOrigem, " & locFichaFinanceiraRAIS & ".CdVerbadestino, "
        locSQL = locSQL & " RaisVerbaTopico.cdTopico,RaisVerbaTopico.cdsubTopico,RaisVerbaTopico.InOperacao, RaisVerbaTopico.nrMes "

        locSQL = locSQL & " From " & locFichaFinanceiraRAIS & ", RaisVerbaTopico"
        ' Both tables are restricted to the base year in locAnoBase and joined on cdVerba, so a
        ' ledger entry appears once for each topic row mapped to its verba in that year.
        locSQL = locSQL & " Where " & _
                          "(RaisVerbaTopico.dtAnoBase = " & locAnoBase & ")"
        locSQL = locSQL & _
                 "   and (year(" & locFichaFinanceiraRAIS & ".dtCompetencia) = " & locAnoBase & ")"
        ' Registration and contract values are concatenated from the current snpFunc row; the
        ' parenthesis opened here closes after the sqContrato condition.
        locSQL = locSQL & _
                 "   and (" & locFichaFinanceiraRAIS & ".cdmatricula = " & snpFunc("cdMatricula").Value
        locSQL = locSQL & _
                 "   and  " & locFichaFinanceiraRAIS & ".sqcontrato = " & snpFunc("sqContrato").Value & ")"
        locSQL = locSQL & _
                 "   and (" & locFichaFinanceiraRAIS & ".cdVerba = RaisVerbaTopico.cdVerba)"

        ' Only rows with a positive sqHabilitacao are read.
        locSQL = locSQL & _
                 " AND (sqHabilitacao > 0)"

        ' On failure the mouse pointer is restored and the routine exits without touching
        ' locVlAdDecimo or locVlTotal.
        If Not supCreateRecordset(locSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.Leitura, glbPlataforma, snpFicha) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpFicha.EOF Then
            ' The filter uses #mm/dd/yyyy# date literals, so both period dates are formatted month
            ' first.
            glbSQL = "  (cdTopico = 2) "
            glbSQL = glbSQL & _
                     "  and (tpCalculo = 5)"
            glbSQL = glbSQL & _
                     "  and (dtCompetencia between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "

            snpFicha.Filter = glbSQL

            ' Opening a snapshot from the filtered recordset applies the filter; MoveLast then
            ' MoveFirst populate it before the loop starts at the first row.
            snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
            If Not snpWk.EOF Then
                snpWk.MoveLast(0)
                snpWk.MoveFirst()
            End If

            ' Falls back to calculation type 9 only when the period has no type 5 row; the empty
            ' type 5 snapshot is closed before being replaced.
            If snpWk.EOF Then
                snpWk.Close()
                glbSQL = "  (cdTopico = 2) "
                glbSQL = glbSQL & _
                         "  and (tpCalculo = 9)"
                glbSQL = glbSQL & _
                         "  and (dtCompetencia between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#) "

                snpFicha.Filter = glbSQL

                snpWk = snpFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                If Not snpWk.EOF Then
                    snpWk.MoveLast(0)
                    snpWk.MoveFirst()
                End If
            End If


            If Not snpWk.EOF Then
                ' The sign defaults to plus and becomes minus only when inOperacao is exactly "-";
                ' a null inOperacao keeps plus.
                While Not snpWk.EOF
                    '- Inicializa o indicador de operação (soma / subtrai)
                    locOperacao.Value = "+"
                    If Not IsNull(snpWk("inOperacao").Value) Then
                        If snpWk("inOperacao").Value = "-" Then
                            locOperacao.Value = "-"
                        End If
                    End If
                    '
                    '- RETIFICACAO
                    If snpWk("inRetificacao").Value <> "B" Then

                        'ModoPrevidencia
                        loccdVerba = snpWk("cdverbaOrigem").Value
                        If loccdVerba <> 0 Then
                            Select Case loccdVerba
                                ' Rows whose source verba is in this list jump to Proximo. This
                                ' skips the category handling and the accumulation, but the month
                                ' is still recorded and the cursor still advances.
                                Case 1138, 1139, 1111, 1113, 1116, 1136, 1137

                                    GoTo Proximo
                            End Select
                        End If

                        '- Inicializa o tipo de categoria como sendo folha.
                        locTpCategoria.Value = "F"
                        '- Carrega o vetor com a categoria da verba que estiver sendo processada.
                        locTpCategoria.Value = locArrayCategoria(snpWk("cdVerba").Value).Value

                        ' The category comes from locArrayCategoria, indexed by cdVerba. For P and
                        ' V, a "D" correction inverts the sign; for D, a "C" correction does. For
                        ' example, inOperacao "+" with category P and inRetificacao "D" gives "-",
                        ' so a vlMensal of 100 lowers locVlAdDecimo from 500 to 400. Other
                        ' categories, and rows flagged "B", keep the sign from inOperacao.
                        Select Case locTpCategoria.Value
                            '- Verba é de provento ?
                            Case "P"
                                '- Alguma retificação ?
                                If snpWk("inRetificacao").Value = "D" Then
                                    '- Inverte o operador
                                    If locOperacao.Value = "-" Then
                                        locOperacao.Value = "+"
                                    Else
                                        locOperacao.Value = "-"
                                    End If
                                End If
                            Case "D"
                                '- Alguma retificação ?
                                If snpWk("inRetificacao").Value = "C" Then
                                    '- Inverte o operador
                                    If locOperacao.Value = "+" Then
                                        locOperacao.Value = "-"
                                    Else
                                        locOperacao.Value = "+"
                                    End If
                                End If
                            Case "V"
                                '- Alguma retificação ?
                                If snpWk("inRetificacao").Value = "D" Then
                                    '- Inverte o operador
                                    If locOperacao.Value = "-" Then
                                        locOperacao.Value = "+"
                                    Else
                                        locOperacao.Value = "-"
                                    End If
                                End If
                        End Select
                    End If
                    '
                    If snpWk("nrMes").Value = 0 Then 'As demais verbas são somadas para pegar o adiantamento referente a todo o ano
                        '- Subtrai da composição
                        If locOperacao.Value = "-" Then
                            ' A topic row with nrMes 0 applies to every month, so the entry's
                            ' value always enters the sum.
                            locVlAdDecimo -= snpWk("vlMensal").Value
                        Else
                            '- Soma da composição
                            locVlAdDecimo += snpWk("vlMensal").Value
                        End If
                    ElseIf snpWk("nrMes").Value = Month(snpWk("DtCompetencia").Value) Then
                        '- Subtrai da composição
                        If locOperacao.Value = "-" Then
                            ' A nonzero nrMes counts only entries whose competence month equals
                            ' it: nrMes 3 includes a March entry and ignores an April one.
                            locVlAdDecimo -= snpWk("vlMensal").Value
                        Else
                            '- Soma da composição
                            locVlAdDecimo += snpWk("vlMensal").Value
                        End If
                    End If
Proximo:
                    ' Every row reaches this line, including skipped ones, so after the loop it
                    ' holds the month of the last row in snapshot order.
                    locDtMesAdDecimo = Month(snpWk("DtCompetencia").Value)
                    '
                    '- Pega o próximo registro.
                    snpWk.MoveNext()
                End While
            End If

            '- Monta a linha de ganhos
            locVlTotal += locVlAdDecimo

            ' The sum is added to locVlTotal and snpWk is closed only when the main query returned
            ' rows.
            snpWk.Close()
        End If

    End Sub


End Class
