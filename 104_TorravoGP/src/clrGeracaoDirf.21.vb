' Builds and writes one pipe-delimited TPSE line for the holder in the current snpDirf row, giving
' the yearly total of health-plan charges with the operator in snpOperadora. The method checks the
' holder, sums their charges and may add charges from the same person's other registrations.
' Before writing, it writes the PSE header once and an OPSE block whenever the operator changes.
' Shared state ties the calls together: glfCPF stops a repeated holder line, glfCdOperadora tracks
' the current operator, and glfTemOperadoras is the pending-header flag. All output goes to file
' number 1.
Option Strict Off
Option Explicit On

Imports SU.clsDAO
Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports SULibrary

Partial Public Class clrGeracaoDirf
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Returns True only when a TPSE line was written. Every early exit returns False and writes
	''' nothing, but glfLinhaBordero may already hold part of a line.
	''' </summary>
	Private Function MontaIdentificadorTPSE() As Boolean
		Dim rs As VBLibrary.DAORecordset
		Dim iPos As Short
		Dim lEncontrou As Boolean
		Dim lMontaTPSE As Boolean
		Dim lsMontaPSE As String = ""
		Dim lsSQL As String
		Dim lValor As Decimal
		Try
			
			lEncontrou = False
			lValor = 0
			lMontaTPSE = False
			
			' Only CPFs listed in glfArrayCPF, which starts at index 1, get a TPSE line.
			For iPos = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfArrayCPF, 1)
				If glfArrayCPF(iPos) = snpDirf.Item("nrCPF").Value Then
					lEncontrou = True
					Exit For
				End If
			Next iPos
			
			If Not lEncontrou Then
				MontaIdentificadorTPSE = False
				Exit Function
			End If
			
			If snpDirf.Item("sqContrato").Value = 9999 Then
				MontaIdentificadorTPSE = False
				Exit Function
			End If
			
			' Reopens the company context only when the company changes, so runs of rows from the
			' same company reuse it.
			If snpDirf.Item("cdEmpresa").Value <> glfCdEmpresaOutra Then
				glfCdEmpresaOutra = snpDirf.Item("cdEmpresa").Value
				Call AbreEmpresaProcessa()
			End If
			
			' nrDependente = 0 limits the sum to the holder's own charges for this registration
			' and operator.
			lsSQL = "SELECT SUM(vlFuncionario + vlINSS + vlDespesa + vlInscricao) as vlValor FROM FichaFinanceiraPlanoSaudeBenef"
			lsSQL = lsSQL & " WHERE cdMatricula = " & snpDirf.Item("cdMatricula").Value
			lsSQL = lsSQL & " AND cdOperadora = " & snpOperadora.Item("cdOperadora").Value
			
			glfTipoRegime = BuscaDescricao("Empresa", CStr(snpDirf.Item("cdEmpresa").Value), "cdEmpresa", "tpRegimeIR", "")
			' Regime C covers December of the previous year through November, so base year 2023
			' gives 12/01/2022 to 11/01/2023. Regime M covers January through December of the base
			' year. Any other regime adds no date filter.
			If glfTipoRegime = "C" Then
				lsSQL = lsSQL & " AND dtMesAno BETWEEN '" & VB6Methods.Format6("01/12/" & CStr(glfAnoBase - 1), "MM/DD/YYYY", 0, 0) & "' AND "
				lsSQL = lsSQL & " '" & VB6Methods.Format6("01/11/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "'  "
			ElseIf glfTipoRegime = "M" Then 
				lsSQL = lsSQL & " AND dtMesAno BETWEEN '" & VB6Methods.Format6("01/01/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "' AND "
				lsSQL = lsSQL & " '" & VB6Methods.Format6("01/12/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "'  "
			End If
			
			lsSQL = lsSQL & " AND nrDependente = 0"
			If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
				MontaIdentificadorTPSE = False
				Exit Function
			End If
			
			' If the query returns no row, no branch sets the result, so the function returns its
			' default False.
			If Not glbSnapShot.EOF Then
				glfLinhaBordero = "TPSE"
				glfLinhaBordero = glfLinhaBordero & "|"
				glfLinhaBordero = glfLinhaBordero & VB6Methods.Format6(snpDirf.Item("nrCPF").Value, "00000000000", 0, 0)
				' glfCPF holds the last CPF written under the current operator, so the same holder
				' is not written twice in a row.
				If glfCPF = snpDirf.Item("nrCPF").Value Then
					MontaIdentificadorTPSE = False
					Exit Function
				End If
				glfLinhaBordero = glfLinhaBordero & "|"
				glbItemSelect = CStr(snpDirf.Item("nmFuncionario").Value)
				glbItemSelect = CStr(funTiraAcentuacao(CStr(glbItemSelect)))
				' The name has its accents and other characters stripped and dots turned into
				' spaces, and it is cut to 60 characters.
				glbItemSelect = Trim(LimpaDados(CStr(glbItemSelect), 1))
				TrocaCaracteres(".", " ")
				glfLinhaBordero = glfLinhaBordero & VB.Left(Trim(CStr(glbItemSelect)), 60)
				glfLinhaBordero = glfLinhaBordero & "|"
				
				If Not IsNull(glbSnapShot.Item("vlValor").Value) Then
					' A zero total still counts when the registration has dependents in the plan.
					' Otherwise nothing is written.
					If glbSnapShot.Item("vlValor").Value = 0 Then
						lMontaTPSE = funTemDependentePlano(snpDirf.Item("cdEmpresa").Value, snpDirf.Item("cdMatricula").Value, snpDirf.Item("sqContrato").Value)
						
						If lMontaTPSE = False Then
							MontaIdentificadorTPSE = False
							Exit Function
						End If
					End If
					
					lValor = glbSnapShot.Item("vlValor").Value
					
					lsSQL = "Select CDMATRICULA, SQCONTRATO "
					lsSQL = lsSQL & " From funcionario "
					lsSQL = lsSQL & " Where cdPessoa = " & Val(snpDirf.Item("cdPessoa").Value)
					lsSQL = lsSQL & " AND cdMatricula <> " & snpDirf.Item("cdMatricula").Value
					
					' When rs holds a row, its registration is also left out of the query for the
					' same person's other registrations.
					If rs IsNot Nothing Then
						lsSQL = lsSQL & " AND cdMatricula <> " & rs.Item("cdMatricula").Value
					End If
					
					If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
						MontaIdentificadorTPSE = False
						Exit Function
					End If
					
					' If the same person has other registrations, rs is reset and the value is
					' summed across them at Navega.
					If Not rs.EOF Then
						rs = Nothing
						GoTo Navega
					End If
					
					' The value is written in cents with at least three digits. 123.45 becomes
					' "12345" and 0.5 becomes "050".
					glfLinhaBordero = glfLinhaBordero & CLng(glbSnapShot.Item("vlValor").Value * 100).ToString("000")
				Else
' The total is null here. A registration with plan dependents gets value "0". Without dependents,
' the other registrations are summed.
LeOutroDependente:
					If Not funTemDependentePlano(snpDirf.Item("cdEmpresa").Value, snpDirf.Item("cdMatricula").Value, snpDirf.Item("sqContrato").Value) Then
Navega:
						lsSQL = "Select CDMATRICULA, SQCONTRATO "
						lsSQL = lsSQL & " From funcionario "
						lsSQL = lsSQL & " Where cdPessoa = " & Val(snpDirf.Item("cdPessoa").Value)
						lsSQL = lsSQL & " AND cdMatricula <> " & snpDirf.Item("cdMatricula").Value
						
						If rs IsNot Nothing Then
							lsSQL = lsSQL & " AND cdMatricula <> " & rs.Item("cdMatricula").Value
						End If
						
						If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
							MontaIdentificadorTPSE = False
							Exit Function
						End If
						
						' If there are no other registrations and nothing has been added up, no
						' line is written.
						If rs.EOF Then
							If lValor <= 0 Then
								MontaIdentificadorTPSE = False
								Exit Function
							End If
						End If
						GoTo LeOutroDupTitular
						
' Sums one other registration's holder charges over the same regime window and adds them to
' lValor. A missing sum comes back as 0.
CalculaOutroDep:
						lsSQL = "SELECT coalesce (SUM(vlFuncionario + vlINSS + vlDespesa + vlInscricao ) , 0)  as vlValor FROM FichaFinanceiraPlanoSaudeBenef"
						lsSQL = lsSQL & " WHERE cdMatricula = " & rs.Item("cdMatricula").Value
						lsSQL = lsSQL & " AND cdOperadora = " & snpOperadora.Item("cdOperadora").Value
						
						glfTipoRegime = BuscaDescricao("Empresa", CStr(snpDirf.Item("cdEmpresa").Value), "cdEmpresa", "tpRegimeIR", "")
						If glfTipoRegime = "C" Then
							lsSQL = lsSQL & " AND dtMesAno BETWEEN '" & VB6Methods.Format6("01/12/" & CStr(glfAnoBase - 1), "MM/DD/YYYY", 0, 0) & "' AND "
							lsSQL = lsSQL & " '" & VB6Methods.Format6("01/11/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "'  "
						ElseIf glfTipoRegime = "M" Then 
							lsSQL = lsSQL & " AND dtMesAno BETWEEN '" & VB6Methods.Format6("01/01/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "' AND "
							lsSQL = lsSQL & " '" & VB6Methods.Format6("01/12/" & CStr(glfAnoBase), "MM/DD/YYYY", 0, 0) & "'  "
						End If
						
						lsSQL = lsSQL & " AND nrDependente = 0"
						If Not supCreateRecordset(lsSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
							MontaIdentificadorTPSE = False
							Exit Function
						End If
						If Not glbSnapShot.EOF Then
							If Not IsNull(glbSnapShot.Item("vlValor").Value) Then
								If glbSnapShot.Item("vlValor").Value = 0 Then
									If Not funTemDependentePlano(snpDirf.Item("cdEmpresa").Value, rs.Item("cdMatricula").Value, rs.Item("sqContrato").Value) Then
										If lValor <= 0 Then
											If lMontaTPSE = True Then
												GoTo LeOutroDependente
											Else
												MontaIdentificadorTPSE = False
												Exit Function
											End If
										End If
									End If
								End If
								
								' A zero here with a zero running total ends the method without
								' output.
								If glbSnapShot.Item("vlValor").Value = 0 And lValor = 0 Then
									MontaIdentificadorTPSE = False
									Exit Function
								End If
								
								lValor = lValor + glbSnapShot.Item("vlValor").Value
							Else
								' A null total without dependents runs the query for other
								' registrations again, this time also leaving out the current rs
								' row.
								If Not funTemDependentePlano(snpDirf.Item("cdEmpresa").Value, rs.Item("cdMatricula").Value, rs.Item("sqContrato").Value) Then
									GoTo Navega
								End If
							End If
						Else
							If lValor <= 0 Then
								MontaIdentificadorTPSE = False
								Exit Function
							End If
						End If
						
						rs.MoveNext()
						
LeOutroDupTitular:
						
						' The loop continues until every other registration has been added.
						If Not rs.EOF Then
							GoTo CalculaOutroDep
						End If
						
						' The combined value, for example 100.00 plus 50.25, is written as
						' "15025".
						If lValor > 0 Then
							glfLinhaBordero = glfLinhaBordero & CLng(lValor * 100).ToString("000")
						Else
							MontaIdentificadorTPSE = False
							Exit Function
						End If
						
						rs.Close()
					Else
						glfLinhaBordero = glfLinhaBordero & "0"
					End If
				End If
				
				glfLinhaBordero = glfLinhaBordero & "|"
				
				lsMontaPSE = ""
				' The PSE header is written once per run. Its flag is then cleared, and the first
				' operator block is forced.
				If glfTemOperadoras Then
					
					lsMontaPSE = "PSE"
					lsMontaPSE = lsMontaPSE & "|"
					VBLibrary.VB6FileMethods.FilePrintLine6(1, New Object(){lsMontaPSE})
					glfTemOperadoras = False
					lsMontaPSE = "Primeira_Ocorrencia"
				End If
				
				' An OPSE block starts when the operator's CNPJ changes. glfCPF is then reset so
				' the first holder under the new operator is not taken as a repeat.
				If glfCdOperadora <> snpOperadora.Item("nrCNPJ").Value Or lsMontaPSE = "Primeira_Ocorrencia" Then
					MontaIdentificadorOPSE()
					
					glfCdOperadora = snpOperadora.Item("nrCNPJ").Value
					glfCPF = 0
				End If
				
				VBLibrary.VB6FileMethods.FilePrintLine6(1, New Object(){glfLinhaBordero})
				
				' Records this CPF so a second line for the same holder under this operator is
				' refused.
				glfCPF = snpDirf.Item("nrCPF").Value
				
				MontaIdentificadorTPSE = True
			End If
			
		Catch ex As Exception
			' Any exception is reported through supTrataErro, and the method returns False.
			Call supTrataErro(Err, Nothing)
			
			MontaIdentificadorTPSE = False
		End Try
		
	End Function
End Class
