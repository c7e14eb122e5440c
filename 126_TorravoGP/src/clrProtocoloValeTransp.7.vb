' Builds the detail lines and column headers of a transport voucher report for one employee
' contract and period. ImprimeLinha2Analitico takes the current report record. It fills glbColunas
' 5 to 19 and adds to the running totals glfQuantidade and glfTotal. It then prints the row and
' raises the page-break flags when glbLinhasRestantes runs out. imprimeSituacao queries three
' kinds of situation that make the employee lose the voucher and collects them in GlbSituacao. In
' detailed mode it prints them as their own lines; in simplified mode it appends one of them to
' glfLinhaDetalhe. The two header routines write the column titles and a 141-character rule unless
' chkSomente is checked.
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Class clrProtocoloValeTransp
    Inherits SULibrary.SUControlador

	''' <summary>
	''' One of the three filters read by imprimeSituacao, together with chkFalta and chkFerias; a
	''' Value of 1 turns on the absence-interval query.
	''' </summary>
	Public WithEvents chkAfastamento As SUControls.ISUCheckBox
	''' <summary>
	''' When this frame is disabled, imprimeSituacao runs no query and only pads the simplified
	''' description column.
	''' </summary>
	Public WithEvents FraSituacao As SUControls.ISUFrame
	
	''' <summary>
	''' PMatricula and PContrato go through Val, so they end up as numbers in the SQL. PDtDe and
	''' PDtAte are formatted mm/dd/yyyy inside #...# date literals. snpRelatorio is only passed on
	''' to ImprimeLinhaDetalhe in detailed mode.
	''' </summary>
	Private Sub imprimeSituacao(PMatricula As String, _
							PContrato As String, _
							PDtDe As String, _
							PDtAte As String, _
							ByRef snpRelatorio As VBLibrary.DAORecordset)

		Dim snpSituacao As VBLibrary.DAORecordset = Nothing
		Dim lngLinha As Integer
		' Element 0 is never filled and entries start at index 1. So after the queries, an upper
		' bound above 0 means at least one situation was found.
		ReDim GlbSituacao(0)
		Dim strTexto As String

		Try
			If FraSituacao.Enabled Then
				' With none of the three filters checked, the column is still filled so later
				' columns stay aligned. strTexto is empty, so Len6 of its Mid is 0 and 36 spaces
				' plus two separators are appended, 38 characters in all.
				If Not (chkAfastamento.Value = 1 Or chkFalta.Value = 1 Or chkFerias.Value = 1) Then
					strTexto = ""
					glfLinhaDetalhe = glfLinhaDetalhe & VB.Space(36 - Len6(VB.Mid(strTexto, 1, 36))) & "  "
					Exit Sub
				End If
			Else
				' Same 38-character blank padding as above, for a disabled frame.
				strTexto = ""
				'TRECHO REFERENTE A COLUNA DE DESCRICAO
				'TRECHO REFERENTE AO VALOR VT
				glfLinhaDetalhe = glfLinhaDetalhe & VB.Space(36 - Len6(VB.Mid(strTexto, 1, 36))) & "  "
				Exit Sub

			End If

			' Selects intervals that overlap the period in one of three ways. The interval may
			' start inside it, end inside it, or still be open with a null end. It may also start
			' before the period and end after it. Only reasons flagged inPerdeValeTransporte = 'S'
			' are kept. If the recordset cannot be created the method leaves at once, and Finally
			' still runs.
			If chkAfastamento.Value = 1 Then
				'IDENTIFICAR POSSIVEIS PERIODOS SUSPENSOS.
				'Somente mostra as situacoes que acontecem em suspenso deixando de percerber o VT.
                If Not supCreateRecordset(String.Format("SELECT dtInicioIntervalo, dtfimIntervalo, HistoricoAfastamentoIntervalo.cdAfastamento" & vbCrLf & _
                                      "                        FROM HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo" & vbCrLf & _
                                      "                        WHERE (cdMatricula = {0} And sqContrato = {1})" & vbCrLf & _
                                      "                            AND ((dtinicioIntervalo between #{2}# and #{3}#)" & vbCrLf & _
                                      "                            OR (dtfimIntervalo between #{4}# and #{5}#" & vbCrLf & _
                                      "                            OR dtfimIntervalo is null)" & vbCrLf & _
                                      "                            OR (dtInicioIntervalo < #{6}#" & vbCrLf & _
                                      "                            AND dtFimIntervalo > #{7}#))" & vbCrLf & _
                                      "                            AND HistoricoAfastamentoIntervalo.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento" & vbCrLf & _
                                      "                            AND HistoricoAfastamentoIntervalo.sqIntervalo = MotivoAfastamentoIntervalo.sqIntervalo" & vbCrLf & _
                                      "                            AND MotivoAfastamentoIntervalo.inPerdeValeTransporte = 'S'" & vbCrLf & _
                                      "                        ORDER BY dtInicioIntervalo DESC", _
                                      Val(PMatricula), Val(PContrato), _
                                      Format6(PDtDe, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy"), _
                                      Format6(PDtDe, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy"), _
                                      Format6(PDtDe, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy")), _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, _
                                      snpSituacao) Then Exit Sub
                ' Each row grows GlbSituacao by one with ReDim Preserve. Rows come newest first,
                ' so later entries are older intervals.
                While Not snpSituacao.EOF
                    ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                    ' The code is padded to two digits, so 3 becomes "03". The " - " separator is
                    ' used only when the end is a real date; an open interval gets a single space
                    ' followed by the empty end value.
                    If optSimplificado.Value Then
                        GlbSituacao(UBound6(GlbSituacao, 1)) = "Afast: " & Format6(snpSituacao!cdAfastamento.Value, "00") & " " & _
                                                                    snpSituacao!dtInicioIntervalo.Value & If(IsDate6(snpSituacao!dtFimIntervalo.Value), " - ", " ") & _
                                                                    snpSituacao!dtFimIntervalo.Value
                    Else
                        ' Detailed text adds the reason description through BuscaDescricao and
                        ' uses " até " between the dates.
                        GlbSituacao(UBound6(GlbSituacao, 1)) = "Afast. " & Format6(snpSituacao!cdAfastamento.Value, "00") & " " & _
                                                                    BuscaDescricao("MotivoAfastamento", snpSituacao!cdAfastamento.Value, "cdAfastamento", "dsAfastamento", "") & " " & _
                                                                    "Período: " & snpSituacao!dtInicioIntervalo.Value & If(IsDate6(snpSituacao!dtFimIntervalo.Value), " até ", " ") & _
                                                                    snpSituacao!dtFimIntervalo.Value
                    End If
                    snpSituacao.MoveNext()
                End While
                ' The same recordset variable is reused by the next query block.
                snpSituacao.Close()
			End If

			' Same overlap rules as the interval query, applied to MovimentoFrequencia joined with
			' Ausencia. NrDias is also selected so the day count can be shown.
			If chkFalta.Value = 1 Then
				'IDENTIFICAR POSSIVEIS PERIODOS SUSPENSOS.
				'Somente mostra as situacoes que acontecem em suspenso deixando de percerber o VT.
                If Not supCreateRecordset(String.Format("SELECT DtInicio, dtFim, MovimentoFrequencia.CdAusencia, NrDias, Ausencia.dsAusencia" & vbCrLf & _
                                      "                        FROM MovimentoFrequencia, Ausencia" & vbCrLf & _
                                      "                        WHERE (cdMatricula = {0} And sqContrato = {1})" & vbCrLf & _
                                      "                            AND ((DtInicio between #{2}# and #{3}#)" & vbCrLf & _
                                      "                            OR (dtFim between #{4}# and #{5}#" & vbCrLf & _
                                      "                            OR dtFim is null)" & vbCrLf & _
                                      "                            OR (DtInicio < #{6}#" & vbCrLf & _
                                      "                            AND dtFim > #{7}#))" & vbCrLf & _
                                      "                            AND MovimentoFrequencia.CdAusencia = Ausencia.CdAusencia" & vbCrLf & _
                                      "                            AND Ausencia.inPerdeValeTransporte = 'S'" & vbCrLf & _
                                      "                        ORDER BY DtInicio DESC", _
                                      Val(PMatricula), Val(PContrato), _
                                      Format6(PDtDe, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy"), _
                                      Format6(PDtDe, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy"), _
                                      Format6(PDtDe, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy")), _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, _
                                      snpSituacao) Then Exit Sub
                While Not snpSituacao.EOF
                    ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                    If optSimplificado.Value Then
                        ' The text ends with the number of days. For example, with NrDias 3 it
                        ' ends in " 3 Dias".
                        GlbSituacao(UBound6(GlbSituacao, 1)) = "Falta: " & Format6(snpSituacao!CdAusencia.Value, "00") & " " & _
                                                                    snpSituacao!dtInicio.Value & If(IsDate6(snpSituacao!dtFim.Value), " - ", " ") & _
                                                                    snpSituacao!dtFim.Value & " " & snpSituacao!NrDias.Value & " Dias"
                    Else
                        GlbSituacao(UBound6(GlbSituacao, 1)) = "Falta. " & Format6(snpSituacao!CdAusencia.Value, "00") & " " & _
                                                                    snpSituacao!DsAusencia.Value & " Período: " & _
                                                                        snpSituacao!dtInicio.Value & If(IsDate6(snpSituacao!dtFim.Value), " até ", " ") & _
                                                                        snpSituacao!dtFim.Value & " " & snpSituacao!NrDias.Value & " Dias"
                    End If
                    snpSituacao.MoveNext()
                End While
                snpSituacao.Close()
			End If

			' AND binds tighter than OR, so three cases match. The start is inside the period; or
			' the end is inside and the start is on or before PDtAte; or the end is after PDtAte
			' and the start is on or before it. Parameters 6 to 8 all use PDtAte. Concessions of
			' type 'R' are excluded.
			If chkFerias.Value = 1 Then
				'IDENTIFICAR POSSIVEIS PERIODOS SUSPENSOS.
				'Somente mostra as situacoes que acontecem em suspenso deixando de percerber o VT.
                If Not supCreateRecordset(String.Format("SELECT *" & vbCrLf & _
                                      "                        FROM PeriodoConcessao" & vbCrLf & _
                                      "                        WHERE (PeriodoConcessao.CdMatricula = {0}" & vbCrLf & _
                                      "                            AND PeriodoConcessao.SqContrato = {1})" & vbCrLf & _
                                      "                            AND ((PeriodoConcessao.DtInicioConcessao Between #{2}# And #{3}#)" & vbCrLf & _
                                      "                            OR (PeriodoConcessao.DtFimConcessao Between #{4}# And #{5}#)" & vbCrLf & _
                                      "                            AND PeriodoConcessao.DtInicioConcessao <= #{6}#" & vbCrLf & _
                                      "                            OR (PeriodoConcessao.DtFimConcessao > #{7}#" & vbCrLf & _
                                      "                            AND PeriodoConcessao.DtInicioConcessao <= #{8}#))" & vbCrLf & _
                                      "                            AND InTipoConcessao <> 'R'" & vbCrLf & _
                                      "                        ORDER BY DtInicioConcessao DESC", _
                                      Val(PMatricula), Val(PContrato), _
                                      Format6(PDtDe, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy"), _
                                      Format6(PDtDe, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy"), _
                                      Format6(PDtAte, "mm/dd/yyyy")), _
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, _
                                      snpSituacao) Then Exit Sub

                ' Unlike the two loops above, only the first row is used, which is the concession
                ' with the latest start.
                If Not snpSituacao.EOF Then

                    ReDim Preserve GlbSituacao(UBound6(GlbSituacao, 1) + 1)
                    GlbSituacao(UBound6(GlbSituacao, 1)) = "Férias: " & snpSituacao!dtInicioConcessao.Value & "-" & snpSituacao!dtFimConcessao.Value
                End If
                snpSituacao.Close()
			End If
            
			strTexto = ""
			' In detailed mode each non-blank entry is printed as its own detail line, indented 5
			' spaces. glfLinhaDetalhe is not touched on this path.
			If Not optSimplificado.Value Then
				If UBound6(GlbSituacao, 1) > 0 Then
					For lngLinha = 1 To UBound6(GlbSituacao, 1)
						If Trim(GlbSituacao(lngLinha)) <> "" Then
							'Se for opcao tabular imprime a situacao
							strTexto = Space(5) & GlbSituacao(lngLinha)
							Call ImprimeLinhaDetalhe(strTexto, "", snpRelatorio)
						End If
					Next lngLinha
				End If
			Else
				' In simplified mode only the first non-blank entry is kept. An interval entry
				' comes first, then an absence, then vacation, because of the order the blocks ran
				' in. The entry is cut to 36 characters and padded to 38. A 20-character text gets
				' 16 spaces plus "  "; a 50-character text keeps 36 characters plus "  ".
				If UBound6(GlbSituacao, 1) > 0 Then
					For lngLinha = 1 To UBound6(GlbSituacao, 1)
						If Trim(GlbSituacao(lngLinha)) <> "" Then
							strTexto = GlbSituacao(lngLinha)
							'Sai em no primeiro preenchimento.
							Exit For
						End If
					Next lngLinha
				End If
				'TRECHO REFERENTE A COLUNA DE DESCRICAO
				glfLinhaDetalhe = glfLinhaDetalhe & Mid(strTexto, 1, 36)
				'TRECHO REFERENTE AO VALOR DE VT
				glfLinhaDetalhe = glfLinhaDetalhe & Space(36 - Len6(VB.Mid(strTexto, 1, 36))) & "  "
			End If
		Finally
			' Closes the recordset on every way out, including the early Exit Sub after a failed
			' query.
			If snpSituacao IsNot Nothing Then
				snpSituacao.Close()
			End If
		End Try
	End Sub
	
	
	''' <summary>
	''' Tracks control breaks on company and then line in glfCdEmpresa and glfCdLinha. The column 5
	''' label and glfValorTarifa are only set on a break, so records for the same company and line
	''' reuse the last tariff.
	''' </summary>
	Private Sub ImprimeLinha2Analitico(ByRef snpRelatorio As VBLibrary.DAORecordset)
		
		If glfCdEmpresa <> snpRelatorio!CdEmpresaTransp.Value Then
			'Imprime a empresa e a linha.
			glfCdEmpresa = snpRelatorio!CdEmpresaTransp.Value
			' The line is also stored on a company break, so the ElseIf does not fire again for
			' the next record on the same line.
			glfCdLinha = snpRelatorio!CdLinhaTransp.Value
            glbColunas(5).dsTexto = Format6(snpRelatorio!CdEmpresaTransp.Value, "#00") & "-" & nomeEmpresa(snpRelatorio!cdLotacao.Value, snpRelatorio!CdEmpresaTransp.Value) & " / " & Format6(snpRelatorio!CdLinhaTransp.Value, "#00") & "-" & NomeLinha(snpRelatorio)
			glbColunas(6).dsTexto = " "
			glfValorTarifa = ValorTarifa(snpRelatorio)

		ElseIf glfCdLinha <> snpRelatorio!CdLinhaTransp.Value Then
			glfCdLinha = snpRelatorio!CdLinhaTransp.Value
            ' A line change within the same company indents the label by 25 spaces and omits the
            ' company name.
            glbColunas(5).dsTexto = String6(25, " ") & Format6(snpRelatorio!CdLinhaTransp.Value, "#00") & "-" & NomeLinha(snpRelatorio)
            glbColunas(6).dsTexto = " "
			glfValorTarifa = ValorTarifa(snpRelatorio)
		End If

		' glfQtdDia, shown in column 7 and used below as the per-day multiplier, is read only
		' after this call.
		Call LeQtdPorEtinerario(snpRelatorio)
		'IMPRIME DIAS
		glbColunas(7).dsTexto = Format6(glfQtdDia, "#0")
		'IMPRIME PER
		glbColunas(8).dsTexto = " "

        ' Picks the monthly voucher quantity by priority. For calculation versions above 2,
        ' QtTotal is used as is. Otherwise, if QtVales > 0, QtDiasInformado is taken directly as
        ' the count. Otherwise the informed days, or failing that the calculated days, are
        ' multiplied by glfQtdDia. For example, with 2 per day and 22 informed days the count is
        ' 44.
        If snpRelatorio!nrVersaoCalculo.Value > 2 Then
            'QuantidadeTotal
            glbColunas(9).dsTexto = Format6(snpRelatorio!QtTotal.Value, "#0")
            glfValesMes = snpRelatorio!QtTotal.Value

        ElseIf snpRelatorio!QtVales.Value > 0 Then
            'IMPRIME VALES MES.
            'Prioridade eh a quanitdade informada.
            glbColunas(9).dsTexto = Format6(snpRelatorio!QtDiasInformado.Value, "#0")
            '"Quantidade de vales solicitado no mês: 1 2 3 4" 
            glfValesMes = snpRelatorio!QtDiasInformado.Value
        
		ElseIf snpRelatorio!QtDiasInformado.Value > 0 Then
			'Em seguida informado.
			glbColunas(9).dsTexto = Format6(snpRelatorio!QtDiasInformado.Value, "#0")
			glfValesMes = glfQtdDia * snpRelatorio!QtDiasInformado.Value
		Else
			'E por útlimo o calculado no processamento.
			glbColunas(9).dsTexto = Format6(snpRelatorio!QtDiasCalculado.Value, "#0")
			glfValesMes = glfQtdDia * snpRelatorio!QtDiasCalculado.Value
		End If
		' Passes lotação, company, line, tariff and monthly count to CarregaArrayResumo;
		' glfQuantidade keeps the running voucher count.
		CarregaArrayResumo(snpRelatorio!cdLotacao.Value, snpRelatorio!CdEmpresaTransp.Value, snpRelatorio!CdLinhaTransp.Value, glfValorTarifa, glfValesMes, False)
		glfQuantidade = glfQuantidade + glfValesMes
		'IMPRIME VALES CONC.
		glbColunas(10).dsTexto = " "
		'IMPRIME VALES MENS.
		glbColunas(11).dsTexto = Format6(glfValesMes, "#0")
		glbColunas(12).dsTexto = " "
		' Price columns are filled only when values are shown, but glfTotal adds VlGasto in both
		' cases.
		If chkImprimeValor.Value = 1 Then
			'IMPRIME VALOR UNITARIO.
			glbColunas(13).dsTexto = Format6(glfValorTarifa, "#,##0.00")
			glbColunas(14).dsTexto = " "
			'IMPRIME VALOR GASTO.
			glbColunas(15).dsTexto = Format6(snpRelatorio!VlGasto.Value, "#,###,##0.00")
		End If
		glfTotal = glfTotal + snpRelatorio!VlGasto.Value
		
		'IMPRIME SUSPENSOS.
		If chkinSuspensos.Value = 1 Then
			glbColunas(16).dsTexto = " "
			If IsDate6(snpRelatorio!dtFimSuspenso.Value) Then
				If CDate6((lblDtFimPeriodo.Caption)) <= CDate6(snpRelatorio!dtFimSuspenso.Value) Then
					glbColunas(17).dsTexto = glfInSuspenso
				End If
			End If
		End If

		' With returns enabled, column 19 gets a blank line to be filled in by hand. When returns
		' are off and the individual option is set, columns 18 and 19 are not assigned here.
		If chkdevolucao.Value = 1 Then
			glbColunas(18).dsTexto = " "
			glbColunas(19).dsTexto = "_____"
		ElseIf OptIndividual.Value = False Then
			'IMPRIME QUANTIDADE DE DIAS DE DESCONTO
			glbColunas(18).dsTexto = " "
			glbColunas(19).dsTexto = "     "
		End If

		
		' A checked chkSomente suppresses the printed row only; totals and the summary array above
		' are still updated.
		If chkSomente.Value <> 1 Then
			Call supMontaImprimeLinhaDetalhe()
		End If

		'Cenário para imprimir o cabeçalho
		If glbLinhasRestantes < 1 Then
			glbSaltouPagina = True
			glfImprimeCabecalho = True
			glfSaltarDePagina = True
		End If
		
	End Sub
	
	
	''' <summary>
	''' Prints two header lines aligned with the detail columns. "NOME" plus 27 spaces takes 31
	''' characters before "MATR/CONTR". A 9-character DEVOL. column, or 9 blanks, is appended when
	''' returns are enabled. The headers end with a 141-character underscore rule.
	''' </summary>
	Private Sub ImprimeCabecConjunto()
		Dim strColunas As String
		Dim Texto As String
		
		'DEFININDO AS COLUNAS E GRAVANDO NO ARRAY
		If chkSomente.Value = 1 Then
			Exit Sub
		End If
		
		' The first line carries the upper half of the stacked titles (VALES, DIAS, PRECO, VALOR)
		' and the second line the lower half. The price and value words appear only when
		' chkImprimeValor is checked.
		If chkImprimeValor.Value = 1 Then
			'IDENTIFICA AS COLUNAS.
			strColunas = "    " & String6(28, " ") & "                                  " & String6(27, " ") & "VALES  DIAS VALES  PRECO        VALOR            "
			Call supImprimeLinha(strColunas, "")
		Else
			strColunas = "    " & String6(28, " ") & "                                  " & String6(27, " ") & "VALES  DIAS VALES                                "
			Call supImprimeLinha(strColunas, "")
		End If
		
		If chkImprimeValor.Value = 1 Then
			'CRIO O CABEçALHO (TITULO) DO RELATÓRIO.
			'Imprime a linha com o titulo das colunas.
			strColunas = "NOME" & String6(27, " ") & "MATR/CONTR EMPRESA/LINHA TRANSPORTE" & String6(27, " ") & "P/DIA P/MES P/MES TARIFA        TOTAL   "
			If chkdevolucao.Value = 1 Then
				'Adiciona o coluna.
				strColunas = strColunas & "DEVOL.   "
			Else
				strColunas = strColunas & "         "
			End If
			Call supImprimeLinha(strColunas, "")
		Else
			'CRIO O CABEçALHO (TITULO) DO RELATÓRIO.
			'Imprime a linha com o titulo das colunas.
			strColunas = "NOME" & String6(27, " ") & "MATR/CONTR EMPRESA/LINHA TRANSPORTE" & String6(27, " ") & "P/DIA P/MES P/MES                       "
			If chkdevolucao.Value = 1 Then
				'Adiciona o coluna.
				strColunas = strColunas & "DEVOL.   "
			Else
				strColunas = strColunas & "         "
			End If
			Call supImprimeLinha(strColunas, "")
		End If
		
		Texto = String6(141, "_")
		Call supImprimeLinha(Texto, "")
	End Sub
	
	''' <summary>
	''' Same two header lines and 141-character rule as the group header, but without a returns
	''' column; trailing spaces pad the title line instead.
	''' </summary>
	Private Sub ImprimeCabecIndividual()
		Dim strColunas As String
		Dim Texto As String
		
		'DEFININDO AS COLUNAS E GRAVANDO NO ARRAY
		If chkSomente.Value = 1 Then
			Exit Sub
		End If
		
		If chkImprimeValor.Value = 1 Then
			'IDENTIFICA AS COLUNAS.
			strColunas = "    " + String6(28, " ") + "                                  " + String6(27, " ") + "VALES  DIAS VALES  PRECO        VALOR            "
			Call supImprimeLinha(strColunas, "")
		Else
			strColunas = "    " + String6(28, " ") + "                                  " + String6(27, " ") + "VALES  DIAS VALES                                "
			Call supImprimeLinha(strColunas, "")
		End If
		
		If chkImprimeValor.Value = 1 Then
			'CRIO O CABEçALHO (TITULO) DO RELATÓRIO.
			'Imprime a linha com o titulo das colunas.
			strColunas = "NOME" + String6(27, " ") + "MATR/CONTR EMPRESA/LINHA TRANSPORTE" + String6(27, " ") + "P/DIA P/MES P/MES TARIFA        TOTAL            "
			Call supImprimeLinha(strColunas, "")
		Else
			'CRIO O CABEçALHO (TITULO) DO RELATÓRIO.
			'Imprime a linha com o titulo das colunas.
			strColunas = "NOME" + String6(27, " ") + "MATR/CONTR EMPRESA/LINHA TRANSPORTE" + String6(27, " ") + "P/DIA P/MES P/MES                                "
			Call supImprimeLinha(strColunas, "")
		End If
		
		Texto = String6(141, "_")
		Call supImprimeLinha(Texto, "")
	End Sub
	
	
End Class
