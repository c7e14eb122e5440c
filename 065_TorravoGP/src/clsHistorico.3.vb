' Builds the workplace-allocation history (HistoricoLotacao, type 'L') for the current employee
' contract around the month where history starts. It first reads the contract's admission date,
' branch, location and harmful-agent code from Funcionario. It then looks up the earliest 'L'
' transfer dated on or after the history start. Depending on whether that transfer lies after the
' start month, inside it, or is absent, it inserts or updates rows dated at the start date, one
' month later and one month earlier. Keys and dates come from the shared glf/glb fields, and the
' current location comes from locServico.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports GP.Calculo
Imports GP.Extensoes

Partial Public Class clsHistorico

	''' <summary>
	''' Returns True when the history is built or nothing is needed. It returns False when either
	''' SELECT fails, or when the first insert or the same-month update fails. Failures of the later
	''' follow-up inserts are ignored.
	''' </summary>
	Private Function zzzFFH_Lotacao() As Boolean

		Dim locRs As DAORecordset
		Dim vcFilialFunc, locLocal As Short
		Dim locAgenteNocivo As Short
		' Stays at its initial value if the contract has no Funcionario row, so the
		' admission-month check below then compares against it.
		Dim VlDtAdmiss As String = ""
		' Turns off any active error handler, so runtime errors such as a null field value
		' propagate to the caller instead of being trapped here.
		On Error GoTo 0
		zzzFFH_Lotacao = False

		''''''''''''''''''''' Historico de Empregado '''''''''''''''''
		''''''''''''''''''''' Dados Iniciais/Adimissao '''''''''''''''

		If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
			' Months are compared as fixed-width yyyymm strings, so text order equals date order.
			' For example, start 202305 against reference 202305 gives nothing to build.
			Return True
		End If

		' Defaults used when the Funcionario lookup returns no row, so the fallback inserts still
		' get numeric values.
		locLocal = 0
		locAgenteNocivo = 0

		' The first SELECT must succeed for anything else to run. If it fails, the function ends
		' with False.
		If supCreateRecordset("SELECT cdLocal, dtAdmissao, cdAgenteNocivo, cdFilial " & "From Funcionario" & " where cdMatricula =" & CStr(glfcdMatricula) & " and " & "sqContrato =" & CStr(glfSqcontrato), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, locRs) = True Then
			If locRs.EOF = False Then
				VlDtAdmiss = CType(locRs("dtAdmissao").Value, String)
				vcFilialFunc = locRs("cdFilial").Value
				locLocal = locRs("cdlocal").Value
				locAgenteNocivo = locRs("cdAgenteNocivo").Value
			End If
			' The same recordset variable is reused for the HistoricoLotacao query, so it is
			' closed first.
			locRs.Close()
			''' Lotações
			If supCreateRecordset("SELECT TOP 1 * FROM HistoricoLotacao" & " where cdMatricula =" & CStr(glfcdMatricula) & " and " & "sqContrato =" & CStr(glfSqcontrato) & " and dtTransferencia >= #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" & " and TpTransferencia = 'L'" & " Order By dtTransferencia ASC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, locRs) = True Then
				' Ascending order with TOP 1 yields the earliest 'L' transfer on or after the
				' start. The #...# literal uses mm/dd/yyyy so the month comes first.
				If locRs.EOF = False Then
					''''''''' Transferencia de Lotacao do funcionario
					If VB6Methods.Format6(locRs("DtTransferencia").Value, "yyyymm", 0, 0) > VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) Then
						' The earliest transfer is in a later month, so a row is added at the
						' start date. It copies that transfer's codes but takes the location from
						' locServico. For example, start 03/15/2023 with a first transfer in
						' 202306 gives a row on 03/15/2023.
						If Not supCreateRecordset("INSERT INTO HistoricoLotacao (" & "CdMatricula, " & "sqContrato, " & "dtTransferencia, " & "tpTransferencia, " & "cdMatriculaTransf, " & "sqContratoTransf, " & "cdTipoAdmissao, " & "cdTipoDesligamento, " & "cdEmpresaTransf, " & "cdFilialTransf, " & "cdLocalTransf, " & "inTransferencia, " & "cdAgenteNocivo " & ") " & " VALUES (" & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & ",#" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" & ",""" & supDuplicaAspas("L") & """" & "," & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & "," & locRs("cdTipoAdmissao").Value & "," & locRs("cdTipoDesligamento").Value & "," & locRs("CdEmpresaTransf").Value & "," & locRs("CdFilialTransf").Value & "," & locServico(enuHeader.enuH_cdLocalTrabalho) & ",""" & supDuplicaAspas(locRs("inTransferencia").Value) & """" & "," & locRs("cdAgenteNocivo").Value & ")" _
						, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma) Then
							' Only this first insert aborts the routine. The two inserts after it
							' have empty Then blocks, so their results do not matter.
							locRs.Close()
							Exit Function
						End If
						' Adds a second row one month after the start, but only while that month
						' is still before the reference month. For example, start 202303 and
						' reference 202305 give a row in 202304 carrying the transfer's own
						' cdLocalTransf.
						If VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glfDtInicioHistorico), "yyyymm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
							''''''''' Transferencia de Lotacao do funcionario
							If Not supCreateRecordset("INSERT INTO HistoricoLotacao (" & "CdMatricula, " & "sqContrato, " & "dtTransferencia, " & "tpTransferencia, " & "cdMatriculaTransf, " & "sqContratoTransf, " & "cdTipoAdmissao, " & "cdTipoDesligamento, " & "cdEmpresaTransf, " & "cdFilialTransf, " & "cdLocalTransf, " & "inTransferencia, " & "cdAgenteNocivo " & ") " & " VALUES (" & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & ",#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" & ",""" & supDuplicaAspas("L") & """" & "," & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & "," & locRs("cdTipoAdmissao").Value & "," & locRs("cdTipoDesligamento").Value & "," & locRs("CdEmpresaTransf").Value & "," & locRs("CdFilialTransf").Value & "," & locRs("cdLocalTransf").Value & ",""" & supDuplicaAspas(locRs("inTransferencia").Value) & """" & "," & locRs("cdAgenteNocivo").Value & ")" _
							, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma) Then
							End If
						End If
						' When admission falls in an earlier month than the history start, a row
						' is dated one month before the start, so the history has an entry
						' preceding the start month.
						If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) > VB6Methods.Format6(VlDtAdmiss, "yyyymm", 0, 0) Then
							''''''''' Insere primeira lotacao (admissao) com data anterior ao 'inicio do historico'
							If Not supCreateRecordset("INSERT INTO HistoricoLotacao (" & "CdMatricula, " & "sqContrato, " & "dtTransferencia, " & "tpTransferencia, " & "cdMatriculaTransf, " & "sqContratoTransf, " & "cdTipoAdmissao, " & "cdTipoDesligamento, " & "cdEmpresaTransf, " & "cdFilialTransf, " & "cdLocalTransf, " & "inTransferencia, " & "cdAgenteNocivo " & ") " & " VALUES (" & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & ",#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" & ",""" & supDuplicaAspas("L") & """" & "," & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & "," & locRs("cdTipoAdmissao").Value & "," & locRs("cdTipoDesligamento").Value & "," & locRs("CdEmpresaTransf").Value & "," & locRs("CdFilialTransf").Value & "," & locRs("cdLocalTransf").Value & ",""" & supDuplicaAspas(locRs("inTransferencia").Value) & """" & "," & locRs("cdAgenteNocivo").Value & ")" _
							, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma) Then
							End If
						End If
					ElseIf VB6Methods.Format6(locRs("DtTransferencia").Value, "yyyymm", 0, 0) = VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) Then
						' The transfer falls in the start month, so only its location is replaced.
						' The WHERE matches rows dated exactly on the history start day.
						If Not supCreateRecordset("UPDATE HistoricoLotacao SET " & " cdLocalTransf = " & locServico(enuHeader.enuH_cdLocalTrabalho) & " where cdMatricula =" & CStr(glfcdMatricula) & " and " & "sqContrato =" & CStr(glfSqcontrato) & " and dtTransferencia = #" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma) Then
							locRs.Close()
							Exit Function
						End If
					End If
				Else
					'''''''''''''' Sem Lotações '''''''''''
					'''''''''''' Insere Lotação Admiss'''''
					If Not supCreateRecordset("INSERT INTO HistoricoLotacao (" & "cdMatricula, " & "sqContrato, " & "dtTransferencia, " & "tpTransferencia, " & "cdMatriculaTransf, " & "sqContratoTransf, " & "cdTipoAdmissao, " & "cdTipoDesligamento, " & "cdEmpresaTransf, " & "cdFilialTransf, " & "cdLocalTransf, " & "inTransferencia, " & "cdAgenteNocivo)" & " VALUES (" & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & ",#" & VB6Methods.Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" & ",""" & supDuplicaAspas("L") & """" & "," & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & "," & "0" & "," & "0" & "," & CStr(glbCdEmpresa) & "," & CStr(vcFilialFunc) & "," & locServico(enuHeader.enuH_cdLocalTrabalho) & ",""" & supDuplicaAspas("O") & """" & "," & CStr(locAgenteNocivo) & ")" _
					, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma) Then
						' With no earlier transfer to copy, this row uses admission and dismissal
						' types 0, the current company and the employee's branch, and
						' inTransferencia "O".
						locRs.Close()
						Exit Function
					End If
					' Here the follow-up row uses the location read from Funcionario (locLocal),
					' not the one from locServico that the start-date row received.
					If VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glfDtInicioHistorico), "yyyymm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
						''''''''' Transferencia de Lotacao do funcionario
						If Not supCreateRecordset("INSERT INTO HistoricoLotacao (" & "CdMatricula, " & "sqContrato, " & "dtTransferencia, " & "tpTransferencia, " & "cdMatriculaTransf, " & "sqContratoTransf, " & "cdTipoAdmissao, " & "cdTipoDesligamento, " & "cdEmpresaTransf, " & "cdFilialTransf, " & "cdLocalTransf, " & "inTransferencia, " & "cdAgenteNocivo)" & " VALUES (" & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & ",#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" & ",""" & supDuplicaAspas("L") & """" & "," & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & "," & "0" & "," & "0" & "," & CStr(glbCdEmpresa) & "," & CStr(vcFilialFunc) & "," & CStr(locLocal) & ",""" & supDuplicaAspas("O") & """" & "," & CStr(locAgenteNocivo) & ")" _
						, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma) Then
						End If
					End If
					' Uses the same admission-month test as the branch above, but fills the row
					' from Funcionario data instead of an existing transfer.
					If VB6Methods.Format6(glfDtInicioHistorico, "yyyymm", 0, 0) > VB6Methods.Format6(VlDtAdmiss, "yyyymm", 0, 0) Then
						''''''''' Insere primeira lotacao (admissao) separada do historico
						If Not supCreateRecordset("INSERT INTO HistoricoLotacao (" & "cdMatricula, " & "sqContrato, " & "dtTransferencia, " & "tpTransferencia, " & "cdMatriculaTransf, " & "sqContratoTransf, " & "cdTipoAdmissao, " & "cdTipoDesligamento, " & "cdEmpresaTransf, " & "cdFilialTransf, " & "cdLocalTransf, " & "inTransferencia, " & "cdAgenteNocivo)" & " VALUES (" & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & ",#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glfDtInicioHistorico), "mm/dd/yyyy", 0, 0) & "#" & ",""" & supDuplicaAspas("L") & """" & "," & CStr(glfcdMatricula) & "," & CStr(glfSqcontrato) & "," & "0" & "," & "0" & "," & CStr(glbCdEmpresa) & "," & CStr(vcFilialFunc) & "," & CStr(locLocal) & ",""" & supDuplicaAspas("O") & """" & "," & CStr(locAgenteNocivo) & ")" _
						, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Tabela, glbPlataforma) Then
						End If
					End If
				End If
				' Reached on every path that did not exit early, including the same-month case and
				' the case where no branch condition matched.
				locRs.Close()
				zzzFFH_Lotacao = True
			End If
		End If

	End Function

End Class
