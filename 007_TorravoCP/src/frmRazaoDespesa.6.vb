' Prints the heading block and the balance figures of one expense on the ledger report, line by
' line, into a 132-column print line. Each line is built by placing pieces into locLinha with
' supMontaLinha. It is then sent out with supImprimeLinha and reset to 132 spaces. When
' glbSaltouPagina is set after a print, an extra empty line is printed. Classification fields come
' from snpSaldoDespesaMes, or from snpUniaoDespesas when the expense code typed in mskCdDespesa is
' 999999. Period amounts come from snpSaldoDespesaMes and cumulative amounts from
' snpSaldoDespesaAno. A last query over movements dated before locdtInicial sets locSaldoAnterior
' for the caller.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports SULibrary
Partial Public Class frmRazaoDespesa
    Inherits SUControls.SUForm

	''' <summary>
	''' Sections run in a fixed order: unit heading, expense classification, source of funds, budget
	''' credits, period figures, figures up to the month, balances, and finally the previous
	''' balance. The recordsets must already be open and positioned on the expense being printed,
	''' because the classification fields are read without an EOF check. Besides printing, it writes
	''' form-level state: locSaldoAnterior, locTipoDotacao, locAuxcdNaturezaDespesa and
	''' locAuxcdcdNatureza.
	''' </summary>
	Private Sub MontaLinhasImpressao()

        ' Holds the previous-balance query. It is closed only inside the branch where its creation
        ' succeeded.
        Dim RsAdm As VBLibrary.DAORecordset
        ' Column at which a long project/activity description is split across two printed lines.
        Dim locAuxPosicao As Short
        ' Period committed value read from snpSaldoDespesaMes, with a null field turned into 0
        ' before formatting.
        Dim locAuxConsolidado As Decimal
		
		' Reset first, so that the value stays 0 when the GoTo SaiFor jump skips the query at the
		' end, or when the query yields no row.
		locSaldoAnterior = 0
		' Every line starts as 132 spaces. The numeric arguments to supMontaLinha give a width and
		' a starting column, so pieces land at fixed columns and the amounts line up.
		locLinha = VB6.String6(132, " ")
		' The gestora heading is printed only for codes below 9998. Val returns 0 for an empty or
		' non-numeric box, so an empty box still prints the heading.
		If Val(mskcdUG.Text) < 9998 Then
			
			locLinha = VB6.String6(132, " ")
			supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
            ' The description comes from the group selected in glfPesquisaUnidadeGestora and is
            ' placed with width 50 starting at column 19.
            supMontaLinha(locLinha, glfPesquisaUnidadeGestora.GrupoUnidadeGestora.dsGrupoUnidadeGestora, 50, "E", 19)

            supImprimeLinha(locLinha, "")
			supImprimeLinha(locLinha, "")
			
		End If
		
		
		
		supMontaLinha(locLinha, "Conta ............... = ", 25, "E", 11)
		If Val(mskCdDespesa.Text) <> 999999 Then
			
			' For locTipoDespesa 0, the line shows the expense code, the dotation type text, the
			' link code and the resource text. Otherwise it shows the secondary code next to its
			' principal expense.
			If locTipoDespesa = 0 Then
				supMontaLinha(locLinha, snpSaldoDespesaMes.Fields("cdDespesa").Value, 6, "D", 37)
                supMontaLinha(locLinha, fugBuscaTipoDotacao(snpSaldoDespesaMes.Fields("idTipoDotacao").Value, 3), 31, "E", 52)
				locTipoDotacao = snpSaldoDespesaMes.Fields("idTipoDotacao").Value
                supMontaLinha(locLinha, snpSaldoDespesaMes.Fields("idTipoVinculo").Value, 1, "D", 85)
                supMontaLinha(locLinha, fugMontaTpRecurso(snpSaldoDespesaMes.Fields("idTipoVinculo").Value), 9, "E", 87)
            Else

                ' Secondary layout: the secondary code goes at column 37, a fixed label at column
                ' 50, and the principal code at column 109.
                supMontaLinha(locLinha, snpSaldoDespesaMes.Fields("cdDespesaSecundaria").Value, 5, "D", 37)
                supMontaLinha(locLinha, "Desdobramento da Despesa", 24, "E", 50)
                supMontaLinha(locLinha, "Despesa Principal:", 18, "E", 90)
                supMontaLinha(locLinha, snpSaldoDespesaMes.Fields("cdDespesaPrincipal").Value, 5, "D", 109)

            End If
			
		Else
            ' Same layout as the locTipoDespesa 0 case, but read from snpUniaoDespesas.
            ' locTipoDotacao is saved from this record as well.
            supMontaLinha(locLinha, snpUniaoDespesas.Fields("cdDespesa").Value, 6, "D", 37)
            supMontaLinha(locLinha, fugBuscaTipoDotacao(snpUniaoDespesas.Fields("idTipoDotacao").Value, 3), 31, "E", 52)
            locTipoDotacao = snpUniaoDespesas.Fields("idTipoDotacao").Value
            supMontaLinha(locLinha, snpUniaoDespesas.Fields("idTipoVinculo").Value, 1, "D", 85)
            supMontaLinha(locLinha, fugMontaTpRecurso(snpUniaoDespesas.Fields("idTipoVinculo").Value), 9, "E", 87)
            ' The principal expense is appended only when the global setting enables secondary
            ' expenses, the list checkbox is ticked, and the record has a principal code above 0.
            If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria And chkListaDespSecundaria.Value = 1 Then
                If snpUniaoDespesas.Fields("DespesaPrincipal").Value > 0 Then
                    supMontaLinha(locLinha, "Despesa Principal: " & snpUniaoDespesas.Fields("DespesaPrincipal").Value, 24, "E", 100)
                End If

            End If

        End If
		
		
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		' This extra empty print after a line follows the same pattern everywhere below.
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		supMontaLinha(locLinha, "Órgão ............... = ", 25, "E", 11)
		If mskCdDespesa.Text <> "999999" Then
			' The organ code is padded to two digits, so an organ of 2 prints "02". The lookup
			' then receives unit 0 and the value 9999 for the organ-only description.
			supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdOrgao").Value, "00", 0, 0), 2, "E", 36)
			supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpSaldoDespesaMes.Fields("cdOrgao").Value, 0, 9999, False), 40, "E", 52)
			 
		Else
			supMontaLinha(locLinha, VB6.Format6(snpUniaoDespesas.Fields("cdOrgao").Value, "00", 0, 0), 2, "E", 36)
			supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpUniaoDespesas.Fields("cdOrgao").Value, 0, 9999, False), 40, "E", 52)
			 
		End If
		
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		supMontaLinha(locLinha, "Unidade Orçamentária. = ", 25, "E", 11)
		If mskCdDespesa.Text <> "999999" Then
			supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdOrgao").Value, "00", 0, 0), 2, "E", 36)
			supMontaLinha(locLinha, ".", 1, "E", 38)
			' The unit mask follows glbTamMascaraUnidade: "00" when it is 2, otherwise "000". For
			' example, organ 2, unit 5 and size 3 print "02.005" from column 36, and the
			' description follows at column 52.
			supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 40)
			supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpSaldoDespesaMes.Fields("cdOrgao").Value, snpSaldoDespesaMes.Fields("cdUnidade").Value, snpSaldoDespesaMes.Fields("cdUnidadeGestora").Value, False), 40, "E", 52)
			 
		Else
			supMontaLinha(locLinha, VB6.Format6(snpUniaoDespesas.Fields("cdOrgao").Value, "00", 0, 0), 2, "E", 36)
			supMontaLinha(locLinha, ".", 1, "E", 38)
			supMontaLinha(locLinha, VB6.Format6(snpUniaoDespesas.Fields("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 40)
			supMontaLinha(locLinha, funBuscaOrgaoUnidade(snpUniaoDespesas.Fields("cdOrgao").Value, snpUniaoDespesas.Fields("cdUnidade").Value, snpUniaoDespesas.Fields("cdUnidadeGestora").Value, False), 40, "E", 52)
			 
		End If
		
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		
		' The department line is printed only when departments are in use. Its label is the first
		' 20 characters of glbDesCabDepartamento, followed by ". = " at column 31.
		If glbUsaDepartamento Then
			
			supMontaLinha(locLinha, Microsoft.VisualBasic.Left(glbDesCabDepartamento.Value, 20), 20, "E", 11)
			supMontaLinha(locLinha, ". = ", 4, "E", 31)
			If mskCdDespesa.Text <> "999999" Then
				supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdOrgao").Value, "00", 0, 0), 2, "E", 37)
				supMontaLinha(locLinha, ".", 1, "E", 39)
				' From here the columns shift with the unit width. With glbTamMascaraUnidade 2,
				' the unit occupies columns 40–41, the dot goes to column 42 and the department
				' starts at column 43.
				supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 40)
				supMontaLinha(locLinha, ".", 1, "E", 40 + glbTamMascaraUnidade)
				' The department mask is "00" for size 2, "000" for size 3 and "0000" for any
				' other size. Department 7 with size 3 prints "007".
				supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdDepartamento").Value, IIf(glbTamMascaraDepartamento = 2, "00", IIf(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", 41 + glbTamMascaraUnidade)

                ' The department description is looked up only for a code above 0, so a zero
                ' department shows the dotted code without text.
                If Val(snpSaldoDespesaMes.Fields("cdDepartamento").Value) > 0 Then
                    supMontaLinha(locLinha, funBuscaOrgaoUnidadeDepartamento(snpSaldoDespesaMes.Fields("cdOrgao").Value, snpSaldoDespesaMes.Fields("cdUnidade").Value, snpSaldoDespesaMes.Fields("cdDepartamento").Value, 9999, False), 40, "E", 52)
                End If
			Else
				supMontaLinha(locLinha, VB6.Format6(snpUniaoDespesas.Fields("cdOrgao").Value, "00", 0, 0), 2, "E", 37)
				supMontaLinha(locLinha, ".", 1, "E", 39)
				supMontaLinha(locLinha, VB6.Format6(snpUniaoDespesas.Fields("cdUnidade").Value, IIf(glbTamMascaraUnidade = 2, "00", "000"), 0, 0), glbTamMascaraUnidade, "E", 40)
				supMontaLinha(locLinha, ".", 1, "E", 40 + glbTamMascaraUnidade)
				supMontaLinha(locLinha, VB6.Format6(snpUniaoDespesas.Fields("cdDepartamento").Value, IIf(glbTamMascaraDepartamento = 2, "00", IIf(glbTamMascaraDepartamento = 3, "000", "0000")), 0, 0), glbTamMascaraDepartamento, "E", 41 + glbTamMascaraUnidade)
				If Val(snpUniaoDespesas.Fields("cdDepartamento").Value) > 0 Then
					supMontaLinha(locLinha, funBuscaOrgaoUnidadeDepartamento(snpUniaoDespesas.Fields("cdOrgao").Value, snpUniaoDespesas.Fields("cdUnidade").Value, snpUniaoDespesas.Fields("cdDepartamento").Value, 9999, False), 40, "E", 52)
				End If
			End If
			
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			
		End If
		
		supMontaLinha(locLinha, "Funcional ........... = ", 25, "E", 11)
		If Val(mskCdDespesa.Text) <> 999999 Then
			' The layout of the functional code depends on glbPortaria42. With 1 it is 2+2+3
			' digits, width 7: function 4, program 12 and subprogram 5 print "0412005". With 2 it
			' is 2+3+4 digits, width 9. With any other value no code is placed and only the
			' description appears.
			If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes.Fields("cdPrograma").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes.Fields("cdSubprograma").Value, "000", 0, 0), 7, "E", 36)
            Else
                If glbPortaria42 = 2 Then
                    supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpSaldoDespesaMes.Fields("cdPrograma").Value, "000", 0, 0) & VB6.Format6(snpSaldoDespesaMes.Fields("cdSubprograma").Value, "0000", 0, 0), 9, "E", 36)

                End If
            End If
            ' The function description is cut to 40 characters so that it fits from column 52.
            supMontaLinha(locLinha, Microsoft.VisualBasic.Left(funBuscaFuncao(snpSaldoDespesaMes.Fields("cdFuncao").Value, False), 40), 40, "E", 52)
		Else
			If glbPortaria42 = 1 Then
				supMontaLinha(locLinha, VB6.Format6(snpUniaoDespesas.Fields("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpUniaoDespesas.Fields("cdPrograma").Value, "00", 0, 0) & VB6.Format6(snpUniaoDespesas.Fields("cdSubprograma").Value, "000", 0, 0), 7, "E", 36)
			Else
				If glbPortaria42 = 2 Then
                    supMontaLinha(locLinha, VB6.Format6(snpUniaoDespesas.Fields("cdFuncao").Value, "00", 0, 0) & VB6.Format6(snpUniaoDespesas.Fields("cdPrograma").Value, "000", 0, 0) & VB6.Format6(snpUniaoDespesas.Fields("cdSubprograma").Value, "0000", 0, 0), 9, "E", 36)

                End If
			End If
			supMontaLinha(locLinha, Microsoft.VisualBasic.Left(funBuscaFuncao(snpUniaoDespesas.Fields("cdFuncao").Value, False), 40), 40, "E", 52)
		End If
		
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		' The project code joins cdDestino with the project and subproject numbers, each padded to
		' 3 digits. For example, 2, 15 and 3 give "2015003", placed with width 7.
		supMontaLinha(locLinha, "Proj./Ativ .......... = ", 25, "E", 11)
		If Val(mskCdDespesa.Text) <> 999999 Then
			supMontaLinha(locLinha, snpSaldoDespesaMes.Fields("cdDestino").Value & VB6.Format6(snpSaldoDespesaMes.Fields("cdProjetoAtividade").Value, "000", 0, 0) & VB6.Format6(snpSaldoDespesaMes.Fields("cdSubprojetoSubatividade").Value, "000", 0, 0), 7, "E", 36)
			' A trimmed description shorter than 70 characters fits on one line, cut to 69
			' characters. A longer one is split into two lines at a space.
			If VB6.Len6(Trim(funBuscaProjetoAtiv(snpSaldoDespesaMes.Fields("cdDestino").Value, snpSaldoDespesaMes.Fields("cdProjetoAtividade").Value, snpSaldoDespesaMes.Fields("cdSubprojetoSubatividade").Value, False))) < 70 Then
				supMontaLinha(locLinha, Microsoft.VisualBasic.Left(funBuscaProjetoAtiv(snpSaldoDespesaMes.Fields("cdDestino").Value, snpSaldoDespesaMes.Fields("cdProjetoAtividade").Value, snpSaldoDespesaMes.Fields("cdSubprojetoSubatividade").Value, False), 69), 69, "E", 52)
            Else

                ' The scan starts at character 72 and walks left until it finds a space or reaches
                ' position 1. The description is fetched again for every character tested.
                locAuxPosicao = 72
                Do While Not (Mid(funBuscaProjetoAtiv(snpSaldoDespesaMes.Fields("cdDestino").Value, snpSaldoDespesaMes.Fields("cdProjetoAtividade").Value, snpSaldoDespesaMes.Fields("cdSubprojetoSubatividade").Value, False), locAuxPosicao, 1) = " " Or _
                            locAuxPosicao = 1)
                    locAuxPosicao = locAuxPosicao - 1
                Loop
                ' When no space is found, the scan stops at 1 and the split is forced at 73, so
                ' the first line takes 72 characters. The test for greater than 72 cannot be met,
                ' since the scan starts at 72.
                If locAuxPosicao > 72 Or locAuxPosicao < 2 Then
                    locAuxPosicao = 73
                End If
                ' The first line takes the characters before the space. A space at 65 gives
                ' characters 1–64 (64 characters), placed at column 52.
                supMontaLinha(locLinha, Microsoft.VisualBasic.Left(funBuscaProjetoAtiv(snpSaldoDespesaMes.Fields("cdDestino").Value, snpSaldoDespesaMes.Fields("cdProjetoAtividade").Value, snpSaldoDespesaMes.Fields("cdSubprojetoSubatividade").Value, False), locAuxPosicao - 1), locAuxPosicao - 1, "E", 52)


                supImprimeLinha(locLinha, "")
                locLinha = VB6.String6(132, " ")
                ' The second part starts at the split position and is 81 − position characters
                ' long. A space at 65 gives 16 characters; a forced split at 73 gives 8. It is
                ' printed by the print that follows the End If.
                supMontaLinha(locLinha, Microsoft.VisualBasic.Mid(funBuscaProjetoAtiv(snpSaldoDespesaMes.Fields("cdDestino").Value, snpSaldoDespesaMes.Fields("cdProjetoAtividade").Value, snpSaldoDespesaMes.Fields("cdSubprojetoSubatividade").Value, False), locAuxPosicao, 81 - locAuxPosicao), 81 - locAuxPosicao, "E", 52)

            End If
		Else
			supMontaLinha(locLinha, snpUniaoDespesas.Fields("cdDestino").Value & VB6.Format6(snpUniaoDespesas.Fields("cdProjetoAtividade").Value, "000", 0, 0) & VB6.Format6(snpUniaoDespesas.Fields("cdSubprojetoSubatividade").Value, "000", 0, 0), 7, "E", 36)
			If VB6.Len6(Trim(funBuscaProjetoAtiv(snpUniaoDespesas.Fields("cdDestino").Value, snpUniaoDespesas.Fields("cdProjetoAtividade").Value, snpUniaoDespesas.Fields("cdSubprojetoSubatividade").Value, False))) < 70 Then
				supMontaLinha(locLinha, Microsoft.VisualBasic.Left(funBuscaProjetoAtiv(snpUniaoDespesas.Fields("cdDestino").Value, snpUniaoDespesas.Fields("cdProjetoAtividade").Value, snpUniaoDespesas.Fields("cdSubprojetoSubatividade").Value, False), 69), 69, "E", 52)
            Else

                locAuxPosicao = 72
                Do While Not (Mid(funBuscaProjetoAtiv(snpUniaoDespesas.Fields("cdDestino").Value, snpUniaoDespesas.Fields("cdProjetoAtividade").Value, snpUniaoDespesas.Fields("cdSubprojetoSubatividade").Value, False), locAuxPosicao, 1) = " " Or _
                            locAuxPosicao = 1)
                    locAuxPosicao = locAuxPosicao - 1
                Loop
                If locAuxPosicao > 72 Or locAuxPosicao < 2 Then
                    locAuxPosicao = 73
                End If
                supMontaLinha(locLinha, Microsoft.VisualBasic.Left(funBuscaProjetoAtiv(snpUniaoDespesas.Fields("cdDestino").Value, snpUniaoDespesas.Fields("cdProjetoAtividade").Value, snpUniaoDespesas.Fields("cdSubprojetoSubatividade").Value, False), locAuxPosicao - 1), locAuxPosicao - 1, "E", 52)
                supImprimeLinha(locLinha, "")
                locLinha = VB6.String6(132, " ")
                ' In the snpUniaoDespesas branch, the check for an extra empty print runs between
                ' the two parts of the split description as well.
                If glbSaltouPagina Then
                    supImprimeLinha("", "")
                End If
                supMontaLinha(locLinha, Microsoft.VisualBasic.Mid(funBuscaProjetoAtiv(snpUniaoDespesas.Fields("cdDestino").Value, snpUniaoDespesas.Fields("cdProjetoAtividade").Value, snpUniaoDespesas.Fields("cdSubprojetoSubatividade").Value, False), locAuxPosicao, 81 - locAuxPosicao), 81 - locAuxPosicao, "E", 52)


            End If
		End If
		
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		supMontaLinha(locLinha, "Natureza da Despesa . = ", 25, "E", 11)
		If Val(mskCdDespesa.Text) <> 999999 Then
            ' The nature id is turned into its dotted code, and the dots are then removed. The
            ' undotted code is both printed with width 20 and used to look up the category
            ' description.
            locAuxcdNaturezaDespesa = fugRetornacdNaturezaDespesa(snpSaldoDespesaMes.Fields("idNaturezaDespesa").Value)
            locAuxcdcdNatureza = Replace(locAuxcdNaturezaDespesa, ".", "")
            supMontaLinha(locLinha, locAuxcdcdNatureza, 20, "E", 36)
            supMontaLinha(locLinha, fugRetornadsCatNaturezaDespesa(locAuxcdcdNatureza, ""), 40, "E", 52)

        Else

            locAuxcdNaturezaDespesa = fugRetornacdNaturezaDespesa(snpUniaoDespesas.Fields("idNaturezaDespesa").Value)
            locAuxcdcdNatureza = Replace(locAuxcdNaturezaDespesa, ".", "")
			supMontaLinha(locLinha, locAuxcdcdNatureza, 20, "E", 36)
			supMontaLinha(locLinha, fugRetornadsCatNaturezaDespesa(locAuxcdcdNatureza, ""), 40, "E", 52)
		End If
		
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		' For principal expenses, the source-of-funds line is printed in both modes, followed by
		' one more print. For secondary expenses it is printed only when the code is not 999999.
		If locTipoDespesa = 0 Then
			If Val(mskCdDespesa.Text) <> 999999 Then
				supMontaLinha(locLinha, "Fonte de Recursos ... =", 25, "E", 11)
				' The code is formatted with the mask held in glfMascaraFonteRecurso. The
				' description is added only for codes of 0 or more and is cut to 40 characters.
				supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdFonteRecurso").Value, glfMascaraFonteRecurso, 0, 0), 6, "E", 36)
				If snpSaldoDespesaMes.Fields("cdFonteRecurso").Value >= 0 Then
					supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpSaldoDespesaMes.Fields("cdFonteRecurso").Value, False, False, 0, ""), 1, 40), 40, "E", 52)
				End If
				supImprimeLinha(locLinha, "")
				If glbSaltouPagina Then
					supImprimeLinha("", "")
				End If
			Else
				supMontaLinha(locLinha, "Fonte de Recursos ... =", 25, "E", 11)
				supMontaLinha(locLinha, VB6.Format6(snpUniaoDespesas.Fields("cdFonteRecurso").Value, glfMascaraFonteRecurso, 0, 0), 5, "D", 36)
				If snpUniaoDespesas.Fields("cdFonteRecurso").Value >= 0 Then
					supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpUniaoDespesas.Fields("cdFonteRecurso").Value, False, False, 0, ""), 1, 40), 40, "E", 52)
				End If
				supImprimeLinha(locLinha, "")
				If glbSaltouPagina Then
					supImprimeLinha("", "")
				End If
			End If
			
			supImprimeLinha(locLinha, "")
		Else
			If Val(mskCdDespesa.Text) <> 999999 Then
				supMontaLinha(locLinha, "Fonte de Recursos ... =", 25, "E", 11)
				supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("cdFonteRecurso").Value, glfMascaraFonteRecurso, 0, 0), 6, "E", 36)
				If snpSaldoDespesaMes.Fields("cdFonteRecurso").Value >= 0 Then
					supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpSaldoDespesaMes.Fields("cdFonteRecurso").Value, False, False, 0, ""), 1, 40), 40, "E", 52)
				End If
				supImprimeLinha(locLinha, "")
				If glbSaltouPagina Then
					supImprimeLinha("", "")
				End If
				supImprimeLinha(locLinha, "")
			End If
		End If
		
		
		' Heading for the figures that follow, with locExercicio printed from column 43.
		supMontaLinha(locLinha, "Saldos até ", 12, "D", 30)
		supMontaLinha(locLinha, locExercicio, 30, "E", 43)
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		supImprimeLinha(locLinha, "")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		' The budget-credit lines (initial or special/extraordinary credit, supplement and
		' reduction) exist only for principal expenses.
		If locTipoDespesa = 0 Then
			
			
			' OrElse stops at the first true test, so snpUniaoDespesas is read only in 999999 mode
			' with the checkbox ticked. In that case a record with a principal above 0 skips the
			' credit lines.
			If Val(mskCdDespesa.Text) <> 999999 OrElse chkListaDespSecundaria.Value <> 1 OrElse snpUniaoDespesas.Fields("DespesaPrincipal").Value <= 0 Then
				
				' Type 1 shows SomaOrcado, types 2 or 4 show SomaCredEsp, and types 3 or 5 show
				' SomaCredExt. Any other type places no label, but the line is still printed
				' below.
				If locTipoDotacao = 1 Then
					supMontaLinha(locLinha, "Dotação Inicial ..... = ", 25, "E", 11)
					' With no cumulative row, every amount prints as 0.00. Otherwise the
					' IIf(IsNull…) pattern turns a null sum into 0 before formatting.
					If snpSaldoDespesaAno.EOF Then
						supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
					Else
						supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaOrcado").Value), 0, snpSaldoDespesaAno.Fields("SomaOrcado").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
					End If
				Else
					If (locTipoDotacao = 2) Or (locTipoDotacao = 4) Then
						supMontaLinha(locLinha, "Crédito Especial .... = ", 25, "E", 11)
						If snpSaldoDespesaAno.EOF Then
							supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
						Else
							supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaCredEsp").Value), 0, snpSaldoDespesaAno.Fields("SomaCredEsp").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
						End If
					Else
						If locTipoDotacao = 3 Or locTipoDotacao = 5 Then
							supMontaLinha(locLinha, "Crédito Extraord. ... = ", 25, "E", 11)
							If snpSaldoDespesaAno.EOF Then
								supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
							Else
								supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaCredExt").Value), 0, snpSaldoDespesaAno.Fields("SomaCredExt").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
							End If
						End If
					End If
				End If
				
				supImprimeLinha(locLinha, "")
				locLinha = VB6.String6(132, " ")
				If glbSaltouPagina Then
					supImprimeLinha("", "")
				End If
				
				' Supplementary credit comes from SomaSuplementado and follows the same EOF and
				' null rules as the line above.
				supMontaLinha(locLinha, "Crédito Suplementar . = ", 25, "E", 11)
				If snpSaldoDespesaAno.EOF Then
					supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				Else
					supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaSuplementado").Value), 0, snpSaldoDespesaAno.Fields("SomaSuplementado").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				End If
				
				supImprimeLinha(locLinha, "")
				locLinha = VB6.String6(132, " ")
				If glbSaltouPagina Then
					supImprimeLinha("", "")
				End If
				
				' Reduction comes from SomaReducao, with 0.00 printed when no cumulative row
				' exists.
				supMontaLinha(locLinha, "Redução Orçamentária  = ", 25, "E", 11)
				If snpSaldoDespesaAno.EOF Then
					supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				Else
					supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaReducao").Value), 0, snpSaldoDespesaAno.Fields("SomaReducao").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				End If
				
				supImprimeLinha(locLinha, "")
				locLinha = VB6.String6(132, " ")
				If glbSaltouPagina Then
					supImprimeLinha("", "")
				End If
				
			End If
			
		End If
		
		
		' Both modes read snpSaldoDespesaMes here, so the 999999 test only repeats the same
		' output.
		supMontaLinha(locLinha, "Empenhado no Período  = ", 25, "E", 11)
		If Val(mskCdDespesa.Text) <> 999999 Then
			If snpSaldoDespesaMes.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
				locAuxConsolidado = IIf(IsNull(snpSaldoDespesaMes.Fields("vlEmpenhado").Value), 0, snpSaldoDespesaMes.Fields("vlEmpenhado").Value)
				supMontaLinha(locLinha, VB6.Format6(locAuxConsolidado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			End If
		Else
			If snpSaldoDespesaMes.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
				locAuxConsolidado = IIf(IsNull(snpSaldoDespesaMes.Fields("vlEmpenhado").Value), 0, snpSaldoDespesaMes.Fields("vlEmpenhado").Value)
				supMontaLinha(locLinha, VB6.Format6(locAuxConsolidado, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			End If
		End If
		
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		' The first option button adds the in-liquidation and liquidated period lines. Both come
		' from snpSaldoDespesaMes.
		If optOpcao.Item(0).Value Then
			supMontaLinha(locLinha, "Em Liquidação Período = ", 25, "E", 11)
			If Val(mskCdDespesa.Text) <> 999999 Then
				If snpSaldoDespesaMes.EOF Then
					supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				Else
					supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaMes.Fields("VlEmLiquidacao").Value), 0, snpSaldoDespesaMes.Fields("VlEmLiquidacao").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				End If
			Else
				If snpSaldoDespesaMes.EOF Then
					supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				Else
					supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaMes.Fields("VlEmLiquidacao").Value), 0, snpSaldoDespesaMes.Fields("VlEmLiquidacao").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				End If
			End If
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
			
			supMontaLinha(locLinha, "Liquidado no Período  = ", 25, "E", 11)
			If Val(mskCdDespesa.Text) <> 999999 Then
				If snpSaldoDespesaMes.EOF Then
					supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				Else
					supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaMes.Fields("vlLiquidado").Value), 0, snpSaldoDespesaMes.Fields("vlLiquidado").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				End If
			Else
				If snpSaldoDespesaMes.EOF Then
					supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				Else
					supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaMes.Fields("vlLiquidado").Value), 0, snpSaldoDespesaMes.Fields("vlLiquidado").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				End If
			End If
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
		End If
		
		' The annulled period line is printed whatever option is chosen.
		supMontaLinha(locLinha, "Anulado no Período .. = ", 25, "E", 11)
		If Val(mskCdDespesa.Text) <> 999999 Then
			If snpSaldoDespesaMes.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
				supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaMes.Fields("vlAnulado").Value), 0, snpSaldoDespesaMes.Fields("vlAnulado").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			End If
		Else
			If snpSaldoDespesaMes.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
				supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaMes.Fields("vlAnulado").Value), 0, snpSaldoDespesaMes.Fields("vlAnulado").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			End If
		End If
		
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		
		' The paid period line also depends on the first option. vlPago is formatted directly,
		' without the null-to-zero step used elsewhere.
		If optOpcao.Item(0).Value Then
			supMontaLinha(locLinha, "Pago no Período ..... = ", 25, "E", 11)
			If Val(mskCdDespesa.Text) <> 999999 Then
				If snpSaldoDespesaMes.EOF Then
					supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				Else
					supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("vlPago").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				End If
			Else
				If snpSaldoDespesaMes.EOF Then
					supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				Else
					supMontaLinha(locLinha, VB6.Format6(snpSaldoDespesaMes.Fields("vlPago").Value, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				End If
			End If
            supImprimeLinha(locLinha, "")
            locLinha = VB6.String6(132, " ")
            If glbSaltouPagina Then
                supImprimeLinha("", "")
            End If
        End If

        ' Committed up to the month is the net of SomaEmpenhado minus SomaAnulado. For example,
        ' 400 committed and 30 annulled print 370.00.
        supMontaLinha(locLinha, "Empenhado até o Mês . = ", 25, "E", 11)
		If snpSaldoDespesaAno.EOF Then
			supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
		Else
            supMontaLinha(locLinha, VB6.Format6((IIf(IsNull(snpSaldoDespesaAno.Fields("SomaEmpenhado").Value), 0, snpSaldoDespesaAno.Fields("SomaEmpenhado").Value) - IIf(IsNull(snpSaldoDespesaAno.Fields("SomaAnulado").Value), 0, snpSaldoDespesaAno.Fields("SomaAnulado").Value)), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
        End If
		
		supImprimeLinha(locLinha, "")
		locLinha = VB6.String6(132, " ")
		If glbSaltouPagina Then
			supImprimeLinha("", "")
		End If
		
		' The cumulative liquidation and payment lines, and the two payable balances, appear only
		' with the first option.
		If optOpcao.Item(0).Value Then
			supMontaLinha(locLinha, "Em Liquidação até Mês = ", 25, "E", 11)
			If snpSaldoDespesaAno.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
				supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaEmLiquidacao").Value), 0, snpSaldoDespesaAno.Fields("SomaEmLiquidacao").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			End If
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
			
			supMontaLinha(locLinha, "Liquidado até o Mês . = ", 25, "E", 11)
			If snpSaldoDespesaAno.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
				supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaLiquidado").Value), 0, snpSaldoDespesaAno.Fields("SomaLiquidado").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			End If
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
			
			
			supMontaLinha(locLinha, "Pago até o Mês ...... = ", 25, "E", 11)
			If snpSaldoDespesaAno.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
				supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaPago").Value), 0, snpSaldoDespesaAno.Fields("SomaPago").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			End If
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
			
			' Processed payable is SomaLiquidado minus SomaPago. For example, 250 liquidated and
			' 200 paid print 50.00.
			supMontaLinha(locLinha, "A Pagar Processado .. = ", 25, "E", 11)
			If snpSaldoDespesaAno.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
                supMontaLinha(locLinha, VB6.Format6((IIf(IsNull(snpSaldoDespesaAno.Fields("SomaLiquidado").Value), 0, snpSaldoDespesaAno.Fields("SomaLiquidado").Value) - IIf(IsNull(snpSaldoDespesaAno.Fields("SomaPago").Value), 0, snpSaldoDespesaAno.Fields("SomaPago").Value)), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            End If
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
			
			' Unprocessed payable is (SomaEmpenhado − SomaAnulado) − SomaLiquidado. For example,
			' (400 − 30) − 250 prints 120.00.
			supMontaLinha(locLinha, "A Pagar Não Proc. ... = ", 25, "E", 11)
			If snpSaldoDespesaAno.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
                supMontaLinha(locLinha, VB6.Format6(((IIf(IsNull(snpSaldoDespesaAno.Fields("SomaEmpenhado").Value), 0, snpSaldoDespesaAno.Fields("SomaEmpenhado").Value) - IIf(IsNull(snpSaldoDespesaAno.Fields("SomaAnulado").Value), 0, snpSaldoDespesaAno.Fields("SomaAnulado").Value)) - IIf(IsNull(snpSaldoDespesaAno.Fields("SomaLiquidado").Value), 0, snpSaldoDespesaAno.Fields("SomaLiquidado").Value)), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            End If
			
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
			
		End If
		
		' The balance lines are printed only for principal expenses.
		If locTipoDespesa = 0 Then
			
			' The blocked balance is not placed when glbTipoInstituicao is 6. The print that
			' follows runs either way.
			If glbTipoInstituicao <> 6 Then
				
				supMontaLinha(locLinha, "Saldo Bloqueado ..... = ", 25, "E", 11)
				If snpSaldoDespesaAno.EOF Then
					supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				Else
					supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaBloqueado").Value), 0, snpSaldoDespesaAno.Fields("SomaBloqueado").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
				End If
				
			End If
			
			supImprimeLinha(locLinha, "")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
			
			supMontaLinha(locLinha, "Saldo Reservado ..... = ", 25, "E", 11)
			If snpSaldoDespesaAno.EOF Then
				supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			Else
				supMontaLinha(locLinha, VB6.Format6(IIf(IsNull(snpSaldoDespesaAno.Fields("SomaReserva").Value), 0, snpSaldoDespesaAno.Fields("SomaReserva").Value), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
			End If
			
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
			
			' The dotation balance appears only when the first option is not chosen. It is (Orcado
			' + Suplementado + CredEsp + CredExt) − (Reducao + Empenhado − Anulado). For example,
			' 1000 + 200 − (50 + 400 − 30) gives 780.00. Reserve and blocked amounts are not
			' subtracted here.
			If optOpcao.Item(0).Value = False Then
				supMontaLinha(locLinha, "Saldo da Dotação .... = ", 25, "E", 11)
                If snpSaldoDespesaAno.EOF Then
                    supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
                Else
                    supMontaLinha(locLinha, VB6.Format6(((((IIf(IsNull(snpSaldoDespesaAno.Fields("SomaOrcado").Value), 0, snpSaldoDespesaAno.Fields("SomaOrcado").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaSuplementado").Value), 0, snpSaldoDespesaAno.Fields("SomaSuplementado").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaCredEsp").Value), 0, snpSaldoDespesaAno.Fields("SomaCredEsp").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaCredExt").Value), 0, snpSaldoDespesaAno.Fields("SomaCredExt").Value)) - (IIf(IsNull(snpSaldoDespesaAno.Fields("SomaReducao").Value), 0, snpSaldoDespesaAno.Fields("SomaReducao").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaEmpenhado").Value), 0, snpSaldoDespesaAno.Fields("SomaEmpenhado").Value) - IIf(IsNull(snpSaldoDespesaAno.Fields("SomaAnulado").Value), 0, snpSaldoDespesaAno.Fields("SomaAnulado").Value))))), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
                End If
                supImprimeLinha(locLinha, "")
				locLinha = VB6.String6(132, " ")
				If glbSaltouPagina Then
					supImprimeLinha("", "")
				End If
			End If
			
			
			' When the four credit sums total 0 but reductions, reserves, blocks and net
			' commitments exceed 0, the jump to SaiFor skips the available balance and the
			' previous-balance query. For example, no credits and 100 committed ends the routine
			' here, leaving locSaldoAnterior at 0.
			If Not snpSaldoDespesaAno.EOF Then
				If ((IIf(IsNull(snpSaldoDespesaAno.Fields("SomaOrcado").Value), 0, snpSaldoDespesaAno.Fields("SomaOrcado").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaSuplementado").Value), 0, snpSaldoDespesaAno.Fields("SomaSuplementado").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaCredEsp").Value), 0, snpSaldoDespesaAno.Fields("SomaCredEsp").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaCredExt").Value), 0, snpSaldoDespesaAno.Fields("SomaCredExt").Value)) = 0) And (((IIf(IsNull(snpSaldoDespesaAno.Fields("SomaReducao").Value), 0, snpSaldoDespesaAno.Fields("SomaReducao").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaReserva").Value), 0, snpSaldoDespesaAno.Fields("SomaReserva").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaBloqueado").Value), 0, snpSaldoDespesaAno.Fields("SomaBloqueado").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaEmpenhado").Value), 0, snpSaldoDespesaAno.Fields("SomaEmpenhado").Value) - IIf(IsNull(snpSaldoDespesaAno.Fields("SomaAnulado").Value), 0, snpSaldoDespesaAno.Fields("SomaAnulado").Value)) > 0)) Then
					GoTo SaiFor
				End If
			End If
			
			' The available balance also subtracts reserve and blocked amounts. For example, 1000
			' + 200 − (50 + 100 + 0 + 400 − 30) gives 680.00.
			supMontaLinha(locLinha, "Saldo Disponível .... = ", 25, "E", 11)
			If snpSaldoDespesaAno.EOF Then
                supMontaLinha(locLinha, VB6.Format6(0, "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            Else
                supMontaLinha(locLinha, VB6.Format6(((IIf(IsNull(snpSaldoDespesaAno.Fields("SomaOrcado").Value), 0, snpSaldoDespesaAno.Fields("SomaOrcado").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaSuplementado").Value), 0, snpSaldoDespesaAno.Fields("SomaSuplementado").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaCredEsp").Value), 0, snpSaldoDespesaAno.Fields("SomaCredEsp").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaCredExt").Value), 0, snpSaldoDespesaAno.Fields("SomaCredExt").Value)) - (IIf(IsNull(snpSaldoDespesaAno.Fields("SomaReducao").Value), 0, snpSaldoDespesaAno.Fields("SomaReducao").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaReserva").Value), 0, snpSaldoDespesaAno.Fields("SomaReserva").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaBloqueado").Value), 0, snpSaldoDespesaAno.Fields("SomaBloqueado").Value) + IIf(IsNull(snpSaldoDespesaAno.Fields("SomaEmpenhado").Value), 0, snpSaldoDespesaAno.Fields("SomaEmpenhado").Value) - IIf(IsNull(snpSaldoDespesaAno.Fields("SomaAnulado").Value), 0, snpSaldoDespesaAno.Fields("SomaAnulado").Value))), "#,###,###,###,##0.00", 0, 0), 20, "D", 38)
            End If
			
			supImprimeLinha(locLinha, "")
			locLinha = VB6.String6(132, " ")
			If glbSaltouPagina Then
				supImprimeLinha("", "")
			End If
		End If
		
		' Totals over the movements of this expense dated before the report start. They give the
		' balance carried into the period.
		glbSQL = "SELECT Sum(vlEmpenhadobruto) AS SomaEmpenhado,"
        glbSQL = glbSQL & " Sum(vlAnulado-vlestornoanulado) AS SomaAnulado,"
		glbSQL = glbSQL & " Sum(vlCreditoSuplementarMenosEstorno) AS SomaSuplementado,"
		glbSQL = glbSQL & " Sum(vlReducaoOrcamentariaMenosEstorno) AS SomaReducao,"
		glbSQL = glbSQL & " Sum(vlReservaDeDotacaoMenosEstorno) AS SomaReserva,"
		glbSQL = glbSQL & " Sum(vlBloqueadoMenosEstorno) AS SomaBloqueado,"
		' The requisition figure is the sum of vlMovimento for movement type 480 minus the sum for
		' type 481. IIf inside Sum counts only the rows of each type.
		glbSQL = glbSQL & " Sum(iif(cdTipoMovimento = 480,vlMovimento,0)) - Sum(iif(cdTipoMovimento = 481,vlMovimento,0)) AS SomaRequisicao, "
		glbSQL = glbSQL & " Sum (vlorcadomenosestorno) as SomaOrcado, "
		glbSQL = glbSQL & " Sum (vlcreditoespecialmenosestorno) as SomaCreditoEsp,"
		glbSQL = glbSQL & " Sum (vlcreditoextraordinariomenosestorno) as SomaCreditoExtra"
		glbSQL = glbSQL & " FROM DATAVIEW_SALDO_DESPESA "
		' The expense code comes from the text box, or from the current snpUniaoDespesas record in
		' 999999 mode.
		If Val(mskCdDespesa.Text) <> 999999 Then
			glbSQL = glbSQL & " WHERE cdDespesa = " & Val(mskCdDespesa.Text)
		Else
			glbSQL = glbSQL & " WHERE cdDespesa = " & snpUniaoDespesas.Fields("cdDespesa").Value
		End If
		
		' Unless the group is consolidated, the query is limited to the gestora codes in the
		' group's IN list.
		If Not glfPesquisaUnidadeGestora.GrupoUnidadeGestora.Consolidado Then
			glbSQL = glbSQL & " AND cdUnidadeGestora IN " & glfPesquisaUnidadeGestora.GrupoUnidadeGestora.inGrupoUnidadeGestora
		End If
		' The start date is written month-first between # marks, as a date literal in the query
		' text. Only movements strictly before that day are summed.
		glbSQL = glbSQL & " AND dtMovimento < #" & VB6.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "#"
        'CRIA O RECORDSET
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                              glbPlataforma, RsAdm)) = 0 Then
            ' Reached only when supCreateRecordset returned True, because Not True compares equal
            ' to 0. An empty result leaves locSaldoAnterior at 0.
            If Not RsAdm.EOF Then
                ' With the third option chosen, the previous balance is net commitments plus
                ' requisitions. For example, 400 − 30 + 20 gives 390.
                If optOpcao.Item(2).Value Then
                    locSaldoAnterior = IIf(IsNull(RsAdm.Fields("SomaEmpenhado").Value), 0, RsAdm.Fields("SomaEmpenhado").Value) - IIf(IsNull(RsAdm.Fields("SomaAnulado").Value), 0, RsAdm.Fields("SomaAnulado").Value) + IIf(IsNull(RsAdm.Fields("SomaRequisicao").Value), 0, RsAdm.Fields("SomaRequisicao").Value)
                Else
                    ' Otherwise it is the credit sums minus reductions, reserves, blocks and net
                    ' commitments. For example, 1000 + 200 + 0 + 0 − 50 − 100 − 0 − (400 − 30)
                    ' gives 680.
                    locSaldoAnterior = IIf(IsNull(RsAdm.Fields("SomaOrcado").Value), 0, RsAdm.Fields("SomaOrcado").Value) + IIf(IsNull(RsAdm.Fields("SomaSuplementado").Value), 0, RsAdm.Fields("SomaSuplementado").Value) + IIf(IsNull(RsAdm.Fields("SomaCreditoEsp").Value), 0, RsAdm.Fields("SomaCreditoEsp").Value) + IIf(IsNull(RsAdm.Fields("SomaCreditoExtra").Value), 0, RsAdm.Fields("SomaCreditoExtra").Value) - IIf(IsNull(RsAdm.Fields("SomaReducao").Value), 0, RsAdm.Fields("SomaReducao").Value) - IIf(IsNull(RsAdm.Fields("SomaReserva").Value), 0, RsAdm.Fields("SomaReserva").Value) - IIf(IsNull(RsAdm.Fields("SomaBloqueado").Value), 0, RsAdm.Fields("SomaBloqueado").Value) - (IIf(IsNull(RsAdm.Fields("SomaEmpenhado").Value), 0, RsAdm.Fields("SomaEmpenhado").Value) - IIf(IsNull(RsAdm.Fields("SomaAnulado").Value), 0, RsAdm.Fields("SomaAnulado").Value))

                End If
            End If

            ' Closed only here, so the recordset is released only in the branch where it was
            ' created.
            RsAdm.Close()
        End If

SaiFor: 
	End Sub

End Class
