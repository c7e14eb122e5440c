' Totals one revenue-nature group of the shared recordset snpAcumulado into accumulator fields
' declared outside this method, then puts the cursor back where it started. From the current row
' it reads forward while each row's nature code, cut to the level of the requested code, still
' equals that code. When PorFonteRecurso is set, a change of resource source also ends the group,
' and with PorCodigoAplicacao so does an application code different from AplicacaoAnterior, which
' must already hold the expected value before the call. chkNaturezaReceita picks which columns are
' summed: collected amounts and their deductions, or month and year amounts with optional refunds.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports VB = Microsoft.VisualBasic

Imports SUAppCore

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports Torravo.DAO
Imports Torravo.DAO.Util
Imports CP.ExportadorStimulsoft.DadosExportadorStimulsoft
Imports CP.ExportadorStimulsoft

Partial Public Class frmBalanceteReceita
    Inherits SUControls.SUForm

    ''' <summary>
    ''' The row's cdNaturezaReceita is cut by fugRetornaCdNaturezaReceitaDespesaAteNivel to the
    ''' level count that fugRetornaQtdNiveisNatureza gives for parcdNaturezaReceita, so every deeper
    ''' code under the requested one falls into the same group.
    ''' </summary>
    Private Sub totalizaNivelMensal(ByVal parcdNaturezaReceita As String)

        '----------------------------------------------------------------------------------
        'Inicializar Variáveis
        '----------------------------------------------------------------------------------

        locvlMes = 0
        ' Every total is reset first so the fields hold only this group's sums, even when an
        ' earlier call left values in them.
        locVlAno = 0
        locvlPrevisto = 0
        locVlRestituidoMes = 0
        locVlRestituidoAno = 0
        locVlReceitaLiquida = 0
        ' -1 stays as the source when the recordset is already at EOF, because then no row is
        ' read.
        locFonteRecurso = -1
        locVlRenuncia = 0
        locVlRestituicao = 0
        locVlDescConcedido = 0
        locvlArrecadado = 0
        locVlCompensacao = 0
        locVlOutrasDeducoes = 0
        locVlFUNDEB = 0
        locVlRetificacao = 0

        ' At EOF nothing is read or moved, and all totals stay zero.
        If Not snpAcumulado.EOF Then

            ' The first row's source becomes the group key, so the fonte-based loops below always
            ' accept their first row on that test.
            locFonteRecurso = snpAcumulado("cdFonteRecurso").Value

            Dim loc_aPosicao As Byte() = VBLibrary.VB6Support.CloneArray6(Of Byte)(snpAcumulado.Bookmark, False)

            If PorFonteRecurso Then

                If PorCodigoAplicacao Then

                    ' The test runs before each pass, including the first, so a first row whose
                    ' nature prefix already differs adds nothing. Example: rows A (match,
                    ' cdReceita 0), B (match, cdReceita 7, ArrecadadoNoAno 100), C (other prefix):
                    ' A is stepped over, B adds 100, and the loop stops on C without reading it.
                    Do Until (fugRetornaCdNaturezaReceitaDespesaAteNivel(snpAcumulado("cdNaturezaReceita").Value, fugRetornaQtdNiveisNatureza(parcdNaturezaReceita), True) <> parcdNaturezaReceita Or locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value Or AplicacaoAnterior <> snpAcumulado("cdAplicacao").Value)

                        ' Rows with cdReceita of zero or less still belong to the group and are
                        ' moved past, but add nothing to any total.
                        If snpAcumulado("cdReceita").Value > 0 Then

                            ' With the box checked (value 1), the collected amount and each
                            ' deduction column are summed. Every IsNull guard turns a database
                            ' null into 0, so a missing value counts as nothing instead of
                            ' breaking the sum.
                            If chkNaturezaReceita.Value = 1 Then
                                locvlPrevisto = locvlPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                                locvlArrecadado = locvlArrecadado + If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                                locVlRenuncia = locVlRenuncia + If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                                locVlDescConcedido = locVlDescConcedido + If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                                locVlCompensacao = locVlCompensacao + If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                                locVlOutrasDeducoes = locVlOutrasDeducoes + If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                                locVlFUNDEB = locVlFUNDEB + If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                                locVlRetificacao = locVlRetificacao + If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                                locVlRestituicao = locVlRestituicao + If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)
                            Else

                                locvlPrevisto = locvlPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                                locvlMes = locvlMes + If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)
                                locVlAno = locVlAno + If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)

                                ' Refund columns are summed only when chkListarRestituicao is
                                ' checked; otherwise both refund totals and the net revenue stay
                                ' at zero.
                                If chkListarRestituicao.Value = 1 Then

                                    locVlRestituidoMes = locVlRestituidoMes + If(IsNull(snpAcumulado("restituidonomes").Value), 0, snpAcumulado("restituidonomes").Value)
                                    locVlRestituidoAno = locVlRestituidoAno + If(IsNull(snpAcumulado("RestituidoNoAno").Value), 0, snpAcumulado("RestituidoNoAno").Value)

                                    ' Net revenue is recomputed after every row from the running
                                    ' totals, so after the last row it is the group's year total
                                    ' minus its refunds. Example: ArrecadadoNoAno 100 and 50 with
                                    ' RestituidoNoAno 10 and 5 gives 150 - 15 = 135.
                                    locVlReceitaLiquida = locVlAno - locVlRestituidoAno

                                End If
                            End If
                        End If

                        ' Moving on before the EOF test matters, because the Do Until condition
                        ' reads fields of the current row and those cannot be read once the cursor
                        ' is past the last row.
                        snpAcumulado.MoveNext()

                        If snpAcumulado.EOF Then
                            Exit Do
                        End If

                    Loop

                Else

                    ' Grouping by source without application codes ends the group at the first row
                    ' whose nature prefix or resource source changes.
                    Do Until (fugRetornaCdNaturezaReceitaDespesaAteNivel(snpAcumulado("cdNaturezaReceita").Value, fugRetornaQtdNiveisNatureza(parcdNaturezaReceita), True) <> parcdNaturezaReceita Or locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value)

                        If PorCodigoAplicacao AndAlso Not (AplicacaoAnterior = snpAcumulado("cdAplicacao").Value Or locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value) Then
                            Exit Do
                        End If

                        ' The same zero-code rule as in the application branch applies: such rows
                        ' are moved past without adding to the totals.
                        If snpAcumulado("cdReceita").Value > 0 Then
                            ' The column choice is identical to the application branch, so both
                            ' layouts give comparable totals.
                            If chkNaturezaReceita.Value = 1 Then
                                locvlPrevisto = locvlPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                                locvlArrecadado = locvlArrecadado + If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                                locVlRenuncia = locVlRenuncia + If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                                locVlDescConcedido = locVlDescConcedido + If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                                locVlCompensacao = locVlCompensacao + If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                                locVlOutrasDeducoes = locVlOutrasDeducoes + If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                                locVlFUNDEB = locVlFUNDEB + If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                                locVlRetificacao = locVlRetificacao + If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                                locVlRestituicao = locVlRestituicao + If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)
                            Else

                                locvlPrevisto = locvlPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                                locvlMes = locvlMes + If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)
                                locVlAno = locVlAno + If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)

                                If chkListarRestituicao.Value = 1 Then
                                    locVlRestituidoMes = locVlRestituidoMes + If(IsNull(snpAcumulado("restituidonomes").Value), 0, snpAcumulado("restituidonomes").Value)
                                    locVlRestituidoAno = locVlRestituidoAno + If(IsNull(snpAcumulado("RestituidoNoAno").Value), 0, snpAcumulado("RestituidoNoAno").Value)

                                    ' As above, the net figure is year collected minus year
                                    ' refunded over the rows read so far.
                                    locVlReceitaLiquida = locVlAno - locVlRestituidoAno

                                End If

                            End If
                        End If

                        snpAcumulado.MoveNext()

                        ' The EOF exit protects the loop condition, which reads cdNaturezaReceita
                        ' and cdFonteRecurso from the current row.
                        If snpAcumulado.EOF Then
                            Exit Do
                        End If

                    Loop
                End If

            Else

                ' Without source grouping only the nature prefix bounds the group, so rows with
                ' different resource sources under the same code are summed together.
                Do Until fugRetornaCdNaturezaReceitaDespesaAteNivel(snpAcumulado("cdNaturezaReceita").Value, fugRetornaQtdNiveisNatureza(parcdNaturezaReceita), True) <> parcdNaturezaReceita

                    ' Zero-code rows are moved past here too, keeping the three loops consistent.
                    If snpAcumulado("cdReceita").Value > 0 Then
                        If chkNaturezaReceita.Value = 1 Then
                            locvlPrevisto = locvlPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                            locvlArrecadado = locvlArrecadado + If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                            locVlRenuncia = locVlRenuncia + If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                            locVlDescConcedido = locVlDescConcedido + If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                            locVlCompensacao = locVlCompensacao + If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                            locVlOutrasDeducoes = locVlOutrasDeducoes + If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                            locVlFUNDEB = locVlFUNDEB + If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                            locVlRetificacao = locVlRetificacao + If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                            locVlRestituicao = locVlRestituicao + If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)
                        Else

                            locvlPrevisto = locvlPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                            locvlMes = locvlMes + If(IsNull(snpAcumulado("ArrecadadoNoMes").Value), 0, snpAcumulado("ArrecadadoNoMes").Value)
                            locVlAno = locVlAno + If(IsNull(snpAcumulado("ArrecadadoNoAno").Value), 0, snpAcumulado("ArrecadadoNoAno").Value)

                            If chkListarRestituicao.Value = 1 Then
                                locVlRestituidoMes = locVlRestituidoMes + If(IsNull(snpAcumulado("restituidonomes").Value), 0, snpAcumulado("restituidonomes").Value)
                                locVlRestituidoAno = locVlRestituidoAno + If(IsNull(snpAcumulado("RestituidoNoAno").Value), 0, snpAcumulado("RestituidoNoAno").Value)
                                ' The net value holds only when refunds are listed; otherwise it
                                ' stays at the zero set on entry.
                                locVlReceitaLiquida = locVlAno - locVlRestituidoAno

                            End If

                        End If
                    End If

                    snpAcumulado.MoveNext()

                    ' The EOF exit is needed for the same reason as in the other loops: the
                    ' condition reads cdNaturezaReceita from the current row.
                    If snpAcumulado.EOF Then
                        Exit Do
                    End If

                Loop

            End If

            ' The cursor goes back to the group's first row while the totals stay in the fields,
            ' so the caller reads the sums and then moves through the same rows itself.
            snpAcumulado.Bookmark = VBLibrary.VB6Support.CloneArray6(Of Byte)(loc_aPosicao, False)

        End If

    End Sub

End Class
