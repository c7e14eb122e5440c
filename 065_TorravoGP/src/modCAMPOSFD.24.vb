' Seeds the FD_FormataDocumentoQuery table with fixed rows that link a document type and a
' document number to query numbers, each row carrying a multiple-records flag. The single routine
' builds each INSERT statement in the shared glbSQL variable and passes it to supExecutaSQL
' against the glbDataBaseODBC connection. Whenever that call's result fails the test, it calls
' VB6Methods.ApplicationExit6. Statements run strictly one after another, so rows reach the table
' in the order written: document type 5 with documents 6, 7 and 8, then one row for type 7. No
' values come from parameters; glbSQL is the only shared state, and it is overwritten at each
' step.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD

	''' <summary>
	''' Takes no arguments and returns nothing; its whole effect is the rows it writes. Document 6
	''' of type 5 receives queries 16 to 23, 25 to 27 and 34, which is twelve rows. Documents 7 and
	''' 8 each receive queries 1 to 23, 25 to 27 and 34, which is twenty-seven rows each. Document 2
	''' of type 7 receives query 1. That makes 67 inserts in total, and none of the lists contains
	''' query 24 or queries 28 to 33.
	''' </summary>
	Public Sub Atualiza_FD_FormataDocumentoQuery6()
	
		
		' Assigning rather than appending discards whatever statement glbSQL held before, so each
		' block starts from a clean string. The column list is repeated word for word in every
		' block, so each statement stands on its own.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		' The leading space in " values" keeps it apart from the closing parenthesis, so the
		' joined text reads "... inMultiplosRegistros) values ('5','6','16','0')". All four values
		' are quoted literals, given in the column order cdTipoDocumento, nrDocumento, nrQuery,
		' inMultiplosRegistros.
		glbSQL = glbSQL & " values ('5','6','16','0')"
	
		' supExecutaSQL receives the finished statement, the value 0 and the glbDataBaseODBC
		' connection, and only its result is tested. A failing result leads to ApplicationExit6.
		' This routine does not remove rows that earlier blocks have already inserted.
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			' There is no retry and no alternative path here. If ApplicationExit6 returns,
			' execution simply continues with the next insert.
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		' Each block differs from the one before it only in the literal values. Running the
		' routine a second time issues the same 67 inserts again. Whether those repeats are
		' accepted depends on the table's constraints, because no existence check is made here.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','17','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','18','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		' Because glbSQL is a global, any code that reads it after this routine finishes sees only
		' the last statement built, not the earlier ones.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','19','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','20','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','21','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','22','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','23','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		' The flag value '-1' first appears at query 25. It is used for queries 25, 26 and 27
		' under documents 6, 7 and 8, and for query 3 under documents 7 and 8; every other row
		' gets '0'. In VB, -1 is the numeric value of True.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','25','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','26','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','27','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		
		' Query 34 closes the list for document 6. After 23 the numbers jump to 25, and after 27
		' they jump to 34; documents 7 and 8 follow the same pattern.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','6','34','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		' Document 7 starts here with query 1 and runs through 23 in order, then 25 to 27 and 34.
		' Its tail matches document 6's list, with queries 1 to 15 added in front.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','1','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','2','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		' Query 3 is the only query below 25 that is flagged '-1'. Document 8 repeats the same
		' flag at its own query 3.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','3','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','4','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','5','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','6','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','7','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','8','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','9','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','10','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','11','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','12','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','13','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','14','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','15','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		' This row builds "values ('5','7','16','0')", the query number that document 6's list
		' began with. From here on, document 7's rows pair with document 6's except for
		' nrDocumento.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','16','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','17','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','18','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','19','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','20','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','21','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','22','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','23','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		' From here to the end of document 7, the rows repeat document 6's queries 25, 26 and 27
		' with flag '-1' and query 34 with flag '0', with nrDocumento set to '7'.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','25','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','26','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','27','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','7','34','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		' Document 8 is a row-for-row copy of document 7 with nrDocumento '8', including the '-1'
		' flag on queries 3 and 25 to 27. Nothing in the code ties the two lists together, so each
		' must be edited separately.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','1','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','2','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','3','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','4','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','5','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','6','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','7','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','8','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','9','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','10','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','11','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','12','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','13','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','14','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','15','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','16','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','17','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','18','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','19','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','20','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','21','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','22','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','23','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		' Document 8's flagged tail begins here, repeating the '-1' rows for queries 25, 26 and 27
		' that documents 6 and 7 received.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','25','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','26','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','27','-1')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		' This is the last row for type 5. If every insert succeeded, document 8 now has
		' twenty-seven rows, the same count as document 7.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('5','8','34','0')"
	
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
		
		
		' The final row changes cdTipoDocumento to '7' and gives document 2 a single query, number
		' 1, flagged '0'. It is the only row here outside type 5.
		glbSQL = " INSERT INTO FD_FormataDocumentoQuery (cdTipoDocumento,nrDocumento,nrQuery,inMultiplosRegistros)"
		glbSQL = glbSQL & " values ('7','2','1','0')"
	
		' As in every block, a failed final insert still calls ApplicationExit6, even though no
		' statements remain after it.
		If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
			VB6Methods.ApplicationExit6()
		End If
		
	
	
	End Sub

End Module
