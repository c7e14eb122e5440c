' Totals an empenho's movement values for the position screen, as two signed sums read from the
' MOVIMENTO table. subBuscarValores builds and runs two aggregate queries on the same filters
' (empenho number, unidade gestora, idEmpenho, year and an optional subempenho), one after the
' other through the same recordset variable. The results come back through the ByRef parameters
' parValorFinanceiro and parValorRetido. The option text in txtTipoOpcao changes the subempenho
' filter in both queries.
Imports SULibrary.modFuncoesData
Imports SUControls.SUToolBar.SUToolBar
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SUControls
Imports modFuncoesString = SULibrary.modFuncoesString
Imports modRotinas = SULibrary.modRotinas


Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUForm

    ''' <summary>
    ''' The number is read from txtnrEmpenho, not from parEmpenho. If the first recordset cannot be
    ''' opened, both outputs keep the values the caller passed in. If the second cannot be opened,
    ''' only parValorRetido does.
    ''' </summary>
    Private Sub subBuscarValores(ByRef parValorFinanceiro As Decimal, ByRef parValorRetido As Decimal,
                           parEmpenho As String,
                           parUG As Integer, parSubempenho As Integer,
                           parDataEmissao As Integer, paridEmpenho As Int16)
        Dim strSQL As String = ""
        Dim strEmpenho As String = ""
        Dim rsMovimento As DAORecordset = Nothing

        Try

            'TRATA EMPENHO COM TAMANHO VARIAVEL 
            strEmpenho = VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text)

            ' Financial total of movements with no retention (cdRetencao = 0) and a positive
            ' value. Types 453 and 827 add and the other selected types subtract, so a 453 of 100
            ' and a 454 of 30 give 70.
            strSQL = "SELECT SUM(CASE "
            strSQL += "    WHEN cdTipoMovimento IN (445, 453, 827) THEN M.VLMOVIMENTO "
            strSQL += "    ELSE m.vlMovimento * -1"
            strSQL += "  END) AS SOMAVALOR"
            strSQL += " FROM MOVIMENTO M"
            strSQL += " WHERE  M.cdHistoricoSistema NOT IN (455, 456, 464, 465, 512, 513)"
            strSQL += "       AND M.vlmovimento > 0"
            strSQL += "       AND M.cdTipoMovimento IN (453,454,824,827)"
            strSQL += "       AND M.cdRetencao = 0"
            strSQL += "       AND M.nrEmpenho = " & modFuncoesString.funSQLAjustaString(strEmpenho)
            strSQL += "       AND M.cdUnidadeGestora = " & VB6Methods.Str6(parUG)
            strSQL += "       AND M.idEmpenho = " & paridEmpenho


            ' For "Posição Empenho Extra" only sequence 0 with idEmpenho 2 is counted. Otherwise a
            ' subempenho of 0 or 9999 adds no filter, so every sequence of the empenho is summed.
            If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                strSQL += "       AND idEmpenho = 2 "
                strSQL += "       AND M.nrSequenciaSubempenho = 0 "
            Else
                If (parSubempenho > 0 And parSubempenho <> 9999) Then
                    strSQL += "       AND M.nrSequenciaSubempenho = " & parSubempenho
                End If
            End If

            strSQL += "       AND M.dtAnoEmissao = " & parDataEmissao

            ' On failure the mouse pointer is reset before leaving, because the routine returns
            ' early.
            If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                        TipoRecordset.parLeitura, glbPlataforma, rsMovimento) Then
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            With rsMovimento
                If Not rsMovimento.EOF Then
                    'TORRAVO-566
                    parValorFinanceiro = If(modRotinas.IsNull(rsMovimento("SomaValor").Value), 0, rsMovimento("SomaValor").Value)
                Else
                    parValorFinanceiro = 0
                End If

            End With
            ' Closed here because the same variable is opened again for the second query.
            rsMovimento.Close()

            ' Retained total: only history codes 455 and 456 with cdRetencao > 0. The first query
            ' excludes those codes, so no row counts in both sums. There is no vlMovimento > 0
            ' filter here.
            strSQL = "SELECT SUM(CASE "
            strSQL += "    WHEN cdTipoMovimento IN (445, 453, 827) THEN M.vlMovimento "
            strSQL += "    ELSE m.vlMovimento * -1 "
            strSQL += "  END) AS SOMAVALOR"
            strSQL += " FROM MOVIMENTO M "
            strSQL += " WHERE   M.cdhistoricosistema IN (455,456) "
            strSQL += "        AND M.CDTIPOMOVIMENTO IN (453, 454)"
            strSQL += "        AND M.NREMPENHO = " & modFuncoesString.funSQLAjustaString(strEmpenho)
            strSQL += "        AND M.cdRetencao > 0 "
            strSQL += "        AND M.cdUnidadeGestora = " & VB6Methods.Str6(parUG)
            strSQL += "        AND M.idEmpenho = " & paridEmpenho

            ' Same subempenho rule as the first query, so both totals cover the same set of
            ' sequences.
            If txtTipoOpcao.Text = "Posição Empenho Extra" Then
                strSQL += "        AND M.nrSequenciaSubempenho = 0 "
                strSQL += "        AND idEmpenho = 2 "
            Else
                If (parSubempenho > 0 And parSubempenho <> 9999) Then
                    strSQL += "       AND M.nrSequenciaSubempenho = " & parSubempenho
                End If
            End If

            strSQL += "        AND M.dtAnoEmissao = " & parDataEmissao

            If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                TipoRecordset.parLeitura, glbPlataforma, rsMovimento) Then
                VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            With rsMovimento

                If Not rsMovimento.EOF Then ' 132639 - correção da posição do empenho para exibir o valor mesmo 
                    parValorRetido = If(modRotinas.IsNull(rsMovimento("SomaValor").Value), 0, rsMovimento("SomaValor").Value)
                Else
                    parValorRetido = 0

                End If


            End With
            rsMovimento.Close()
        Catch ex As Exception
            ' Any exception zeroes both outputs, which also discards a financial total already
            ' read.
            parValorFinanceiro = 0
            parValorRetido = 0
        End Try

    End Sub

End Class
