' Stores, checks and evaluates filter results kept in the FiltroResultado table, and reads
' dependent data for a person. FiltroResultadoVerifica reads a stored result. When the stored
' filter text holds "%" tokens and a calculation is running, it sends that text to
' FiltroValidaSubstitui. FiltroValidaSubstitui fills each token from the module's verba arrays and
' evaluates the resulting boolean expression. Statements go through the shared locSqlFiltro string
' and the supCreateRecordset helper, and lookups read the shared glbSnapShot recordset.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary.ADODB
Imports SULibrary.modSUSQL
Imports VB = Microsoft.VisualBasic
Partial Public Module modFILTRO
	
	''' <summary>
	''' A zero matrícula leaves matrícula and contract out of the WHERE clause. A zero filter leaves
	''' cdFiltro out. Passing 0 and 0 therefore empties the whole table.
	''' </summary>
	Public Sub FiltroResultadoDeleta(PMatricula As Object, pSqContrato As Object, PFiltro As Object)
		If PMatricula = 0 Then
			If PFiltro = 0 Then
				locSqlFiltro = "Delete from FiltroResultado"
			Else
				locSqlFiltro = "Delete from FiltroResultado"
				locSqlFiltro = locSqlFiltro & " Where cdFiltro = " & PFiltro
			End If
		Else
			If PFiltro = 0 Then 
				locSqlFiltro = "Delete from FiltroResultado"
				locSqlFiltro = locSqlFiltro & " Where (cdMatricula = " & PMatricula
				locSqlFiltro = locSqlFiltro & " and sqContrato = " & pSqContrato & ")"
			Else
				locSqlFiltro = "Delete from FiltroResultado"
				locSqlFiltro = locSqlFiltro & " Where (cdMatricula = " & PMatricula
				locSqlFiltro = locSqlFiltro & " and sqContrato = " & pSqContrato & ")"
				locSqlFiltro = locSqlFiltro & " and cdFiltro = " & PFiltro
			End If
		End If
		
		If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorStatico, glbPlataforma) Then
		End If
	End Sub
	
	''' <summary>
	''' Returns 2 when the query fails or no row matches. Otherwise it returns the stored
	''' inResultado, unless the filter text holds "%" tokens. Those dynamic filters are recomputed
	''' when PseCalculo is true and forced to 2 when it is false.
	''' </summary>
	Public Function FiltroResultadoVerifica(PMatricula As Object, pSqContrato As Object, PFiltro As Object, PseCalculo As Object) As Short
		FiltroResultadoVerifica = 2
		
		locSqlFiltro = "Select * from FiltroResultado "
		locSqlFiltro = locSqlFiltro & " Where (cdMatricula = " & PMatricula
		locSqlFiltro = locSqlFiltro & " and sqContrato = " & pSqContrato & ")"
		locSqlFiltro = locSqlFiltro & " and cdFiltro = " & PFiltro
		
		If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorDinamico, glbPlataforma) Then
			Exit Function
		End If
		
		If glbSnapShot.EOF Then
		Else
			' This stored value is kept only for filters without "%" tokens. A token-based filter
			' overrides it in either branch below.
			FiltroResultadoVerifica = glbSnapShot.Item("inResultado").Value
			
			If PseCalculo Then
				If InStr(CStr(glbSnapShot.Item("DsFiltro").Value), "%") > 0 Then
					FiltroResultadoVerifica = FiltroValidaSubstitui(glbSnapShot.Item("DsFiltro").Value)
				End If
			Else
				If InStr(CStr(glbSnapShot.Item("DsFiltro").Value), "%") > 0 Then
					FiltroResultadoVerifica = 2
				End If
			End If
		End If
		
		' The early Exit Function on a failed query skips this Close.
		glbSnapShot.Close()
	End Function
	
	Public Function FiltroValidaSubstitui(PFormula As Object) As Short
		Dim Var_Formula As String
		Dim buffer1 As String
		Dim Montada As String
		Dim Expressao As String
		Dim Buffer2 As String
		Dim ArrayMontada As Short
		Dim buffer3 As String
		Dim logica As String
		Dim Resultado As String
		
		Var_Formula = PFormula
		Montada = ""
		' Everything before the first "@" is copied unchanged into the expression.
		Expressao = Mid(Var_Formula, 1, InStr(Var_Formula, "@") - 1)
		
		FiltroValidaSubstitui = 0
		
		Do While InStr(Var_Formula, "%") > 0
			' Cuts one token from the first "@" through the first "%". The remainder after "%"
			' becomes the text still to scan.
			Montada = Mid(Var_Formula, InStr(Var_Formula, "@"), InStr(Var_Formula, "%") - InStr(Var_Formula, "@") + 1)
			Var_Formula = Mid(Var_Formula, InStr(Var_Formula, "%") + 1)
			
			' The number between "$v" and "$o" indexes arrayVerbaApontador. CDVERBA uses that
			' number itself as the value.
			ArrayMontada = CShort(Mid(Montada, InStr(Montada, "$v") + 2, InStr(Montada, "$o") - InStr(Montada, "$v") - 2))
			buffer1 = Mid(Montada, InStr(Montada, "$o") + 2, InStr(Montada, "$c") - InStr(Montada, "$o") - 2)
			buffer3 = Mid(Montada, InStr(Montada, "$c") + 2, InStr(Montada, "%") - InStr(Montada, "$c") - 2)
			logica = "N"
			
			Select Case Mid(Montada, InStr(Montada, "@") + 1, InStr(Montada, "$v") - InStr(Montada, "@") - 1)
				Case "VLMENSAL"
					Buffer2 = CStr(arrayVerbaFicha(CInt(arrayVerbaApontador(ArrayMontada).Apontador)).vlMensal)
				Case "VLCOMPLEMENTO"
					Buffer2 = arrayVerbaFicha(arrayVerbaApontador(ArrayMontada).Apontador).vlComplemento.Value
					
					' A non-numeric complement is marked so that the comparison below yields False
					' instead of failing in CDbl.
					If Not VB6Methods.IsNumeric6(Buffer2) Then
						Buffer2 = "Não Numérico"
					End If
				Case "VLBASECALCULO"
					Buffer2 = CStr(arrayVerbaFicha(CInt(arrayVerbaApontador(ArrayMontada).Apontador)).vlBaseCalculo)
				Case "VLINTEGRAL"
					Buffer2 = CStr(arrayVerbaFicha(CInt(arrayVerbaApontador(ArrayMontada).Apontador)).vlIntegral)
				Case "QTINTEGRAL"
					Buffer2 = CStr(arrayVerbaFicha(CInt(arrayVerbaApontador(ArrayMontada).Apontador)).qtIntegral)
				Case "QTMENSAL"
					Buffer2 = CStr(arrayVerbaFicha(CInt(arrayVerbaApontador(ArrayMontada).Apontador)).QtMensal)
				Case "DTCOMPETENCIA"
					Buffer2 = glbDtRef
					' Only the competence date is compared as a date; every other field is
					' compared numerically.
					logica = "D"
				Case "CDVERBA"
					Buffer2 = CStr(ArrayMontada)
			End Select
			
			Resultado = "False"
			
			If logica = "N" Then
				If Trim(Buffer2) = "Não Numérico" Then
					Resultado = "False"
				Else
					' A blank value counts as zero in numeric comparisons.
					If Trim(Buffer2) = "" Then Buffer2 = "0"
					
					' An operator that matches none of these cases leaves the token False.
					Select Case buffer1
						Case "="
							If CDbl(Buffer2) = CDbl(buffer3) Then
								Resultado = "True"
							End If
							
						Case "<"
							If CDbl(Buffer2) < CDbl(buffer3) Then
								Resultado = "True"
							End If
							
						Case ">"
							If CDbl(Buffer2) > CDbl(buffer3) Then
								Resultado = "True"
							End If
							
						Case "<>"
							If CDbl(Buffer2) <> CDbl(buffer3) Then
								Resultado = "True"
							End If
							
						Case ">="
							If CDbl(Buffer2) >= CDbl(buffer3) Then
								Resultado = "True"
							End If
							
						Case "<="
							If CDbl(Buffer2) <= CDbl(buffer3) Then
								Resultado = "True"
							End If
					End Select
				End If
			Else
				Select Case buffer1
					Case "="
						' Both sides are formatted as year/month/day strings, so plain string
						' comparison follows calendar order.
						If VB6Methods.Format6(Buffer2, "yyyy/mm/dd", 0, 0) = VB6Methods.Format6(buffer3, "yyyy/mm/dd", 0, 0) Then
							Resultado = "True"
						End If
						
					Case "<"
						If VB6Methods.Format6(Buffer2, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(buffer3, "yyyy/mm/dd", 0, 0) Then
							Resultado = "True"
						End If
						
					Case ">"
						If VB6Methods.Format6(Buffer2, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(buffer3, "yyyy/mm/dd", 0, 0) Then
							Resultado = "True"
						End If
						
					Case "<>"
						If VB6Methods.Format6(Buffer2, "yyyy/mm/dd", 0, 0) <> VB6Methods.Format6(buffer3, "yyyy/mm/dd", 0, 0) Then
							Resultado = "True"
						End If
						
					Case ">="
						If VB6Methods.Format6(Buffer2, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(buffer3, "yyyy/mm/dd", 0, 0) Then
							Resultado = "True"
						End If
						
					Case "<="
						If VB6Methods.Format6(Buffer2, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(buffer3, "yyyy/mm/dd", 0, 0) Then
							Resultado = "True"
						End If
				End Select
			End If
			
			' Appends the token's result, then the literal text up to the next token, or all
			' remaining text after the last token.
			If InStr(Var_Formula, "@") = 0 Then
				Expressao = Expressao & Resultado & Var_Formula
			Else
				Expressao = Expressao & Resultado & Mid(Var_Formula, 1, InStr(Var_Formula, "@") - 1)
			End If
		Loop 
		
		Resultado = VB6Methods.String6(200, " ")
		' The analyser's result is converted to Short and becomes the function's return value.
		FiltroValidaSubstitui = CShort((New SULibrary.clsAnalisadorExpressoes).AvaliaExpressao(Expressao, Nothing, Nothing))
	End Function
	
	'====================================================================================================
	' Retorna campo selecionado da tabela de dependentes
	' Nesta função é necessario que existam apenas 3 (TRÊS) campos de dependentes, parCdCampo terão 6 valores
	' os dois primeiros, são os valores do filho solteiro, os dois intermediários são do conjuge, os dois ultimos do pai ou mãe.
	'====================================================================================================
	
	Public Function funRetornaCampoDependentes(parcdPessoa As Object, parCdCampo As Short) As String
		Dim rDependente As VBLibrary.DAORecordset
		Dim stSql As String
		Dim valor As String
		
		stSql = "SELECT distinct Dependente.*, GrauDependencia.DsGrauDependencia, NmPessoa as Nmdependente, DtNascimento, " & "TpSexo as TpSexoDependente, Pessoa.cdTipoDeficiencia, cdDeficiente, " & "dtRegistro, nmCartorio, nrFolha, nrLivro, nrRegistro, " & "nrCpf, nrIdentidade, nmOrgaoIdentidade, sgEstadoIdentidade, dtExpedicaoIdentidade"
		
		valor = ""
		
		stSql = stSql & " From Dependente, Pessoa, GrauDependencia "
		stSql = stSql & " WHERE Dependente.cdPessoa = " & parcdPessoa
		stSql = stSql & " AND Dependente.cdGrauDependencia = GrauDependencia.cdGrauDependencia "
		stSql = stSql & " AND Dependente.cdpessoadependente = Pessoa.cdPessoa"
        ' Each pair of codes selects one group of dependency degrees. For 694/695, the order puts
        ' the earliest birth date first. For the other pairs it puts the latest first, and only
        ' that first row is read. Any other code adds no degree filter and returns an empty
        ' string.
        Select Case parCdCampo
            Case 694, 695
                stSql = stSql & " AND GrauDependencia.cdGrauDependencia = 11 "
                stSql = stSql & " ORDER BY DtNascimento"
            Case 696, 697
                stSql = stSql & " AND GrauDependencia.cdGrauDependencia IN (21,22,23) "
                stSql = stSql & " ORDER BY DtNascimento DESC"
            Case 698, 699
                stSql = stSql & " AND GrauDependencia.cdGrauDependencia = 51 "
                stSql = stSql & " ORDER BY DtNascimento DESC"
        End Select
		
		If Not supCreateRecordset(stSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CursorDinamico, glbPlataforma, rDependente) Then
            If Not rDependente.EOF Then
                ' Even codes of each pair return the dependent's name, and odd codes return the
                ' birth date.
                Select Case parCdCampo
                    Case 694, 696, 698
                        valor = rDependente("nmDependente").Value
                    Case 695, 697, 699
                        valor = rDependente("DtNascimento").Value
                End Select
            End If
			
			rDependente.Close()
		End If
		
		funRetornaCampoDependentes = valor
	End Function
	
	''' <summary>
	''' Zeroes every ArrayHabilitaSnapshot entry from index 1 up to its upper bound. Index 0 is left
	''' unchanged.
	''' </summary>
	Public Sub limpaSnapShot()
		Dim contador As Short
		For contador = 1 To VB6ArrayMethods.UBound6(ArrayHabilitaSnapshot, 1)
			ArrayHabilitaSnapshot(contador) = 0
		Next 
	End Sub
	
End Module
