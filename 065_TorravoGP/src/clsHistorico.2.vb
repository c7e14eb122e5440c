' Records the payslip location history of one employee contract in HistoricoLocalContraCheque when
' a history change starts in a month earlier than the reference month. The method first reads the
' employee's admission date and current payslip location. It then reads the earliest history row
' on or after the start date, and that row decides whether rows are inserted or the start month's
' row is updated. The new location comes from locServico, while the neighbouring months get the
' employee's current location. The method relies on shared state set by the caller: the contract
' key, the history start date and the reference date.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6MethodsDLL
Imports SULibrary
Imports GP.Comum.BasesLegais
Imports GP.Comum.Envia_eSocial_Evento

Partial Public Class clsHistorico
	
    
	''' <summary>
	''' Returns True when no row is needed or the history was written, and False when the employee
	''' query or a checked insert or update fails. Here a True result from supCreateRecordset is
	''' handled as failure and a False result as success.
	''' </summary>
	Private Function zzzFFH_Contracheque() As Boolean
		
		Dim rsLocalTrabalhoDefault As VBLibrary.DAORecordset
		Dim sDtAdm As String
		Dim iCdLocalCCheque As Short
		
		sDtAdm = ""
		zzzFFH_Contracheque = False
		
		' Months are compared as fixed-width "yyyymm" strings, so text order matches calendar
		' order. A start in the reference month or later needs no history row.
		If CStr(VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0)) >= CStr(VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0)) Then
			zzzFFH_Contracheque = True
			Exit Function
		End If
		
		' The string converts back to 0 under Option Strict Off, and the value stays 0 when the
		' employee row is missing.
		iCdLocalCCheque = CStr(0)
		
		'busca do local para criar registro de Historico caso não exista;
		If supCreateRecordset("SELECT " & "cdLocalCCheque, dtAdmissao " & "From Funcionario" & " where cdMatricula =" & glfcdMatricula & " and sqContrato =" & CStr(glfSqcontrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma, rsLocalTrabalhoDefault) = False Then
			If rsLocalTrabalhoDefault.EOF = False Then
				sDtAdm = CStr(rsLocalTrabalhoDefault("dtAdmissao").VALUE)
				iCdLocalCCheque = CShort(rsLocalTrabalhoDefault("cdLocalCCheque").VALUE)
			End If
			rsLocalTrabalhoDefault.CLOSE()
			
			' Only the earliest row dated on or after the start date matters. It shows whether the
			' start month already has a row or whether a later row must be preceded by new ones.
			If supCreateRecordset("SELECT TOP 1 * FROM HistoricoLocalContraCheque" & " where cdMatricula =" & glfcdMatricula & " and sqContrato =" & CStr(glfSqcontrato) & " and dtCompetencia >= #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" & " Order By dtCompetencia ASC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SNAPSHOT, glbPlataforma, rsLocalTrabalhoDefault) = False Then
				If rsLocalTrabalhoDefault.EOF = False Then
					' A later row exists. For example, with the start in month 5, the reference in
					' month 8 and the first row in month 7, the code writes a row for month 5 with
					' the header location. It writes a row for month 6 with the employee's current
					' location, since 6 is before 8. It writes a row for month 4 only if admission
					' was before month 5.
					If CStr(VB6Methods.Format6(rsLocalTrabalhoDefault("DtCompetencia").VALUE, "yyyymm", 0, 0)) > CStr(VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0)) Then
						If supCreateRecordset("INSERT INTO HistoricoLocalContraCheque " & "(" & "cdMatricula, " & "sqContrato, " & "dtCompetencia, " & "cdLocalAnt) " & " VALUES (" & glfcdMatricula & ", " & CStr(glfSqcontrato) & ", #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" & ", " & locServico(enuHeader.enuH_cdLocalContracheque) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXCLUSIVE_WRITE, glbPlataforma) Then
							rsLocalTrabalhoDefault.CLOSE()
							Exit Function
						Else
							' The following month is written only while it is still before the
							' reference month.
							If CStr(VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glfDtInicioHistorico), "yyyymm", 0, 0)) < CStr(VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0)) Then
                                supCreateRecordset("INSERT INTO HistoricoLocalContraCheque " & "(" & "cdMatricula, " & "sqContrato, " & "dtCompetencia, " & "cdLocalAnt) " & " VALUES (" & glfcdMatricula & ", " & CStr(glfSqcontrato) & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" & ", " & CStr(iCdLocalCCheque) & ")", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXCLUSIVE_WRITE, glbPlataforma)
							End If
						End If
						
						' The month before the start is written only when it falls after the
						' admission month, so no history row comes before admission.
						If CStr(VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0)) > CStr(VB6Methods.Format6(sDtAdm, "yyyymm", 0, 0)) Then
                            supCreateRecordset("INSERT INTO HistoricoLocalContraCheque " & "(" & "cdMatricula, " & "sqContrato, " & "dtCompetencia, " & "cdLocalAnt) " & " VALUES (" & glfcdMatricula & ", " & CStr(glfSqcontrato) & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" & ", " & CStr(iCdLocalCCheque) & ")", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXCLUSIVE_WRITE, glbPlataforma)
						End If
						
					Else
						'Se DtCompetecia do Historico < DtCompetecia da inserção, atualiza registro de histórico,
						'pois deve usar o valor do último registro de histórico / 20020507
						If CStr(VB6Methods.Format6(rsLocalTrabalhoDefault("DtCompetencia").VALUE, "yyyymm", 0, 0)) = CStr(VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0)) Then
							' A row for the start month already exists, so its location is
							' overwritten instead of inserting a second row for the same key and
							' date.
							If supCreateRecordset("UPDATE HistoricoLocalContraCheque " & "SET " & " cdLocalAnt = " & locServico(enuHeader.enuH_cdLocalContracheque) & " where cdMatricula =" & glfcdMatricula & " and sqContrato =" & CStr(glfSqcontrato) & " and dtCompetencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXCLUSIVE_WRITE, glbPlataforma) Then
								rsLocalTrabalhoDefault.CLOSE()
								Exit Function
							End If
						End If
					End If
				Else
                    ' No row exists on or after the start, so the same three-row pattern is
                    ' written, and only the first insert is checked for failure.
                    If supCreateRecordset("INSERT INTO HistoricoLocalContraCheque " & "(" & "cdMatricula, " & "sqContrato, " & "dtCompetencia, " & "cdLocalAnt) " & " VALUES (" & glfcdMatricula & ", " & CStr(glfSqcontrato) & ", #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" & ", " & locServico(enuHeader.enuH_cdLocalContracheque) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXCLUSIVE_WRITE, glbPlataforma) Then
						rsLocalTrabalhoDefault.CLOSE()
						Exit Function
					End If
					If CStr(VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glfDtInicioHistorico), "yyyymm", 0, 0)) < CStr(VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0)) Then
                        supCreateRecordset("INSERT INTO HistoricoLocalContraCheque " & "(" & "cdMatricula, " & "sqContrato, " & "dtCompetencia, " & "cdLocalAnt) " & " VALUES (" & glfcdMatricula & ", " & CStr(glfSqcontrato) & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" & ", " & CStr(iCdLocalCCheque) & ")", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXCLUSIVE_WRITE, glbPlataforma)
					End If
					
					If CStr(VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0)) > CStr(VB6Methods.Format6(sDtAdm, "yyyymm", 0, 0)) Then
                        supCreateRecordset("INSERT INTO HistoricoLocalContraCheque " & "(" & "cdMatricula, " & "sqContrato, " & "dtCompetencia, " & "cdLocalAnt) " & " VALUES (" & glfcdMatricula & ", " & CStr(glfSqcontrato) & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" & ", " & CStr(iCdLocalCCheque) & ")", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXCLUSIVE_WRITE, glbPlataforma)
					End If
				End If
				' Every path that did not exit early reaches this point, so the recordset is
				' closed once here before returning True.
				rsLocalTrabalhoDefault.CLOSE()
				
				zzzFFH_Contracheque = True
				
			End If
			
		End If
		
	End Function
End Class
