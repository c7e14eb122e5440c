' Collects one employee contract's scale records and fixed movements that fall in the period
' LocDataInicio to LocDataFim, and turns each into a 21-field row. Both functions build an SQL
' string in glbSQL and open it into the shared recordset snpWk. Each record adds one element to
' the class-level array locMovimentos and writes the same fields through gravaMovimentosTabTemp.
' campo1 tags each row as "16" for scale records or "17" for fixed movements. The employee key in
' campo2 is read from the current row of snpRelato, not from the parameters, so snpRelato must
' already be on that employee before either function runs.
Imports System.Math
Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports SULibrary
Imports System.Windows.Forms
Partial Public Class clrMovimentacaoPessoal
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' When its Value is 1, SelecionaMovtoFixo widens the date filter to the whole month of
	''' LocDataInicio.
	''' </summary>
	Public WithEvents chkMovFInicio As SUControls.ISUCheckBox
	''' <summary>
	''' When set, SelecionaMovtoFixo limits the query to the verba codes listed in LocVerbas.
	''' </summary>
	Public WithEvents optSeleciona As SUControls.ISUOptionButton
	
	''' <summary>
	''' Returns 0 when the query finds no record or the recordset cannot be opened, and True (held
	''' in a Short as -1) once at least one record is written.
	''' </summary>
	Private Function SelecionaMovtoEscala(PMatricula As Object, PContrato As Object) As Short
		SelecionaMovtoEscala = 0
		
		glbSQL = "Select * from MovimentoEscala"
		' Matricula and contract are joined into the SQL without quotes, so they must be numeric
		' values.
		glbSQL = glbSQL & " where cdMatricula =" & PMatricula
		glbSQL = glbSQL & " and sqContrato =" & PContrato
		' verifica acertivos de (dtinicio and dtFim) in+(dtinicio,dtFim)
		glbSQL = glbSQL & " AND ((DtInicio Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & " OR (DtFim Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#)"
		' verifica acertivos de (dtinicio and dtFim=null)  in+(dtinicio,databasold) ??
		glbSQL = glbSQL & " OR (DtInicio <= #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "# AND DtFim is null))"
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Gerencial, glbPlataforma, snpWk) = True Then
			
			Do While Not snpWk.EOF
				' ReDim Preserve grows the array by one and keeps earlier rows, including rows
				' from other calls, so UBound6 then points at the new element filled below.
				ReDim Preserve locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1) + 1)
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1 = "16"
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2 = VB6Methods.Format6(snpRelato("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelato("sqContrato").Value
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3 = snpWk("dtInicio").Value
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = snpWk("dtFim").Value
				' funAnosMesesDias stores its result in glbItemSelect before the three
				' supRetiraRetorno calls, and each of those calls fills the next field from campo5
				' to campo7, so this order must be kept.
				glbItemSelect = funAnosMesesDias(snpWk("dtInicio").Value, snpWk("dtFim").Value)
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5 = supRetiraRetorno()
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6 = supRetiraRetorno()
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7 = supRetiraRetorno()
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = "Afastamento"
				' The scale code is zero-padded to three digits, so 7 becomes "007", and is joined
				' to its description looked up in Escala.
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9 = VB6Methods.Format6(snpWk("cdEscala").Value, "000", 0, 0) & "-" & BuscaDescricao("Escala", snpWk("cdEscala").Value, "CdEscala", "dsEscala", "")
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10 = ""
				
				' All 21 fields are passed, including campo11 to campo21, which this loop never
				' sets and which so keep the new element's defaults.
				Call gravaMovimentosTabTemp(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo12, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo13, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo14, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo18, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo19, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo21)
				SelecionaMovtoEscala = True
				
				snpWk.MoveNext()
				
			Loop
			' snpWk is closed only on the path where it was opened.
			snpWk.Close()
			
		End If
	End Function
	
	Private Function SelecionaMovtoFixo(PMatricula As Object, PContrato As Object) As Short
		
		glbSQL = "Select * from MovimentoFixo "
		glbSQL = glbSQL & " where cdmatricula =" & PMatricula
		glbSQL = glbSQL & " and sqContrato =" & PContrato
		glbSQL = glbSQL & " and DtInicioValidade"
		' In month mode the lower bound is day 01 of LocDataInicio's month. The upper bound adds
		' one month to that day and subtracts one day, so a start in a 30-day month gives days 1
		' to 30. LocDataFim is ignored in this branch.
		If (chkMovFInicio.Value = 1) Then
			' Seleciona todos que entrem no mês
			glbSQL = glbSQL & " Between #" & VB6Methods.Format6("01/" & VB6Methods.Format6(LocDataInicio, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)
			' Procuram descontos do mes inteiro
			glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(LocDataInicio, "mm/yyyy", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
		Else
			glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
			' Procuram descontos de acordo com o periodo solicitado
			glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
		End If
		
		If optSeleciona.Value Then
			glbSQL = glbSQL & " and ("
			Dim i As Short
			' The loop starts at index 1, so element 0 of LocVerbas is never included, and blank
			' codes are skipped.
			For i = 1 To VB6ArrayMethods.UBound6(LocVerbas, 1)
				
				If Trim(LocVerbas(i).campo1) <> "" Then glbSQL = glbSQL & " cdVerba = " & LocVerbas(i).campo1 & " or "
				
			Next
			' Each code adds " cdVerba = n or ", so cutting the last four characters drops the
			' trailing " or " before the parenthesis closes. Codes 5 and 12 give " and ( cdVerba =
			' 5 or  cdVerba = 12)".
			glbSQL = Mid(glbSQL, 1, VB6Methods.Len6(glbSQL) - 4) & ")"
		End If
		
		' Ordering by cdVerba makes the rows get appended and written in verba code order.
		glbSQL = glbSQL & " order by cdVerba"
		
		SelecionaMovtoFixo = 0
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Gerencial, glbPlataforma, snpWk) = True Then
			
			Do While Not snpWk.EOF
				ReDim Preserve locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1) + 1)
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1 = "17"
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2 = VB6Methods.Format6(snpRelato("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelato("sqContrato").Value
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3 = snpWk("dtInicioValidade").Value
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4 = snpWk("DtFinalValidade").Value
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5 = " "
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6 = " "
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7 = " "
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8 = "Movto Fixo"
				' The verba code is padded to four digits and joined with the description
				' Procuraverba returns for it with the "A" argument.
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9 = VB6Methods.Format6(snpWk("cdVerba").Value, "0000", 0, 0) & "-" & Procuraverba(snpWk("cdVerba").Value, "A")
				' glbParametro is reset to 15 spaces so supMontaLinha can lay the value, formatted
				' to two decimals, into a 15-character field for campo10.
				glbParametro = Space(15)
				supMontaLinha(glbParametro, funFormataValor((snpWk("vlMovimento").Value), 2), 15, "D", 1)
				locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10 = glbParametro
				' campo15 gets the observations only when they are present; otherwise it keeps the
				' new element's default.
				If Not IsNullOrEmpty((snpWk("DsObservacoes").Value)) Then
					locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15 = snpWk("DsObservacoes").Value
				End If
				
				Call gravaMovimentosTabTemp(locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo1, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo2, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo3, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo4, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo5, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo6, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo7, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo8, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo9, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo10, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo11, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo12, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo13, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo14, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo15, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo16, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo17, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo18, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo19, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo20, locMovimentos(VB6ArrayMethods.UBound6(locMovimentos, 1)).campo21)
				' Setting True here makes the function return -1 as soon as one fixed movement has
				' been written.
				SelecionaMovtoFixo = True
				
				snpWk.MoveNext()
				
			Loop
			snpWk.Close()
			
		End If
	End Function
End Class
