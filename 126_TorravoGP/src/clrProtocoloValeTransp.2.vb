' Prints a summary of transport-voucher totals per functional indicator, and keeps the screen's
' option checkboxes consistent with each other. ImprimeResumoPorIndicador reads the class-level
' matrix glfResumoGeralLotacao, keeps only the sequences listed in IndicadorFuncionalSequencia for
' the indicator typed in mskcdIndicadorFuncional, and sends fixed-width lines to supImprimeLinha.
' It prints subtotals whenever the sequence or the company changes. It shares glfEmp, glfImprime,
' glfTotalGeral, glfTotalQtd and related fields with the rest of the class, so the matrix must be
' filled before the summary is printed. The click and leave handlers enable, clear or validate
' dependent controls, and pass any exception to supTrataErro.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SUControls
Imports GP.Comum

Partial Public Class clrProtocoloValeTransp
Inherits SULibrary.SUControlador

    ''' <summary>
    ''' When this box is unchecked, ImprimeResumoPorIndicador returns at once for any call that
    ''' names a specific sequence, so only the full summary is printed.
    ''' </summary>
    Public WithEvents chkPorQuebra As SUControls.ISUCheckBox
    ''' <summary>
    ''' Its text is passed through Val to give the cdIndicador filter for the sequence query, so
    ''' non-numeric text filters on indicator 0.
    ''' </summary>
    Public WithEvents mskcdIndicadorFuncional As SUControls.ISUMask
    ''' <summary>
    ''' Cleared at the start of each summary run.
    ''' </summary>
    Public WithEvents ListTarifa As SUControls.ISUListBox
    Public WithEvents chkEmpresa As SUControls.ISUCheckBox
    Public WithEvents FraEmpresa As SUControls.ISUFrame
    Public WithEvents lbldsOrganograma As SUControls.ISULabel
    Public WithEvents trgEmpresa As SUControls.ISUGrid
    Public WithEvents trgLotacao As SUControls.ISUGrid
    Public WithEvents chkFalta As SUControls.ISUCheckBox
    Public WithEvents chkFerias As SUControls.ISUCheckBox
    Public WithEvents chkImprimeresumo As SUControls.ISUCheckBox
    Public WithEvents chkSomente As SUControls.ISUCheckBox
    Public WithEvents chkResumoEmp As SUControls.ISUCheckBox
    Public WithEvents chkInFuncional As SUControls.ISUCheckBox
    Public WithEvents mskcdGrupoIndicador As SUControls.ISUMask

    ''' <summary>
    ''' pseq empty prints the full summary on a new page with price, value and employee columns;
    ''' pseq set prints only that sequence with the voucher-count column. Matrix rows used: 1
    ''' tariff, 2 voucher quantity, 3 company, 4 line, 5 sequence, 6 and 7 employee counts. Each
    ''' matrix column is one detail line.
    ''' </summary>
    Private Sub ImprimeResumoPorIndicador(pseq As Object)
        Dim rs As DAORecordset
        ' Two levels of subtotal are kept: the ...Empresa fields are reset at each company or
        ' sequence break, and the fields without that suffix are reset only at a sequence break.
        ' The ...Linha pair is never reset and feeds the grand-total line.
        Dim glfTotalFuncionaisIndQTitular As Double, glfTotalFuncionaisIndAMais As Double
        Dim glfTotalFuncionaisIndQTitularLinha As Double, glfTotalFuncionaisIndAMaisLinha As Double
        Dim glfTotalFuncionaisIndQTitularTotal As Double, glfTotalFuncionaisIndAMaisTotal As Double
        Dim glfTotalFuncionaisIndQTitularEmpresa As Double, glfTotalFuncionaisIndAMaisEmpresa As Double
        Dim glfTotalFuncionaisIndQTitularTotalEmpresa As Double, glfTotalFuncionaisIndAMaisTotalEmpresa As Double
        Dim glfLotPesq As String = ""
        Dim iCntSeq As Object
        Dim strsql As String
        Dim iCnt As Object
        Dim glfEmp2 As Short
        Dim iFlag As Short

        Try

            ' Not applies to the whole comparison, so a per-sequence call prints only when
            ' chkPorQuebra is checked.
            If (Not chkPorQuebra.Value = 1) And pseq <> "" Then
                Exit Sub
            End If

            ' iFlag keeps its default of 0 unless at least one column has a non-blank sequence and
            ' a positive quantity. Otherwise nothing is printed, not even the header.
            For iCnt = 1 To UBound6(glfResumoGeralLotacao, 2)
                If Trim(CStr(glfResumoGeralLotacao(5, iCnt))) <> "" AndAlso glfResumoGeralLotacao(2, iCnt) > 0 Then
                    iFlag = -1
                    Exit For
                End If
            Next iCnt
            If iFlag = 0 Then
                Exit Sub
            End If

            ' The query only sets the order and membership of sequences. The printed data comes
            ' from the matrix, and matrix sequences missing from this table are skipped.
            strsql = "SELECT *" _
                & vbNewLine & "                    FROM IndicadorFuncionalSequencia" _
                & vbNewLine & "                    WHERE IndicadorFuncionalSequencia.cdIndicador = " & Val(mskcdIndicadorFuncional.Text)
            If pseq <> "" Then
                strsql = strsql & " AND nrSequencia = " & Val(pseq)
            End If
            strsql = strsql & " ORDER BY nrSequencia"

            ' If creating the recordset fails or returns no rows, the method leaves before
            ' clearing ListTarifa or resetting the totals.
            If Not supCreateRecordset(strsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                Exit Sub
            End If

            ListTarifa.Clear()
            glfTotalGeral = 0
            glfTotalQtd = 0

            ' Only the full summary forces a page break. A per-sequence block continues on the
            ' current page.
            If pseq = "" Then
                supNovaPagina()
            End If

            strsql = String6(141, "_")
            supImprimeLinha(strsql, "")

            If pseq <> "" Then
                strsql = "RESUMO DO INDICADOR FUNCIONAL                                                                                  VALES                         "
            Else
                strsql = "RESUMO POR INDICADOR FUNCIONAL                                                                        PREÇO    VALES        VALOR Nr.Funcion."
            End If
            supImprimeLinha(strsql, "")

            If pseq <> "" Then
                strsql = "       "
                strsql = strsql & String6(24, " ") & "              EMPRESA                        LINHA                             NO MES                         "
            Else
                strsql = "       "
                strsql = strsql & String6(24, " ") & "              EMPRESA                        LINHA                      TARIFA NO MES        TOTAL linha/Geral"
            End If
            supImprimeLinha(strsql, "")

            strsql = String6(141, "_")
            supImprimeLinha(strsql, "")

            ' For each sequence row the whole matrix is scanned again. Output therefore follows
            ' nrSequencia order, and within a sequence it follows the matrix column order.
            Do While rs.EOF = False
                For iCnt = 1 To UBound6(glfResumoGeralLotacao, 2)
                    If rs![nrSequencia].Value = glfResumoGeralLotacao(5, iCnt) AndAlso glfResumoGeralLotacao(2, iCnt) > 0 Then
                        ' glfLotPesq holds the sequence last printed. Comparing it with the string
                        ' form of row 5 detects a sequence break. The empty starting value means
                        ' no subtotal is printed before the first group.
                        If glfLotPesq <> glfResumoGeralLotacao(5, iCnt) Then
                            If glfLotPesq <> "" Then
                                If pseq = "" Then
                                    ' In the full layout the subtotal columns line up with the
                                    ' detail columns: vouchers, value, then the row-7 count and
                                    ' the row-6 count. The ...AMaisTotal... fields hold row 7 sums
                                    ' and the ...QTitularTotal... fields hold row 6 sums.
                                    strsql = String6(85, " ") & "Total EMPRESA......       " & Format6(Format6(glfTotalFuncionaisIndQTitularEmpresa, "#,##0", 0, 0), "@@@@@", 0, 0) & " " & Format6(Format6(glfTotalFuncionaisIndAMaisEmpresa, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndAMaisTotalEmpresa, "###0", 0, 0), "@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndQTitularTotalEmpresa, "###0", 0, 0), "@@@@", 0, 0)
                                    supImprimeLinha(strsql, "")
                                    strsql = String6(85, " ") & "Total IN.FUNC......       " & Format6(Format6(glfTotalFuncionaisIndQTitular, "#,##0", 0, 0), "@@@@@", 0, 0) & " " & Format6(Format6(glfTotalFuncionaisIndAMais, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndAMaisTotal, "###0", 0, 0), "@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndQTitularTotal, "###0", 0, 0), "@@@@", 0, 0)
                                    supImprimeLinha(strsql, "")
                                Else
                                    strsql = String6(85, " ") & "Total EMPRESA......       " & Format6(Format6(glfTotalFuncionaisIndQTitularEmpresa, "#,##0", 0, 0), "@@@@@", 0, 0) & " "
                                    supImprimeLinha(strsql, "")
                                    strsql = String6(85, " ") & "Total IN.FUNC......       " & Format6(Format6(glfTotalFuncionaisIndQTitular, "#,##0", 0, 0), "@@@@@", 0, 0) & " "
                                    supImprimeLinha(strsql, "")
                                End If
                                strsql = ""
                                supImprimeLinha(strsql, "")
                                ' All eight accumulators are cleared here, so the next sequence
                                ' starts from zero at both the company and the indicator level.
                                glfTotalFuncionaisIndAMais = 0
                                glfTotalFuncionaisIndQTitular = 0
                                glfTotalFuncionaisIndQTitularTotal = 0
                                glfTotalFuncionaisIndAMaisTotal = 0
                                glfTotalFuncionaisIndQTitularEmpresa = 0
                                glfTotalFuncionaisIndAMaisEmpresa = 0
                                glfTotalFuncionaisIndQTitularTotalEmpresa = 0
                                glfTotalFuncionaisIndAMaisTotalEmpresa = 0
                            End If
                            glfLotPesq = glfResumoGeralLotacao(5, iCnt)
                            glbItemSelect = CStr(glfLotPesq & "-" & BuscaDescricao2("IndicadorFuncionalSequencia", Val(mskcdIndicadorFuncional.Text), "cdIndicador", glfLotPesq, "nrSequencia", "dsSequencia"))
                            ' The description is cut to 44 characters and padded back to 44, plus
                            ' a separator, so the company column always starts at position 46. For
                            ' example, "3-CENTRO" becomes 8 characters followed by 36 spaces and
                            ' one more space.
                            glfImprime = Mid(Trim(CStr(glbItemSelect)), 1, 44) & Space(44 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 44))) & " "
                            glfLotPesq = glfResumoGeralLotacao(5, iCnt)
                            ' Setting glfEmp to 0 makes the company test below treat the first
                            ' company of a new sequence as a change, without printing a second
                            ' company subtotal.
                            glfEmp = 0
                        Else
                            glfImprime = Space(45)
                        End If

                        ' A company break depends on matrix columns of the same company being next
                        ' to each other. If a company reappears after another company within one
                        ' sequence, it gets a new header and a separate subtotal.
                        If glfEmp <> glfResumoGeralLotacao(3, iCnt) Then
                            If glfEmp <> 0 Then
                                If pseq = "" Then
                                    strsql = String6(85, " ") & "Total EMPRESA......       " & Format6(Format6(glfTotalFuncionaisIndQTitularEmpresa, "#,##0", 0, 0), "@@@@@", 0, 0) & " " & Format6(Format6(glfTotalFuncionaisIndAMaisEmpresa, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndAMaisTotalEmpresa, "###0", 0, 0), "@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndQTitularTotalEmpresa, "###0", 0, 0), "@@@@", 0, 0)
                                    supImprimeLinha(strsql, "")
                                Else
                                    strsql = String6(85, " ") & "Total EMPRESA......       " & Format6(Format6(glfTotalFuncionaisIndQTitularEmpresa, "#,##0", 0, 0), "@@@@@", 0, 0)
                                    supImprimeLinha(strsql, "")
                                End If
                                strsql = ""
                                supImprimeLinha(strsql, "")
                                glfTotalFuncionaisIndAMaisEmpresa = 0
                                glfTotalFuncionaisIndQTitularEmpresa = 0
                                glfTotalFuncionaisIndAMaisTotalEmpresa = 0
                                glfTotalFuncionaisIndQTitularTotalEmpresa = 0
                            End If

                            ' nomeEmpresa and NomeLinha1 both receive the sequence from row 5, so
                            ' the names are looked up within the current sequence.
                            glfEmp = glfResumoGeralLotacao(3, iCnt)
                            glbItemSelect = CStr(glfEmp & "-" & nomeEmpresa(glfResumoGeralLotacao(5, iCnt), glfEmp))
                            glfImprime = glfImprime & Mid(Trim(CStr(glbItemSelect)), 1, 30) & Space(30 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30))) & " "
                        Else
                            glfImprime = glfImprime & Space(31)
                        End If

                        glfEmp2 = glfResumoGeralLotacao(4, iCnt)
                        glbItemSelect = CStr(glfEmp2 & "-" & NomeLinha1(glfResumoGeralLotacao(5, iCnt), glfEmp, glfEmp2))
                        glfImprime = glfImprime & Mid(Trim(CStr(glbItemSelect)), 1, 28) & Space(28 - Len6(Mid(Trim(CStr(glbItemSelect)), 1, 28))) & " "

                        ' The voucher value is the tariff times the quantity. For example, a 4.50
                        ' tariff with 22 vouchers gives 99.00, which is added to glfTotalGeral and
                        ' to both value subtotals.
                        glfQtde = glfResumoGeralLotacao(2, iCnt)
                        glfFunc = glfResumoGeralLotacao(6, iCnt)
                        glfFuncPorLinha = glfResumoGeralLotacao(7, iCnt)

                        glfValorTarifa = glfResumoGeralLotacao(1, iCnt)
                        glfValorTarifa = (glfValorTarifa * glfQtde)

                        If pseq = "" Then
                            glfImprime = glfImprime & Format6(glfResumoGeralLotacao(1, iCnt), "#,##0.00", 0, 0) & "  " & Format6(Format6(glfQtde, "#,##0", 0, 0), "@@@@@", 0, 0) & "    " & Format6(Format6(glfValorTarifa, "##,##0.00", 0, 0), "@@@@@@@@@", 0, 0) & "  " & Format6(Format6(glfFuncPorLinha, "###0", 0, 0), "@@@@", 0, 0) & "  " & Format6(Format6(glfFunc, "###0", 0, 0), "@@@@", 0, 0)
                        Else
                            ' The per-sequence layout shows only the voucher quantity. The spaces
                            ' keep it under the VALES heading.
                            glfImprime = glfImprime & "      " & Format6(Format6(glfQtde, "#,##0", 0, 0), "@@@@@", 0, 0) & "                         "
                        End If

                        supImprimeLinha(glfImprime, "")
                        ' glfTotalQtd and glfTotalGeral are reset only at the start of each call,
                        ' so the grand total covers every sequence printed in this call.
                        glfTotalQtd = glfTotalQtd + glfQtde

                        ' Voucher quantity goes into the company and indicator subtotals. Row 6
                        ' and row 7 go into the company, indicator and grand-total employee
                        ' counters in the same crossed pairing used when they are printed.
                        glfTotalFuncionaisIndQTitularEmpresa = glfTotalFuncionaisIndQTitularEmpresa + glfQtde
                        glfTotalFuncionaisIndQTitular = glfTotalFuncionaisIndQTitular + glfQtde
                        glfTotalFuncionaisIndAMaisLinha = glfTotalFuncionaisIndAMaisLinha + glfFunc
                        glfTotalFuncionaisIndQTitularLinha = glfTotalFuncionaisIndQTitularLinha + glfFuncPorLinha

                        glfTotalFuncionaisIndQTitularTotalEmpresa = glfTotalFuncionaisIndQTitularTotalEmpresa + glfFunc
                        glfTotalFuncionaisIndAMaisTotalEmpresa = glfTotalFuncionaisIndAMaisTotalEmpresa + glfFuncPorLinha

                        glfTotalFuncionaisIndQTitularTotal = glfTotalFuncionaisIndQTitularTotal + glfFunc
                        glfTotalFuncionaisIndAMaisTotal = glfTotalFuncionaisIndAMaisTotal + glfFuncPorLinha

                        glfTotalGeral = glfTotalGeral + glfValorTarifa

                        glfTotalFuncionaisIndAMais = glfTotalFuncionaisIndAMais + CDbl(glfValorTarifa)
                        glfTotalFuncionaisIndAMaisEmpresa = glfTotalFuncionaisIndAMaisEmpresa + CDbl(glfValorTarifa)


                        For iCntSeq = 1 To UBound6(glfResumoEmpresa, 2)
                            glfTeste = supEditaMascara(CStr(glfResumoGeralLotacao(5, iCnt)), glfMascaraVale)
                            If glfTeste = "0" Then
                                glfTeste = " "
                            End If
                            If (glfTeste = glfResumoEmpresa(5, iCntSeq)) And (glfResumoGeralLotacao(4, iCnt) = glfResumoEmpresa(4, iCntSeq)) And (glfResumoGeralLotacao(3, iCnt) = glfResumoEmpresa(3, iCntSeq)) Then
                                Exit For
                            End If
                        Next iCntSeq

                    End If
                Next iCnt
                rs.MoveNext()
            Loop
            ' After the loop the last company and sequence still have unprinted subtotals, so they
            ' are printed here and followed by the grand total. These lines use a six-digit
            ' quantity width instead of the five used at earlier breaks.
            If pseq = "" Then
                strsql = String6(85, " ") & "Total EMPRESA......      " & Format6(Format6(glfTotalFuncionaisIndQTitularEmpresa, "##,##0", 0, 0), "@@@@@@", 0, 0) & " " & Format6(Format6(glfTotalFuncionaisIndAMaisEmpresa, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndAMaisTotalEmpresa, "###0", 0, 0), "@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndQTitularTotalEmpresa, "###0", 0, 0), "@@@@", 0, 0)
                supImprimeLinha(strsql, "")
                strsql = String6(85, " ") & "Total IN.FUNC......      " & Format6(Format6(glfTotalFuncionaisIndQTitular, "##,##0", 0, 0), "@@@@@@", 0, 0) & " " & Format6(Format6(glfTotalFuncionaisIndAMais, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndAMaisTotal, "###0", 0, 0), "@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndQTitularTotal, "###0", 0, 0), "@@@@", 0, 0)
                supImprimeLinha(strsql, "")
                strsql = ""
                supImprimeLinha(strsql, "")
                ' The grand-total employee columns use the never-reset ...Linha accumulators: the
                ' row-7 sum first and the row-6 sum second, matching the detail order.
                strsql = String6(85, " ") & "Total Geral........      " & Format6(Format6(glfTotalQtd, "##,##0", 0, 0), "@@@@@@", 0, 0) & " " & Format6(Format6(glfTotalGeral, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndQTitularLinha, "###0", 0, 0), "@@@@", 0, 0) & "  " & Format6(Format6(glfTotalFuncionaisIndAMaisLinha, "###0", 0, 0), "@@@@", 0, 0)
                supImprimeLinha(strsql, "")
            Else
                strsql = String6(85, " ") & "Total EMPRESA......      " & Format6(Format6(glfTotalFuncionaisIndQTitularEmpresa, "##,##0", 0, 0), "@@@@@@", 0, 0)
                supImprimeLinha(strsql, "")
                strsql = String6(85, " ") & "Total IN.FUNC......      " & Format6(Format6(glfTotalFuncionaisIndQTitular, "##,##0", 0, 0), "@@@@@@", 0, 0)
                supImprimeLinha(strsql, "")
                strsql = ""
                supImprimeLinha(strsql, "")
                strsql = String6(85, " ") & "Total Geral........      " & Format6(Format6(glfTotalQtd, "##,##0", 0, 0), "@@@@@@", 0, 0)
                supImprimeLinha(strsql, "")
            End If

            strsql = String6(141, "_")
            supImprimeLinha(strsql, "")

            ' glfQtde is class-level state and is set back to zero so a later caller does not see
            ' the last row's quantity.
            glfQtde = 0
        Finally
            ' The recordset is closed on every exit path, including the early Exit Sub statements
            ' and exceptions, as long as it was created.
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Checking the box shows the selection frame. glfInQuebraVale chooses which grid appears:
    ''' nonzero shows the lotação grid and zero shows the company grid. Unchecking hides and
    ''' disables only the frame, and the grids keep their last state.
    ''' </summary>
    Public Sub chkEmpresa_Click()
        Try
            If chkEmpresa.Value = 1 Then
                FraEmpresa.Visible = True
                FraEmpresa.Enabled = True
                ' The organogram caption is refreshed only for positive values. A negative
                ' glfInQuebraVale still shows the lotação grid but leaves the label as it was.
                If glfInQuebraVale > 0 Then
                    lbldsOrganograma.Caption = CStr(glfCdOrganograma) & " - " & LeituraOrganograma(CStr(glfCdOrganograma))
                End If
                If glfInQuebraVale <> 0 Then
                    trgEmpresa.Visible = False
                    trgEmpresa.Enabled = False
                    trgLotacao.Enabled = True
                    trgLotacao.Visible = True
                Else
                    trgLotacao.Enabled = False
                    trgLotacao.Visible = False
                    trgEmpresa.Visible = True
                    trgEmpresa.Enabled = True
                End If
            Else
                FraEmpresa.Enabled = False
                FraEmpresa.Visible = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the shared field validation when focus leaves the checkbox. Any exception goes to the
    ''' common error handler instead of propagating.
    ''' </summary>
    Public Sub chkFalta_Leave()
        Try
            supValidaCampo(chkFalta)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same leave-time validation for the holidays option.
    ''' </summary>
    Public Sub chkFerias_Leave()
        Try
            supValidaCampo(chkFerias)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Turning the summary off clears and disables all three summary sub-options, so no summary
    ''' variant can stay selected on its own. Turning it back on re-enables only chkSomente and
    ''' chkPorQuebra, so chkResumoEmp stays disabled.
    ''' </summary>
    Public Sub chkImprimeresumo_Click()
        Try
            If chkImprimeresumo.Value = 0 Then
                chkSomente.Value = 0
                chkSomente.Enabled = False

                chkPorQuebra.Value = 0
                chkPorQuebra.Enabled = False

                chkResumoEmp.Value = 0
                chkResumoEmp.Enabled = False
            Else
                chkSomente.Enabled = True
                chkPorQuebra.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Both indicator masks follow this checkbox together, so the indicator code and the group code
    ''' are editable only when it is checked.
    ''' </summary>
    Public Sub chkInFuncional_Click()
        Try
            If chkInFuncional.Value = 1 Then
                mskcdIndicadorFuncional.Enabled = True
                mskcdGrupoIndicador.Enabled = True
            Else
                mskcdIndicadorFuncional.Enabled = False
                mskcdGrupoIndicador.Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leave-time validation for the company-summary option.
    ''' </summary>
    Public Sub chkResumoEmp_Leave()
        Try
            supValidaCampo(chkResumoEmp)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Choosing the summary-only option switches the summary on and clears the per-break and
    ''' company-summary options. Unchecking it changes nothing else.
    ''' </summary>
    Public Sub chkSomente_Click()
        Try
            If chkSomente.Value = 1 Then
                chkImprimeresumo.Value = 1
                chkPorQuebra.Value = 0
                chkResumoEmp.Value = 0
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
