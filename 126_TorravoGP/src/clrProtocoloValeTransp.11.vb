' Supports a transport-voucher protocol report by reading descriptions and hierarchy data from the
' company database and printing a summary per transport company and line. Each lookup opens a
' snapshot recordset with supCreateRecordset against glbDataBaseEmpresa and closes it in a Finally
' block, so an early Exit still releases it. ProcuraLotacaoPai reads and rewrites the shared
' glfTeste field. ImprimeResumoEmpresa walks the class-level glfResumoEmpresa array and formats
' fixed-width text lines through supImprimeLinha.
Imports SULibrary.modSUDataOBJ
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary
Imports SULibrary

Partial Public Class clrProtocoloValeTransp
    Inherits SUControlador

#Region "Declarações Globais"

#End Region

    ''' <summary>
    ''' Its Caption is passed as the second header parameter of report layout 51 in
    ''' ImprimeResumoEmpresa.
    ''' </summary>
    Public WithEvents lblDtInicioPeriodo     As ISULabel

    ''' <summary>
    ''' Returns the description field of the single row matched by two numeric keys, or an empty
    ''' string when the query fails or finds no row.
    ''' </summary>
    Public Function BuscaDescricao2(parTabela As Object, parCodigo1 As Object, parCampoChave1 As Object, parCodigo2 As Object, parCampoChave2 As Object, parCampoDescricao As Object) As String

        Dim TBusca As VBLibrary.DAORecordset
        Try

            ' Both codes go through Val, so they are inserted unquoted as numbers, and a code with
            ' no leading digits becomes 0; the table and field names are inserted as given.
            If Not supCreateRecordset(String.Format("SELECT {0}
                    FROM {1}
                    WHERE {2} = {3} AND {4} = {5}", parCampoDescricao, parTabela, parCampoChave1, Val(parCodigo1), parCampoChave2, Val(parCodigo2)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, SULibrary.modSUSQL.glbPlataforma, TBusca) Then
                BuscaDescricao2 = ""
                Exit Function
            Else
                ' Only the first matching row is read, so duplicate key pairs yield whichever row
                ' the database returns first.
                If Not TBusca.EOF Then
                    BuscaDescricao2 = TBusca(parCampoDescricao).Value
                Else
                    BuscaDescricao2 = ""
                End If
            End If
        Finally
            If TBusca IsNot Nothing Then
                TBusca.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Climbs the lotação hierarchy from glfTeste and leaves the ancestor in glfTeste. The climb
    ''' stops once a found record's NrNivel is at or below glfInQuebraVale.
    ''' </summary>
    Private Sub ProcuraLotacaoPai()

        'Procura Lotação Pai conforme parametro de quebra por vale
        Dim TLotPai As VBLibrary.DAORecordset
        Try
            ' Each pass strips one mask level, and the Loop While condition reads NrNivel from the
            ' row just found. A code absent from Lotacao ends the climb with glfTeste holding the
            ' stripped code. A failed query leaves the Sub with the stripped code as well.
            Do
                glfTeste = supDesceNivelMascara(glfTeste, glfMascara)

                ' Single quotes in the code are doubled so the value stays inside the SQL string
                ' literal.
                If Not supCreateRecordset(String.Format("SELECT * FROM Lotacao WHERE cdLotacao = '{0}'", Replace(glfTeste, "'", "''")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, SULibrary.modSUSQL.glbPlataforma, TLotPai) Then
                    Exit Sub
                Else
                    If TLotPai.EOF Then
                        Exit Do
                    Else
                        ' The stored code replaces the stripped one, so the next descent starts
                        ' from the database's form of the code.
                        glfTeste = TLotPai("CdLotacao").Value
                    End If
                End If

            Loop While TLotPai("NrNivel").Value > glfInQuebraVale
        Finally
            If TLotPai IsNot Nothing Then
                TLotPai.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when the Empresa recordset cannot be opened and 0 when it is empty. Otherwise it
    ''' returns cdOrganograma from its first row.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short

        ' Procura Organograma Principal

        Dim TOrgao As VBLibrary.DAORecordset
        Try

            If Not supCreateRecordset("Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, SULibrary.modSUSQL.glbPlataforma, TOrgao) Then
                ProcuraOrganogramaPrincipal = -1
                Exit Function
            Else
                If TOrgao.EOF Then
                    ProcuraOrganogramaPrincipal = 0
                Else
                    ProcuraOrganogramaPrincipal = TOrgao("cdOrganograma").Value
                End If
            End If
        Finally
            If TOrgao IsNot Nothing Then
                TOrgao.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Prints the per-company summary page. Rows are grouped by lotação (column 5) and then by
    ''' transport company (column 3), with one line per transport line (column 4). Group breaks are
    ''' detected only by a change from the previous row, so the array must already be ordered by
    ''' column 5 and then column 3.
    ''' </summary>
    Private Sub ImprimeResumoEmpresa()

        Dim i                               As Object
        Dim glaEmpresa                      As String = ""
        Dim glfTotalFunc                    As Double
        Dim glfTotalQtdEmp                  As Double
        Dim glfDescEmp                      As Double
        Dim glfTotalFuncLin                 As Double
        Dim Empresa                         As String
        Dim Linha                           As String
        Dim glfFuncEmp                      As Double
        Dim glfFuncLinEmp                   As Double

        ' Grand totals kept in class fields are reset here, so a repeated call does not add to the
        ' previous run's figures.
        ListTarifa.Clear()
        glfTotalGeral = 0
        glfTotalQtd = 0
        glfEmp = 0

        ' If layout 51 cannot be applied, nothing is printed. The four header parameters are
        ' company name, period start, period end and the reference month as mm/yyyy.
        If supAlteraLayOutRelatorio(51, "<@" & glbNomeEmpresa & "@>" & _
                                        "<@" & lblDtInicioPeriodo.Caption & "@>" & _
                                        "<@" & lblDtFimPeriodo.Caption & "@>" & _
                                        "<@" & VB6Methods.Format6(glfDtRef, "mm/yyyy", 0, 0) & "@>") Then

            Call supNovaPagina()

            Linha = VB6Methods.String6(141, "_")
            Call supImprimeLinha(Linha, "")
            ' When chkImprimeValor is not 1, the value heading and every value column are replaced
            ' by blanks of the same width, so the other columns keep their positions.
            Linha = VB6Methods.String6(31, " ") & "                                                                                VALES        " & If(chkImprimeValor.Value = 1, "VALOR", "     ") & " Nr.Funcion."
            Call supImprimeLinha(Linha, "")
            Linha = "RESUMO(Por Empresa Transp.)" & VB6Methods.String6(4, " ") & "              EMPRESA                        LINHA                             NO MES        " & If(chkImprimeValor.Value = 1, "TOTAL", "     ") & " linha/Geral"
            Call supImprimeLinha(Linha, "")
            Linha = VB6Methods.String6(141, "_")
            Call supImprimeLinha(Linha, "")

            ' Rows start at index 1, and index 0 of the second dimension is never read.
            For i = 1 To VB6ArrayMethods.UBound6(glfResumoEmpresa, 2)

                ' Rows with a voucher quantity of zero or less are neither printed nor totalled.
                If glfResumoEmpresa(2, i) > 0 Then

                    glfImprime = Space(45)

                    ' A lotação change first flushes the running subtotal of the previous group.
                    ' No subtotal is printed before the first group because glaEmpresa starts
                    ' empty.
                    If glaEmpresa <> glfResumoEmpresa(5, i) Then

                        If glaEmpresa <> "" Then
                            Empresa = VB6Methods.String6(85, " ") & "Total .............      " & VB6Methods.Format6(VB6Methods.Format6(glfTotalQtdEmp, "#,##0", 0, 0), "@@@@@", 0, 0) & " " & If(chkImprimeValor.Value = 1, VB6Methods.Format6(VB6Methods.Format6(glfDescEmp, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0), "            ") & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFuncLinEmp, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFuncEmp, "###0", 0, 0), "@@@@", 0, 0)
                            Call supImprimeLinha(Empresa, "")
                            Empresa = ""
                            Call supImprimeLinha(Empresa, "")
                            glfDescEmp = 0
                            glfTotalQtdEmp = 0
                            glfFuncEmp = 0
                            glfFuncLinEmp = 0
                        End If

                        ' The masked code is used only for the 45-character caption. glaEmpresa is
                        ' then reset to the raw column value so the next comparison matches.
                        glaEmpresa = supEditaMascara(glfResumoEmpresa(5, i), glfMascaraVale)
                        glbItemSelect = glaEmpresa & "-" & LeituraLotacao(glaEmpresa)
                        glfImprime = Mid(Trim(glbItemSelect), 1, 44) & Space(44 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 44))) & " "
                        glaEmpresa = CStr(glfResumoEmpresa(5, i))
                        ' Zeroing glfEmp forces the company caption to be printed for the new
                        ' lotação. Because the subtotal was just flushed, the company check below
                        ' skips a second Total line.
                        glfEmp = 0

                    Else

                        glfImprime = Space(45)

                    End If

                    ' The company, line and value columns are 31, 29 and then fixed-width fields.
                    ' Blank padding of the same width is used when the company repeats, so
                    ' repeated names are suppressed.
                    If glfEmp <> glfResumoEmpresa(3, i) Then

                        If glfEmp <> 0 Then
                            Empresa = VB6Methods.String6(85, " ") & "Total .............      " & VB6Methods.Format6(VB6Methods.Format6(glfTotalQtdEmp, "#,##0", 0, 0), "@@@@@", 0, 0) & " " & If(chkImprimeValor.Value = 1, VB6Methods.Format6(VB6Methods.Format6(glfDescEmp, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0), "            ") & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFuncLinEmp, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFuncEmp, "###0", 0, 0), "@@@@", 0, 0)
                            Call supImprimeLinha(Empresa, "")
                            Empresa = ""
                            Call supImprimeLinha(Empresa, "")
                            glfDescEmp = 0
                            glfTotalQtdEmp = 0
                            glfFuncEmp = 0
                            glfFuncLinEmp = 0
                        End If

                        glfEmp = glfResumoEmpresa(3, i)
                        glfTeste = supEditaMascara(glfResumoEmpresa(5, i), glfMascaraVale)
                        glbItemSelect = CStr(glfEmp) & "-" & nomeEmpresa(glfTeste, glfEmp)
                        glfImprime = glfImprime & Mid(Trim(glbItemSelect), 1, 30) & Space(30 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 30))) & " "
                    Else
                        glfImprime = glfImprime & Space(31)
                    End If

                    Linha = CStr(glfResumoEmpresa(4, i))
                    glfQtde = glfResumoEmpresa(2, i)
                    glfFunc = glfResumoEmpresa(6, i)
                    glfFuncPorLinha = glfResumoEmpresa(7, i)
                    glfValorTarifa = glfResumoEmpresa(1, i)
                    ' The line value is unit tariff times quantity, for example 4.50 × 44 vouchers
                    ' = 198.00.
                    glfValorTarifa = glfValorTarifa * glfQtde
                    glfTeste = supEditaMascara(glfResumoEmpresa(5, i), glfMascaraVale)
                    glbItemSelect = Linha & "-" & NomeLinha1(glfTeste, glfEmp, Linha)
                    glfImprime = glfImprime & Mid(Trim(glbItemSelect), 1, 28) & Space(28 - VB6Methods.Len6(Mid(Trim(glbItemSelect), 1, 28))) & " "
                    ' Each number is first formatted with separators, then right-aligned by the @
                    ' mask into a fixed width. For example, 1234 becomes "1,234" and then " 1,234"
                    ' in six characters.
                    glfImprime = glfImprime & "    " & VB6Methods.Format6(VB6Methods.Format6(glfQtde, "##,##0", 0, 0), "@@@@@@", 0, 0) & "    " & If(chkImprimeValor.Value = 1, VB6Methods.Format6(VB6Methods.Format6(glfValorTarifa, "##,##0.00", 0, 0), "@@@@@@@@@", 0, 0), "         ") & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFuncPorLinha, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFunc, "###0", 0, 0), "@@@@", 0, 0)
                    Call supImprimeLinha(glfImprime, "")

                    ' Every printed line is added both to the grand totals and to the subtotal
                    ' that is flushed at the next break.
                    glfTotalQtd = glfTotalQtd + glfQtde
                    glfTotalFunc = glfTotalFunc + glfFunc
                    glfTotalFuncLin = glfTotalFuncLin + glfFuncPorLinha
                    glfTotalGeral = glfTotalGeral + glfValorTarifa
                    glfTotalQtdEmp = glfTotalQtdEmp + glfQtde
                    glfFuncEmp = glfFuncEmp + glfFunc
                    glfFuncLinEmp = glfFuncLinEmp + glfFuncPorLinha
                    glfDescEmp = glfDescEmp + glfValorTarifa

                End If

            Next

            ' The last group's subtotal is printed after the loop. Its qty field is six characters
            ' wide here but five in the in-loop totals. If no row qualified, this line shows
            ' zeros.
            Empresa = VB6Methods.String6(85, " ") & "Total .............     " & VB6Methods.Format6(VB6Methods.Format6(glfTotalQtdEmp, "##,##0", 0, 0), "@@@@@@", 0, 0) & " " & If(chkImprimeValor.Value = 1, VB6Methods.Format6(VB6Methods.Format6(glfDescEmp, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0), "            ") & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFuncLinEmp, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(glfFuncEmp, "###0", 0, 0), "@@@@", 0, 0)
            Call supImprimeLinha(Empresa, "")
            Empresa = ""
            Call supImprimeLinha(Empresa, "")


            ' The closing line pairs the working-day count with the grand totals of quantity,
            ' value and both employee counts.
            Empresa = "Dias Úteis no Período: " & VB6Methods.Format6(VB6Methods.Format6(glfDiasUteis, "#0", 0, 0), "@@", 0, 0) & VB6Methods.String6(60, " ") & "Total Geral........     " & VB6Methods.Format6(VB6Methods.Format6(glfTotalQtd, "##,##0", 0, 0), "@@@@@@", 0, 0) & " " & If(chkImprimeValor.Value = 1, VB6Methods.Format6(VB6Methods.Format6(glfTotalGeral, "#,###,##0.00", 0, 0), "@@@@@@@@@@@@", 0, 0), "            ") & "  " & VB6Methods.Format6(VB6Methods.Format6(glfTotalFuncLin, "###0", 0, 0), "@@@@", 0, 0) & "  " & VB6Methods.Format6(VB6Methods.Format6(glfTotalFunc, "###0", 0, 0), "@@@@", 0, 0)
            Call supImprimeLinha(Empresa, "")
            Linha = VB6Methods.String6(141, "_")
            Call supImprimeLinha(Linha, "")

        End If

    End Sub

End Class
