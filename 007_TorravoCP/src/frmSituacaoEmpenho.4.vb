' Builds the printed text of an emission-date commitment report: the page header with filters and
' column headings, the emission date of each record, and the closing comments. Each line is
' assembled in the shared buffer locLinha (150 blanks) by supMontaLinha, which takes the text, a
' field width, alignment "E" or "D" and a starting column, and is then sent out by
' supImprimeLinha. ImprimeDataEmissao reads dtEmissao from the current snpRelatorio record and
' remembers the last day and month in locDia and locMes. When glbSaltouPagina is set, it calls
' ImprimeCabecalho and then prints the date again. ImprimeComentarioFinal uses only
' ConfiguracaoRelatorio and glbLinhasRestantes.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary


Partial Public Class frmSituacaoEmpenho
    Inherits SUControls.SUForm

#Region " Variáveis de Objetos "

#End Region

#Region " Variáveis do Programa "

#End Region

#Region " Procedimentos "

    ''' <summary>
    ''' Writes the filter block, then the column headings. The headings depend on txtTipoOpcao, on
    ''' locidresumodespesa and, in detailed mode, on the item checkbox.
    ''' </summary>
    Private Sub ImprimeCabecalho()
        locLinha = VB6Methods.String6(150, " ")
        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        Call supImprimeLinha(locLinha, "")
	
        Call supImprimeLinha(locLinha, "")
	
	
        ' The dates are formatted as dd.mm.yyyy and written at column 31, just after the 30-wide
        ' label.
        Call supMontaLinha(locLinha, "Data Inicial de Emissão ...:", 30, "E", 1)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locdtInicial, "dd.mm.yyyy", 0, 0), 10, "E", 31)
        Call supImprimeLinha(locLinha, "")
	
        Call supMontaLinha(locLinha, "Data Final de Emissão .....:", 30, "E", 1)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locdtFinal, "dd.mm.yyyy", 0, 0), 10, "E", 31)
        Call supImprimeLinha(locLinha, "")
	
        ' The expense code and description are printed only when the report is not an expense
        ' summary and optTotal(1) is chosen. The code is right-aligned in 5 columns at column 14.
        ' Its description is looked up with the code converted to Integer, so the code must be
        ' numeric.
        If locidresumodespesa = 0 Then
            If optTotal.Item(1).Value Then
                locLinha = VB6Methods.String6(150, " ")
                Call supMontaLinha(locLinha, "Despesa...:", 12, "E", 1)
                Call supMontaLinha(locLinha, locDespesaCabecalho, 5, "D", 14)
                Call supMontaLinha(locLinha, funBuscaDsDespesa(CInt(locDespesaCabecalho), locCdUgCabecalho, False), 40, "E", 20)
                Call supImprimeLinha(locLinha, "")
            End If
        End If 'deste If da despesa
	
        '-------------- orgao -----------------------------------------------------------------------------
        If mskcdOrgao.Text <> "99" Then
            Call supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(1, CInt(Val(mskcdOrgao.Text)), 0, 0, 9999, False), 132, "E", 1)
            Call supImprimeLinha(locLinha, "")
        End If
	
        '-------------- unidade ---------------------------------------------------------------------------
        If Val(mskcdUnidade.Text) <> (If(glbTamMascaraUnidade = 2, 99, 999)) Then
            Call supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(2, CInt(Val(mskcdOrgao.Text)), CInt(Val(mskcdUnidade.Text)), 0, CInt(Val(mskcdUG.Text)), False), 132, "E", 1)
            Call supImprimeLinha(locLinha, "")
        End If
	
        '-------------- departamento ----------------------------------------------------------------------
        If glbUsaDepartamento And Val(mskcdDepartamento.Text) > 0 And Not Val(mskcdDepartamento.Text) = (If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) Then
            Call supMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDepto(3, CInt(Val(mskcdOrgao.Text)), CInt(Val(mskcdUnidade.Text)), CInt(Val(mskcdDepartamento.Text)), CInt(Val(mskcdUG.Text)), False), 132, "E", 1)
            Call supImprimeLinha(locLinha, "")
        End If
	
        Call supImprimeLinha(locLinha, "")
	
        Dim locLinhaAux As String
        ' In situation mode, locidresumodespesa = 0 gives per-commitment columns. Any other value
        ' gives a "Resumo por Despesas" title, a blank line, and columns per expense.
        If txtTipoOpcao.Text = "Situação Empenho" Then
            If locidresumodespesa = 0 Then
                locLinhaAux = "  UG Empenho       Credor                              Empenhado        Liquidado          Anulado             Pago          A Pagar       A Liquidar"
                Call supImprimeLinha(locLinhaAux, "<N>")
            Else
                locLinhaAux = "     Resumo por Despesas"
                Call supImprimeLinha(locLinhaAux, "<N>")
		  
                locLinha = VB6Methods.String6(150, " ")
                Call supImprimeLinha(locLinha, "")
		  
                locLinhaAux = "     Despesa                                           Empenhado        Liquidado          Anulado             Pago          A Pagar       A Liquidar"
                Call supImprimeLinha(locLinhaAux, "<N>")
            End If
        Else 'detalhado
            ' Detailed mode always prints two heading lines. A third, item heading is added when
            ' chkItensEmpenho is checked.
            locLinhaAux = "  UG    Data   Empenho Tipo       Despesa                                                                                      Valor"
            Call supImprimeLinha(locLinhaAux, "<N>")
            locLinhaAux = "  Processo de Compra Vencimento Credor                                                     Fonte de Recurso                         "
            Call supImprimeLinha(locLinhaAux, "<N>")
            If chkItensEmpenho.Value = VBRUN.CheckBoxConstants.vbChecked Then
                ' When locnrEspecificacao is above 45, the specification column is wider and
                ' starts nearer the left margin.
                If locnrEspecificacao > 45 Then
                    locLinhaAux = "  Item         Qtde Un. Especificação                                                              Valor Unitário        Valor Total"
                    Call supImprimeLinha(locLinhaAux, "" )
                Else
                    locLinhaAux = "             Item        Qtde Un. Especificação                                     Valor Unitário        Valor Total"
                    Call supImprimeLinha(locLinhaAux, "" )
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints up to three configured comment lines after NumeroLinhasSalto blank lines. All of them
    ''' start at one column that depends on the longest comment.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim r_det As Int16
        Dim locMaiorLinha As Int16
        Dim locColunaComentario As Int16
        Dim locLinhaAuxiliar As String

        For r_det = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            locLinhaAuxiliar = " "
            Call supImprimeLinha(locLinhaAuxiliar, "")
        Next

        ' The width of the longest comment is measured with trailing blanks removed. Leading
        ' blanks are still counted.
        locMaiorLinha = VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
        locMaiorLinha = If(locMaiorLinha > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locMaiorLinha, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
        locMaiorLinha = If(locMaiorLinha > VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locMaiorLinha, VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
        ' The column steps down by 10 for each full 20 characters of the longest comment. For
        ' example, a length of 45 gives Int(2.25) = 2, so the column is 1 + 40 = 41. A length of 0
        ' gives 61, and a length of 120 gives 1.
        locColunaComentario = 1 + ((6 - Int(locMaiorLinha / 20)) * 10)

        ' A form feed (Chr 12) starts a new page when too few lines remain. The limit is 3 when
        ' comments 2 and 3 both have text, and 2 when only comment 2 does.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                locLinhaAuxiliar = VB6VariantMethods.Chr6(12)
                Call supImprimeLinha(locLinhaAuxiliar, "")
            End If
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                locLinhaAuxiliar = VB6VariantMethods.Chr6(12)
                Call supImprimeLinha(locLinhaAuxiliar, "")
            End If
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VB6Methods.String6(150, " ")
            ' The text is written trimmed, but its start moves right by the number of leading
            ' blanks. For example, "  Obs" gives RTrim length 5 and Trim length 3, so it starts 2
            ' columns later and keeps its indent.
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locColunaComentario + (VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario1))))
            Call supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VB6Methods.String6(150, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locColunaComentario + (VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario2))))
            Call supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VB6Methods.String6(150, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locColunaComentario + (VB6Methods.Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - VB6Methods.Len6(Trim(ConfiguracaoRelatorio.Comentario3))))
            Call supImprimeLinha(locLinha, "")
        End If
    End Sub
    ''' <summary>
    ''' In situation mode the date goes in column 1 and the line is printed at once. In detailed
    ''' mode it goes in column 6 and stays in locLinha without being printed here.
    ''' </summary>
    Private Sub ImprimeDataEmissao()
        '- Descrição: Imprimir Data de Emissão.
        locLinha = VB6Methods.String6(150, " ")
        If txtTipoOpcao.Text = "Situação Empenho" Then
            ' Both branches write the same date. They differ only in whether locDia and locMes are
            ' updated, which happens when the day or month differs from the last one printed or
            ' nothing has been printed yet.
            If locDia = "" Or locDia <> VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "dd", 0, 0) Or locMes <> VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "mm", 0, 0) Then
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "dd.mm.yyyy", 0, 0), 10, "D", 1)
                locDia = VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "dd", 0, 0)
                locMes = VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "mm", 0, 0)
            Else
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "dd.mm.yyyy", 0, 0), 10, "D", 1)
            End If
        Else 'Detalhado
            If locDia = "" Or locDia <> VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "dd", 0, 0) Or locMes <> VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "mm", 0, 0) Then
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "dd.mm.yyyy", 0, 0), 10, "D", 6)
                locDia = VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "dd", 0, 0)
                locMes = VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "mm", 0, 0)
            Else
                Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "dd.mm.yyyy", 0, 0), 10, "D", 6)
            End If
        End If
	
        If txtTipoOpcao.Text = "Situação Empenho" Then
            Call supImprimeLinha(locLinha, "")
            locLinha = VB6Methods.String6(150, " ")
        End If
	
        ' ImprimeCabecalho reassigns locLinha, which overwrites the date line built above. The
        ' method therefore calls itself to rebuild and write the date under the new header.
        If glbSaltouPagina Then
            Call ImprimeCabecalho()
            'se imprimiu o cabecalho, deve imprimir o final da página
            If locDia = VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "dd", 0, 0) And locMes = VB6Methods.Format6(snpRelatorio("dtEmissao").Value, "mm", 0, 0) Then ' --28.10.2008--
                Call ImprimeDataEmissao()
            End If ' --28.10.2008--
        End If
    End Sub


#End Region

End Class
