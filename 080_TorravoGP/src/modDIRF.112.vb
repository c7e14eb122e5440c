' Links report type 7 to a fixed set of field codes by running one INSERT into TipoRelatorioXCampo
' per code, 42 in all. Each statement is built by writing the column list to glbSql1 and the
' VALUES clause to glbSql2, then passing their concatenation to supCreateRecordset in ExecSQL mode
' against glbDatabase, glbDataBaseODBC and glbPlataforma. The inserts run one after another with
' no loop, transaction or early exit. The result of each call is tested but never acted on, so
' later inserts run whatever the earlier ones returned.
Imports Torravo.GP.SULibrary.modSUSQL
Imports Torravo.GP.SULibrary.modSULIB
Imports Torravo.GP.modComum
Imports VB = Microsoft.VisualBasic
Partial Module modDIRF

	''' <summary>
	''' Executes 42 fixed INSERT statements that all use cdTipoRelatorio 7. The routine takes no
	''' parameters and returns nothing, so the caller gets no sign of whether any row was written.
	''' To add a field to report type 7, copy one three-statement block and change only the second
	''' number in glbSql2.
	''' </summary>
	Public Sub subInsertTipoRelatorioXCampo2003()
		' The column list is kept apart from the values; joined, the first statement reads INSERT
		' INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo)  VALUES(7,2), with the two spaces
		' between the parts doing no harm.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,2)"
		' The 0 argument and TipoRecordset.tpRecordsetExecSQL ask supCreateRecordset to run the
		' text as a statement rather than open rows. The If body is empty, so a False result is
		' ignored and control goes straight on to the next insert.
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' Every block rebuilds both strings in full instead of reusing glbSql1. Each pair
		' therefore stands alone and can be removed or reordered without touching its neighbours.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,13)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' Field codes 169 and 170 follow the earlier 2 and 13; the values are written as literals,
		' with no lookup or check that the codes exist.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,169)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,170)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,207)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,212)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' Starts the contiguous run 212 through 215, one statement per code.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,213)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,214)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,215)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' Begins the unbroken run of codes 223 through 240, which accounts for 18 of the 42
		' inserts.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,223)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,224)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,225)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,226)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,227)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,228)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,229)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,230)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,231)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,232)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,233)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,234)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,235)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,236)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,237)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,238)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,239)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,240)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' Code 241 is not inserted; the sequence resumes at 242 and runs through 246.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,242)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,243)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,244)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,245)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,246)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' A single code, 257, stands between the 242–246 run and the later entries.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,257)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' Code 0 is inserted here, after 257 and before 273, so the rows are not written in
		' ascending cdCampo order. Nothing in this routine depends on that order, since every
		' insert is independent.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,0)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' Code 273 is inserted alone, before the final run.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,273)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' Opens the last contiguous run, codes 284 through 290, seven inserts.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,284)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,285)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,286)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,287)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,288)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,289)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

		' The final insert; after the routine returns, glbSql1 and glbSql2 still hold this
		' statement's text (VALUES(7,290)), which any later code reading those globals will see
		' unless it reassigns them first.
		glbSql1 = "INSERT INTO TipoRelatorioXCampo(cdTipoRelatorio,cdCampo) "
		glbSql2 = " VALUES(7,290)"
		If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.tpRecordsetExecSQL, glbPlataforma) Then
		End If

	End Sub

End Module
