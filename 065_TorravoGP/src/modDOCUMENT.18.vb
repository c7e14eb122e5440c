' Opens a snapshot recordset over a per-user work table chosen by the query number. It stores that
' recordset in the shared snapshot array, but only after the audit check on the same table returns
' true.
Imports VBLibrary
Imports SULibrary
Imports VB = Microsoft.VisualBasic

Partial Public Module modDOCUMENT

	''' <summary>
	''' Values 38, 39 and 40 pick FDWORK38_, FDWORK39_ or FDWORK40_ with the current user code
	''' appended. Any other value leaves the array untouched.
	''' </summary>
	Private Sub Query_OficioPagamento_Monta(parQuery As Object)
		Dim mvarSnapShot As DAORecordset
		Select Case parQuery
			Case 38
				If modAUDITADB.AuditaBaseDados_AuditaDB("GP", "FDWORK38_" + CStr(glbCdUsuario), "", "", 0) Then
					If supCreateRecordset("Select * FROM FDWORK38_" + CStr(glbCdUsuario), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, mvarSnapShot) Then
						' For example, user 7 with query 38 reads FDWORK38_7. The slot at
						' UBoundGlbMatrizSnapShot is overwritten only when the recordset is
						' created.
						glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = mvarSnapShot
					End If
				End If
			Case 39
				If modAUDITADB.AuditaBaseDados_AuditaDB("GP", "FDWORK39_" + CStr(glbCdUsuario), "", "", 0) Then
					If supCreateRecordset("Select * FROM FDWORK39_" + CStr(glbCdUsuario), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, mvarSnapShot) Then
						glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = mvarSnapShot
					End If
				End If
			Case 40
				If modAUDITADB.AuditaBaseDados_AuditaDB("GP", "FDWORK40_" + CStr(glbCdUsuario), "", "", 0) Then
					If supCreateRecordset("Select * FROM FDWORK40_" + CStr(glbCdUsuario), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, mvarSnapShot) Then
						glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = mvarSnapShot
					End If
				End If
		End Select
	End Sub

End Module
