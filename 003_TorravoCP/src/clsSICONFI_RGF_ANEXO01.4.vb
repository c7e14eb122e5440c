' Helpers for a partial class that writes a report to a spreadsheet: column widths, the user's
' worksheet type, a sum of unprocessed payables, revenue totals taken from other report routines,
' and the closing note and comment rows. The printing routines write at the shared row counter
' glfLinhaXLS and then skip a line, so their output stacks in the order they are called. The SQL
' routines read the shared month range and the institution and power flags to pick the idPoder
' filter.
Imports System.Windows.Forms
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUEXCEL
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Class clsSICONFI_RGF_ANEXO01

#Region "XLS"

#End Region

#Region "Coleções"

#End Region

    ''' <summary>
    ''' Acts only when glfGeracaoRelatorio is true. Columns 1 and 2 get width 1.0 in both layouts.
    ''' Type 1 sets columns 3 to 5 to 50/14/14, and any other type sets them to 56/12/17. The loop
    ''' counter is the shared field glfAjusteXLS, so it is left at 6 afterward.
    ''' </summary>
    Private Sub subAjustaColunasSintetico(ByVal parTipoPlanilha As Short)

        If glfGeracaoRelatorio Then
            If parTipoPlanilha = 1 Then
                For glfAjusteXLS = 1 To 5
                    If glfAjusteXLS = 1 Or glfAjusteXLS = 2 Then
                        supXLSAjustaColuna(glfAjusteXLS, 1.0)
                    Else
                        If glfAjusteXLS = 3 Then
                            supXLSAjustaColuna(glfAjusteXLS, 50.0)
                        ElseIf glfAjusteXLS = 4 Then
                            supXLSAjustaColuna(glfAjusteXLS, 14.0)
                        Else
                            supXLSAjustaColuna(glfAjusteXLS, 14.0)
                        End If
                    End If
                Next
            Else
                For glfAjusteXLS = 1 To 5
                    If glfAjusteXLS = 1 Or glfAjusteXLS = 2 Then
                        supXLSAjustaColuna(glfAjusteXLS, 1.0)
                    Else
                        If glfAjusteXLS = 3 Then
                            supXLSAjustaColuna(glfAjusteXLS, 56.0)
                        ElseIf glfAjusteXLS = 4 Then
                            supXLSAjustaColuna(glfAjusteXLS, 12.0)
                        Else
                            supXLSAjustaColuna(glfAjusteXLS, 17.0)
                        End If
                    End If
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Each call builds a new UsuarioServico and asks it for the worksheet type of
    ''' glbcdUsuarioAutentica, using the ODBC movement database.
    ''' </summary>
    Private Function funTipoPlanilha() As TipoPlanilhaEnu
        Dim lcUsuarioServico As IUsuarioServico = New UsuarioServico(False)
        Return lcUsuarioServico.ObterTipoPlanilha(glbcdUsuarioAutentica, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Sums vlapagarnaoprocessado over the QuerySaldoDespesa rows up to month glfDtMesFinal that
    ''' match a type 2 RelLRFDespesaPessoal row for parCdConta. A row matches on its main expense
    ''' code or on a positive secondary code. A NULL sum (no rows) gives 0, and if the recordset
    ''' does not open, the function returns its default of 0.
    ''' </summary>
    Private Function funRetornaValorNaoProcessado(ByVal parCdConta As Short) As Decimal

        Dim lcSQL As String
        Dim lcRcSet As DAORecordset
        lcSQL = " SELECT Sum(vlapagarnaoprocessado) As VlNaoProcessado"
        lcSQL = lcSQL & " FROM QuerySaldoDespesa SaldoDespesa"
        lcSQL = lcSQL & " WHERE EXISTS"
        lcSQL = lcSQL & " (SELECT 1 FROM RelLRFDespesaPessoal"
        ' QueryEntidadeLRF is joined only for a specific unit (glfCdUG not 9999) with
        ' glfInstituicao 1. The block at the end adds the matching join predicates under the same
        ' test, so the two must change together.
        If glfCdUG <> 9999 And glfInstituicao = 1 Then
            lcSQL = lcSQL & ", QueryEntidadeLRF"
        End If
        lcSQL = lcSQL & " WHERE idTipo = 2"
        lcSQL = lcSQL & " AND cdConta = " & parCdConta
        ' Example: glbTipoInstituicao 2 with glfInstituicao 1 gives idPoder = 3, and
        ' glfInstituicao 2 gives idPoder = 1. In the remaining cases, legislative gives 1,
        ' executive gives anything but 1, and neither flag adds no filter.
        If glbTipoInstituicao <> 1 And glfInstituicao <> 2 Then
            lcSQL = lcSQL & " AND idPoder = 3"
        Else
            If glfInstituicao <> 2 Then
                If glfIsLegislativo = True Then
                    lcSQL = lcSQL & " AND idPoder = 1"
                ElseIf glfIsExecutivo = True Then
                    lcSQL = lcSQL & " AND idPoder <> 1"
                End If
            Else
                lcSQL = lcSQL & " AND idPoder = 1"
            End If
        End If

        If glfCdUG <> 9999 And glfInstituicao = 1 Then
            lcSQL = lcSQL & " AND RelLRFDespesaPessoal.cdEntidade = QueryEntidadeLRF.cdEntidade"
            lcSQL = lcSQL & " AND QueryEntidadeLRF.cdUnidadeGestora = " & CStr(glfCdUG)
        End If

        lcSQL = lcSQL & " AND ((Saldodespesa.cddespesa = rellrfdespesapessoal.cdreduzido)"
        lcSQL = lcSQL & " OR (SaldoDespesa.cdDespesaSecundaria = rellrfdespesapessoal.cdreduzido AND cdDespesaSecundaria > 0))"

        ' Closes the EXISTS subquery, so the month condition below applies to the outer
        ' SaldoDespesa rows.
        lcSQL = lcSQL & " )"

        lcSQL = lcSQL & " AND Month(SaldoDespesa.dtMovimento) <= " & glfDtMesFinal
        ' The branch runs when supCreateRecordset reports success.
        If (Not supCreateRecordset(lcSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TpRecSet_FwdOnly, glbPlataforma, lcRcSet)) = 0 Then
            funRetornaValorNaoProcessado = CDec(If(IsNull(lcRcSet("vlNaoProcessado").Value), 0, lcRcSet("vlNaoProcessado").Value))
            lcRcSet.Close()
        End If

    End Function

    ''' <summary>
    ''' For years after 2019, the revenue totals come from clsSICONFI_RREO_ANEXO03 with fresh
    ''' containers, and the routine exits. Otherwise, when not generating the report, a first
    ''' calculation is logged as an "RF" row in glfDivergenciasRCL. That stops there if
    ''' glfValoresRCLPadrao is set. The totals are then recalculated and, outside report generation,
    ''' logged as a "SICONFI" row. glfVlTransfObrigEmendasBancada is set only on the post-2019 path.
    ''' </summary>
    Private Sub CalculReceitaCorrenteLiquida()

        Dim obj2018 As New clsSICONFI_RREO_ANEXO03

        If glbExercicio > 2019 Then

            clsRREOAnexo03_Receitas = New clsContainer
            clsRREOAnexo03_Deducoes = New clsContainer
            clsDivergenciasRCL = New clsContainer

            ' The flag passed is 0 when glfValoresRCLPadrao is true and 1 otherwise.
            obj2018.GerarRelatorio_2018(539, glfCdUG, "CONSOLIDADO", glfDtMesFinal, 0, "", glfUGRPPS, "", 0, If(glfValoresRCLPadrao, 0, 1), clsRREOAnexo03_Receitas, clsRREOAnexo03_Deducoes, clsDivergenciasRCL)

            glfVlReceitaAno = obj2018.ObterValorReceitaAteBimestre
            glfVlTransfObrigEmendasIndividuais = obj2018.ObterTotalEmendasIndividual
            glfVlTransfObrigEmendasBancada = obj2018.ObterTotalEmendasBancada

            Exit Sub

        ElseIf glfGeracaoRelatorio = False Then
            Call modAnexo03_RREO.subCalculaRCL_RGFAnexo01(glfCdUG, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, glfVlReceitaAno, glvVlReceitaAtu, glfVlTransfObrigEmendasIndividuais, True)


            glfDivergenciasRCL.Insert()
            glfDivergenciasRCL.FieldByName("TipoDado").Value = "RF"
            glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF01"
            glfDivergenciasRCL.FieldByName("Valor1").Value = glfVlReceitaAno
            glfDivergenciasRCL.FieldByName("Valor2").Value = glvVlReceitaAtu

            If glfValoresRCLPadrao = True Then
                Exit Sub
            End If
        End If

        ' Clears the three totals before the second call, which receives them again as arguments.
        glfVlReceitaAno = 0
        glvVlReceitaAtu = 0
        glfVlTransfObrigEmendasIndividuais = 0

        Call modAnexo03_RREO.subCalculaRCL_RGFAnexo01(glfCdUG, glfUGRPPS, glfDtMesInicial, glfDtMesFinal, glfVlReceitaAno, glvVlReceitaAtu, glfVlTransfObrigEmendasIndividuais, glfGeracaoRelatorio)


        If glfGeracaoRelatorio = False Then
            glfDivergenciasRCL.Insert()
            glfDivergenciasRCL.FieldByName("TipoDado").Value = "SICONFI"
            glfDivergenciasRCL.FieldByName("TipoAnexo").Value = "RGF01"
            glfDivergenciasRCL.FieldByName("Valor1").Value = glfVlReceitaAno
            glfDivergenciasRCL.FieldByName("Valor2").Value = glvVlReceitaAtu
        End If

    End Sub


    ''' <summary>
    ''' Maps the month range to a period code: four-month periods give 1 to 3 and half-years give 4
    ''' or 5. For example, months 5 to 8 give 2, and any other range leaves 0. If a note row exists
    ''' for account 11, it prints "Nota:" merged over columns 1 to 4, then the trimmed text,
    ''' justified.
    ''' </summary>
    Private Sub ImprimeJustificativa()

        Dim lcRcSet As DAORecordset
        Dim glnDtMesValido As Short

        If glfDtMesInicial = 1 And glfDtMesFinal = 4 Then
            glnDtMesValido = 1
        ElseIf glfDtMesInicial = 5 And glfDtMesFinal = 8 Then
            glnDtMesValido = 2
        ElseIf glfDtMesInicial = 9 And glfDtMesFinal = 12 Then
            glnDtMesValido = 3
        ElseIf glfDtMesInicial = 1 And glfDtMesFinal = 6 Then
            glnDtMesValido = 4
        ElseIf glfDtMesInicial = 7 And glfDtMesFinal = 12 Then
            glnDtMesValido = 5

        End If

        glbSQL = "SELECT cdConta, dsExcesso FROM RelLRFGestaoFiscalExcesso "
        glbSQL = glbSQL & "WHERE dtMes = " & glnDtMesValido

        ' This idPoder rule differs from the one in funRetornaValorNaoProcessado. Type 1 executive
        ' gives 1, while type 2 or type 1 legislative gives 3.
        If glbTipoInstituicao <> 1 And glfInstituicao <> 2 Then
            glbSQL = glbSQL & " AND idPoder = 3 "
        Else
            If glbTipoInstituicao = 2 Or (glbTipoInstituicao = 1 And glfIsLegislativo = True) Then
                glbSQL = glbSQL & " AND idPoder = 3 "
            Else
                glbSQL = glbSQL & " AND idPoder = 1"
            End If
        End If

        glbSQL = glbSQL & " AND cdConta = " & CStr(11)

        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TpRecSet_FwdOnly, glbPlataforma, lcRcSet)) = 0 Then

            If lcRcSet.EOF = False Then

                subXLSImprimeCelula("Nota:", glfLinhaXLS, 1, "E", 8, XL_ESTILO.XL_sBasico, glfFonteXLS, 0, 0, "", 0, "", False, 0, "")

                supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)


                supXLSPulaLinha(1.0, glfLinhaXLS)
                ' A NULL or blank note still leaves the "Nota:" header row printed.
                If IsNull(lcRcSet("dsExcesso").Value) = False Then
                    If VB6Methods.Len6(Trim(lcRcSet("dsExcesso").Value)) > 0 Then


                        subXLSImprimeCelula(Trim(lcRcSet("dsExcesso").Value), glfLinhaXLS, 1, "J", glfFonteXLS, 0, "", 0, 0, "S", 0, "", True, 0, "")
                        supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, True)
                        supXLSPulaLinha(1.0, glfLinhaXLS)
                    End If
                End If
            End If
            lcRcSet.Close()
        End If

    End Sub

    ''' <summary>
    ''' If all three comments are blank, it returns without moving glfLinhaXLS. Otherwise it skips
    ''' glfNrSaltoLinhas rows, then gives each non-blank comment its own row merged over columns 1
    ''' to 4. For example, comments 1 and 3 filled with a skip of 2 advance four rows in total.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim lcCont As Short

        If (Trim(glfDsComentario1) = "") And (Trim(glfDsComentario2) = "") And (Trim(glfDsComentario3) = "") Then
            Exit Sub
        End If

        For lcCont = 1 To glfNrSaltoLinhas
            Call supXLSPulaLinha(1.0, glfLinhaXLS)
        Next

        If (Trim(glfDsComentario1) <> "") Then
            subXLSImprimeCelula(glfDsComentario1, glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            supXLSPulaLinha(1.0, glfLinhaXLS)
        End If

        If (Trim(glfDsComentario2) <> "") Then
            subXLSImprimeCelula(glfDsComentario2, glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            supXLSPulaLinha(1.0, glfLinhaXLS)
        End If

        If (Trim(glfDsComentario3) <> "") Then
            subXLSImprimeCelula(glfDsComentario3, glfLinhaXLS, 1, "E", glfFonteXLS, 0, "", 0, 0, "", 0, "", False, 0, "")
            supXLSAgrupaCelulas(glfLinhaXLS, 1, glfLinhaXLS, 4, 0, False)
            supXLSPulaLinha(1.0, glfLinhaXLS)
        End If

    End Sub

End Class
