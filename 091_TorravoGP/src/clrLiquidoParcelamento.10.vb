' Provides routines for a payroll form that records instalment values as net pay and prints totals
' reports with breaks by lotação level and cargo. GravaSeleciona reads every row of the work table
' named in locNomeTabela inside one transaction. For each row it deletes the matching Liquido
' record and then inserts it again. The level routines share locTabNiveis and ArrayValorData with
' the snpControleQuebra recordset. Inicializar_Array_De_Niveis fills or clears a level before
' ImprimeNomeLotacoes and Imprimir_Totais_Por_Nivel print it. Header and page-break flags are set
' here for the print module to act on.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VBLibrary.VBRUN
Imports System
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SUControls

Partial Public Class clrLiquidoParcelamento
	Inherits SULibrary.SUControlador

	'variável que irá informar ao módulo supPrint se deve saltar de página na impressão

	'informamos ao programa se teve mudança de cargo, para imprimir uma linha com a descrição

	'recordset
	'variável que receberá o nome das colunas

	Private Sub GravaSeleciona()
		VB6Methods.DoEvents6()

		' Any previously open snpMovimento is closed with errors ignored, so a first call with no
		' open recordset still works.
		On Error Resume Next
		snpMovimento.Close()
		On Error GoTo 0

		glbSQL = "Select * from " & locNomeTabela
		' Ordering by matrícula and contract keeps all rows of one employee together while they
		' are written.
		glbSQL = glbSQL & " ORDER BY cdMatricula,sqContrato"

		If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpMovimento) Then
			Exit Sub
		End If

		If snpMovimento.EOF Then
			Exit Sub
		End If

		' Only reaching supCommitTrans after the loop ends commits the deletes and inserts.
		supBeginTrans()
		Do While Not snpMovimento.EOF
			' A blank matrícula is taken as the end of the useful rows, so any rows after it are
			' never written.
			If snpMovimento("cdMatricula").Value & "" = "" Then Exit Do
			' Rows marked with dsCor "S", or with an empty or zero vlParcela, are skipped without
			' touching Liquido.
			If snpMovimento("dsCor").Value = "S" Then
				GoTo Continue_Renamed
			End If
			If snpMovimento("vlParcela").Value & "" = "" Then
				GoTo Continue_Renamed
			End If
			If snpMovimento("vlParcela").Value = 0 Then
				GoTo Continue_Renamed
			End If

			glbSQL = "DELETE from Liquido where "
			' A hyphenated matrícula has the character just before its last one removed. For
			' example "12345-6" has length 7, so Mid(…,1,5) gives "12345" plus the last char "6",
			' making "123456".
			If InStr(snpMovimento("cdMatricula").Value, "-") Then
				LoccdMatricula = Mid(snpMovimento("cdMatricula").Value, 1, VB6Methods.Len6(snpMovimento("cdMatricula").Value) - 2) & Mid(snpMovimento("cdMatricula").Value, VB6Methods.Len6(snpMovimento("cdMatricula").Value), 1)
			Else
				LoccdMatricula = snpMovimento("cdMatricula").Value
			End If

			' The cleaned matrícula is joined into the SQL without quotes, so it is treated as a
			' number.
			glbSQL = glbSQL & " CdMatricula = " & LoccdMatricula
			glbSQL = glbSQL & " AND SqContrato = " & snpMovimento("Sqcontrato").Value

			'se tiver efetuado lançamento com a mesma competencia para o servidor/Tipo de calculo
			'ou seja, quando o funcionario teve duas entradas no esquema padrão, por exemplo

			glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & " AND TpCalculo = " & locTipoCalculo
			glbSQL = glbSQL & " AND sqHabilitacao = " & (Val(cboSqHabilitacao.Text))

			glbSQL = glbSQL & " AND dtPagamento between #" & VB6Methods.Format6(mskDataPagamento.Text, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(mskDataPagamentoAte.Text, "mm/dd/yyyy", 0, 0) & "#"

			glbSQL = glbSQL & " AND inLiquido = 1"
			' The criterion in the delete filter comes from campo5 of the last LocMovimento
			' element. The insert below uses the row's own cdCriterio.
			glbSQL = glbSQL & " AND cdCriterio = " & LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1)).campo5

			' dsLiquido is placed as is inside IN (…), so it must already be a comma-separated
			' list of pension types.
			glbSQL = glbSQL & " AND tpPensao in (" & dadosSelecaoFuncionario.dsLiquido & ")"

			' Deleting first and then inserting makes a rerun over the same period replace earlier
			' records instead of adding duplicates.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Errado

			'e incluo novamente
			glbSQL = "INSERT INTO Liquido ("
			glbSQL = glbSQL & "CdMatricula, "
			glbSQL = glbSQL & "SqContrato, "
			glbSQL = glbSQL & "tpPensao, "
			glbSQL = glbSQL & "cdBeneficiario, "
			glbSQL = glbSQL & "DtCompetencia, "
			glbSQL = glbSQL & "TpCalculo, "
			glbSQL = glbSQL & "sqHabilitacao, "
			glbSQL = glbSQL & "dtPagamento, "
			glbSQL = glbSQL & "inLiquido, "
			glbSQL = glbSQL & "cdCriterio, "
			glbSQL = glbSQL & "vlParcela, "
			glbSQL = glbSQL & "inPago) "
			glbSQL = glbSQL & "VALUES ("
			glbSQL = glbSQL & LoccdMatricula
			glbSQL = glbSQL & ", " & snpMovimento("Sqcontrato").Value
			glbSQL = glbSQL & ", " & snpMovimento("tpPensao").Value
			glbSQL = glbSQL & ", " & If(snpMovimento("cdBeneficiario").Value = 0, 0, snpMovimento("cdBeneficiario").Value)
			glbSQL = glbSQL & ", #" & VB6Methods.Format6("01/" & mskDtRef.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & ", " & locTipoCalculo
			glbSQL = glbSQL & ", " & (Val(cboSqHabilitacao.Text))
			glbSQL = glbSQL & ", #" & VB6Methods.Format6(snpMovimento("dtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
			glbSQL = glbSQL & ", 1"
			glbSQL = glbSQL & ", " & snpMovimento("cdCriterio").Value
			' The value is converted to American number format so that a decimal comma does not
			' split the VALUES list.
			glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpMovimento("vlParcela").Value)
			' A blank inPago is stored as "N". The text is quoted with double quotes, and any
			' quotes inside it are doubled.
			glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Trim(snpMovimento("inPago").Value) = "", "N", Trim(snpMovimento("inPago").Value))) & """"
			glbSQL = glbSQL & ")"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then GoTo Errado

Continue_Renamed: 
			snpMovimento.MoveNext()
		Loop 

		supCommitTrans()

		' The mouse pointer is reset and the form cleared only on the path where the whole loop
		' finished.
		VB6Methods.Screen6.MousePointer = 0

		Limpa_form()

		Exit Sub
Errado: 
		VB6Methods.Screen6.MousePointer = 0
		' The code returned by supVerificaErro picks the handling: 1 resumes, 2 clears the form
		' through supLimpaForm, and any other value just leaves the routine.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(Form)
		End Select
	End Sub

	Private Sub ImprimeNomeCargo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
		'imprime o nome do cargo para o qual foi feito a quebra
		glbSQL = parcdCargo & " - " & parDsCargo
		' The "<N>" tag is passed to supImprimeLinha along with the cargo heading, and a blank
		' line follows it.
		supImprimeLinha(glbSQL, "<N>")
		supImprimeLinha("", "")
		' Resetting locQuebrouCargo means the cargo heading is printed once per change of cargo.
		locQuebrouCargo = 0
	End Sub

	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		'imprime o nome das lotações correspondentes aos níveis

		Dim Indice As Short

		' Lotação headings appear only in the analytic report.
		If Not dadosSelecaoFuncionario.inAnalitico Then Exit Sub

		For Indice = 1 To parNivel
			' Each name is indented by its level number in spaces, so level 3 starts with three
			' blanks.
			glbSQL = VB6Methods.String6(locTabNiveis(Indice).Nivel, " ") & locTabNiveis(Indice).nome
			supImprimeLinha(glbSQL, "<N>")
		Next Indice
		supImprimeLinha("", "")
	End Sub

	Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
		Dim Indice As Short
		Dim VarNiveis As New VB6FixedString(43)
		Dim LocLinhaImprimir As String

		' Levels deeper than the chosen totalling level print no totals.
		If Nivel > dadosSelecaoFuncionario.nrNivelTotalizacao Then
			Exit Sub
		End If

		' A break at or above the page-break level asks for a new page, unless a page was just
		' started.
		If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina And Not glbSaltouPagina Then
			locSaltarDePagina = True
		End If

		locImprimeCabecalho = True

		' VB6FixedString pads or cuts the level name to exactly 43 chars, which is the width of
		' the label column.
		VarNiveis.Value = locTabNiveis(Nivel).nome

		Dim NumeroDaTurma As Short
		NumeroDaTurma = 0
		' Finds the last entry with any non-zero total whose date (first 10 chars of campo1) is on
		' or before mskDataFim. The yyyy/mm/dd form makes the string comparison follow calendar
		' order. It stays 0 if no entry matches.
		For Indice = 1 To VB6ArrayMethods.UBound6(ArrayValorData, 2)
			If ArrayValorData(Nivel, Indice).campo2 > 0 Or ArrayValorData(Nivel, Indice).campo3 > 0 Or ArrayValorData(Nivel, Indice).campo4 > 0 Then
				If VB6Methods.Format6(Mid(ArrayValorData(Nivel, Indice).campo1, 1, 10), "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(mskDataFim.Text, "yyyy/mm/dd", 0, 0) Then
					NumeroDaTurma = Indice
				End If
			End If
		Next Indice
		For Indice = 1 To VB6ArrayMethods.UBound6(ArrayValorData, 2)
			If ArrayValorData(Nivel, Indice).campo2 > 0 Or ArrayValorData(Nivel, Indice).campo3 > 0 Or ArrayValorData(Nivel, Indice).campo4 > 0 Then
				' The level name is printed only on the first line with totals. After that
				' VarNiveis is set to "", which a fixed string holds as 43 spaces, so later lines
				' get a blank label instead.
				If VarNiveis.Value <> Space(43) Then
					LocLinhaImprimir = ""
					supImprimeLinha(LocLinhaImprimir, "")

					If Indice = NumeroDaTurma Then
						' Columns are the 10-char date, then char 11 of campo1, then campo2 to
						' campo4. Each value is formatted as ###,##0.00 and right-aligned in 10
						' chars, so 1234.5 becomes "  1,234.50". The selected entry also shows the
						' level total kept in campo5 of element 0.
						LocLinhaImprimir = VarNiveis.Value & Mid(ArrayValorData(Nivel, Indice).campo1, 1, 10) & Space(5) & Mid(ArrayValorData(Nivel, Indice).campo1, 11, 1) & Space(7) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo2, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo3, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo4, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(6) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, 0).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)
						supImprimeLinha(LocLinhaImprimir, "")
					Else
						LocLinhaImprimir = VarNiveis.Value & Mid(ArrayValorData(Nivel, Indice).campo1, 1, 10) & Space(5) & Mid(ArrayValorData(Nivel, Indice).campo1, 11, 1) & Space(7) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo2, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo3, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo4, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)
						supImprimeLinha(LocLinhaImprimir, "")
					End If

					VarNiveis.Value = ""
				Else
					If Indice = NumeroDaTurma Then
						LocLinhaImprimir = VB6Methods.String6(43, " ") & Mid(ArrayValorData(Nivel, Indice).campo1, 1, 10) & Space(5) & Mid(ArrayValorData(Nivel, Indice).campo1, 11, 1) & Space(7) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo2, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo3, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo4, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(6) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, 0).campo5, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)
						supImprimeLinha(LocLinhaImprimir, "")
					Else
						LocLinhaImprimir = VB6Methods.String6(43, " ") & Mid(ArrayValorData(Nivel, Indice).campo1, 1, 10) & Space(5) & Mid(ArrayValorData(Nivel, Indice).campo1, 11, 1) & Space(7) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo2, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo3, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0) & Space(1) & VB6Methods.Format6(VB6Methods.Format6(ArrayValorData(Nivel, Indice).campo4, "###,##0.00", 0, 0), "@@@@@@@@@@", 0, 0)
						supImprimeLinha(LocLinhaImprimir, "")
					End If
				End If
			End If
		Next Indice

	End Sub

	Private Sub IncluiNovaLinha()
		' Rows are added only when optValor is not selected.
		If Not optValor.Value Then
			ReDim Preserve LocMovimento(VB6ArrayMethods.UBound6(LocMovimento, 1) + 1)

			' The grid row count follows the new upper bound of LocMovimento, so the grid shows
			' the slot that was just added.
			trgMovimento.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
			trgMovimento.Refresh(0)
		End If
	End Sub

	Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
		'primeira coisa a fazer, é inicializar o array
		Dim Indice As Short

		' A non-zero ZeraNivel clears the level entry. Otherwise the entry is filled from the
		' current snpControleQuebra row.
		If ZeraNivel Then
			locTabNiveis(Nivel).Nivel = 0
			locTabNiveis(Nivel).cdLotacao = ""
			locTabNiveis(Nivel).nome = ""
		Else
			If locTabNiveis.Length < Nivel Then
				ReDim Preserve locTabNiveis(Nivel)
			End If
			locTabNiveis(Nivel).Nivel = Nivel
			locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
			' The label is the lotação code with LocMascara applied, a hyphen, then the lotação
			' name.
			locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara.Value) & "-" & snpControleQuebra("nmLotacao").Value
		End If

		' Level 0 keeps its totals. Any other level has campo2 to campo4 zeroed for every date
		' slot, and its level total in element 0 zeroed too.
		If Nivel Then
			For Indice = 1 To VB6ArrayMethods.UBound6(ArrayValorData, 2)
				If ArrayValorData.Length < Nivel Then
					ReDim Preserve ArrayValorData(Nivel, Indice)
				End If
				ArrayValorData(Nivel, Indice).campo2 = "0"
				ArrayValorData(Nivel, Indice).campo3 = "0"
				ArrayValorData(Nivel, Indice).campo4 = "0"
			Next Indice
			ArrayValorData(Nivel, 0).campo5 = "0"
		End If

	End Sub

End Class
