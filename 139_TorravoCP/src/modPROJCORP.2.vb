' Helpers for a municipal budgeting module that read or change shared module state. They log
' maintenance changes to TC_Log through the shared glbSQL and glbSnapShot. They build level-code
' and mask strings. They toggle the selection in a list control, and Option Strict Off is what
' lets these calls on a parameter typed Object be late-bound. Both mask builders need
' glbItemSelect to be consumed token by token through supRetiraRetorno, and each rebuilds a global
' lookup array and a global flag as a side effect.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Partial Module modPROJCORP
	
	''' <summary>
	''' Keeps one TC_Log row per month number, table and key, with only the month of pardtMovimento
	''' stored and not the year. The row's idManutencao flag is merged with the first letter of
	''' ParServico. With no row, that letter is inserted. An existing I/A row is deleted when the
	''' new letter is E and left alone when it is A. An existing E row stays when the new letter is
	''' E and becomes A otherwise, so deleting and then adding the same key within a month yields A.
	''' </summary>
	Public Function funIncluiLogTCE(ByVal pardtMovimento As Date, ByVal ParServico As String, ByVal parnmTabela As String, ByVal parCampo As String) As Boolean
		
		' One-character fixed string, so only the uppercased first letter of ParServico is
		' compared and stored.
		Dim strIncluir As New VBLibrary.VB6FixedString(1)
		
		strIncluir.Value = UCase(Mid(ParServico, 1, 1))
		
		funIncluiLogTCE = True
		
		glbSQL = "SELECT * FROM TC_Log "
		' String values are wrapped in double quotes, and supDuplicaAspas is applied to each one
		' so that quotes inside the table name or key don't end the literal early.
		glbSQL = glbSQL & "Where dtMesGeracao = " & Month(pardtMovimento) & " AND nmTabela = " & Chr(34) & supDuplicaAspas(parnmTabela) & Chr(34) & " AND dsChave = " & Chr(34) & supDuplicaAspas(parCampo) & Chr(34)
		
		' The select's result is negated and compared with zero. Only when that comparison holds
		' are the rows in glbSnapShot examined.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, 2, glbPlataforma)) = 0 Then
			If glbSnapShot.EOF Then
				' The shared snapshot is closed before each write, since glbSQL and the global
				' recordset state are reused by the next supCreateRecordset call.
				glbSnapShot.Close()
				Call sugBeginTrans()
				glbSQL = "INSERT INTO TC_Log (dtMesGeracao, idManutencao, nmTabela, dsChave) "
				glbSQL = glbSQL & "VALUES (" & Month(pardtMovimento) & ", " & Chr(34) & strIncluir.Value & Chr(34) & ", " & Chr(34) & supDuplicaAspas(parnmTabela) & Chr(34) & ", " & Chr(34) & supDuplicaAspas(parCampo) & Chr(34) & ")"
				' Each write runs in its own transaction and is rolled back if supCreateRecordset
				' reports failure. The write calls pass a different mode argument than the select.
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, 4, glbPlataforma) Then
					Call sugRollback()
					Exit Function
				End If
				Call sugCommitTrans()
			Else
				If glbSnapShot("idManutencao").Value = "I" Or glbSnapShot("idManutencao").Value = "A" Then
					If strIncluir.Value = "A" Then
						glbSnapShot.Close()
						Exit Function
					ElseIf strIncluir.Value = "E" Then 
						glbSnapShot.Close()
						Call sugBeginTrans()
						glbSQL = "DELETE * FROM TC_Log "
						glbSQL = glbSQL & "Where dtMesGeracao = " & Month(pardtMovimento) & " AND nmTabela = " & Chr(34) & supDuplicaAspas(parnmTabela) & Chr(34) & " AND dsChave = " & Chr(34) & supDuplicaAspas(parCampo) & Chr(34)
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, 4, glbPlataforma) Then
							Call sugRollback()
							Exit Function
						End If
						Call sugCommitTrans()
						Exit Function
					End If
				ElseIf glbSnapShot("idManutencao").Value = "E" Then 
					If strIncluir.Value = "E" Then
						glbSnapShot.Close()
						Exit Function
					Else
						glbSnapShot.Close()
						Call sugBeginTrans()
						' Reached when the stored flag is E and the new letter is anything other
						' than E. The row is rewritten as A.
						glbSQL = "UPDATE TC_Log SET idManutencao = 'A' "
						glbSQL = glbSQL & "WHERE dtMesGeracao = " & Month(pardtMovimento) & " AND nmTabela = " & Chr(34) & supDuplicaAspas(parnmTabela) & Chr(34) & " AND dsChave = " & Chr(34) & supDuplicaAspas(parCampo) & Chr(34)
						If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, 4, glbPlataforma) Then
							Call sugRollback()
							Exit Function
						End If
						Call sugCommitTrans()
					End If
				End If
			End If
		End If
		
	End Function
	
	''' <summary>
	''' Rebuilds a dotted code from separate level numbers. Each level is zero-padded to the width
	''' of the matching segment of parMascara. For example, mask "9.99.999" with levels 3, 4 and 5
	''' gives widths 1, 2 and 3, so the code starts "3.04.005".
	''' </summary>
	Public Function funJuntaNivelCEA(ByVal parMascara As String, ByVal parNivel1 As Short, ByVal parNivel2 As Short, ByVal parNivel3 As Short, ByVal parNivel4 As Short, ByVal parNivel5 As Short, ByVal parNivel6 As Short, ByVal parNivel7 As Short, ByVal parNivel8 As Short, ByVal parNivel9 As Short, ByVal parNivel10 As Short) As String
		
		Dim I As Short
		Dim aux As Short
		' Indexes 1 to 10 hold the digit count of each mask segment, and index 0 is unused. The
		' mask must have at most ten dot-separated segments, or aux passes the array bound.
		Dim arrayTamanho(10) As Short
		
		aux = 1
		Dim mask As String = ""
		
		' Every character that is not a dot counts toward the current segment's width, so any
		' placeholder digit or letter works.
		For I = 1 To VBLibrary.VB6Methods.Len6(parMascara)
			If Mid(parMascara, I, 1) = "." Then
				aux = aux + 1
			Else
				arrayTamanho(aux) = arrayTamanho(aux) + 1
			End If
		Next I
		
		' Levels 1 to 9 are always written even when the mask has fewer segments. For those levels
		' String6 yields an empty format.
		mask = VBLibrary.VB6Methods.Format6(parNivel1, VBLibrary.VB6Methods.String6(arrayTamanho(1), "0"), 0, 0) & "."
		mask = mask & VBLibrary.VB6Methods.Format6(parNivel2, VBLibrary.VB6Methods.String6(arrayTamanho(2), "0"), 0, 0) & "."
		mask = mask & VBLibrary.VB6Methods.Format6(parNivel3, VBLibrary.VB6Methods.String6(arrayTamanho(3), "0"), 0, 0) & "."
		mask = mask & VBLibrary.VB6Methods.Format6(parNivel4, VBLibrary.VB6Methods.String6(arrayTamanho(4), "0"), 0, 0) & "."
		mask = mask & VBLibrary.VB6Methods.Format6(parNivel5, VBLibrary.VB6Methods.String6(arrayTamanho(5), "0"), 0, 0) & "."
		mask = mask & VBLibrary.VB6Methods.Format6(parNivel6, VBLibrary.VB6Methods.String6(arrayTamanho(6), "0"), 0, 0) & "."
		mask = mask & VBLibrary.VB6Methods.Format6(parNivel7, VBLibrary.VB6Methods.String6(arrayTamanho(7), "0"), 0, 0) & "."
		mask = mask & VBLibrary.VB6Methods.Format6(parNivel8, VBLibrary.VB6Methods.String6(arrayTamanho(8), "0"), 0, 0) & "."
		mask = mask & VBLibrary.VB6Methods.Format6(parNivel9, VBLibrary.VB6Methods.String6(arrayTamanho(9), "0"), 0, 0)
		
		' The tenth level appears only when the mask actually has a tenth segment.
		If arrayTamanho(10) > 0 Then
			mask = mask & "." & VBLibrary.VB6Methods.Format6(parNivel10, VBLibrary.VB6Methods.String6(arrayTamanho(10), "0"), 0, 0)
		End If
		
		funJuntaNivelCEA = mask
	End Function
	
	''' <summary>
	''' Makes entries whose text starts with 9999 or 9998 mutually exclusive with all others in a
	''' multi-select list. Selecting one of them clears every other selection, and selecting a
	''' normal entry clears any 9999/9998 entries.
	''' </summary>
	Public Function FunMarcaUnidadeGestora(ByVal parlstUnidadeGestora As Object) As Boolean
		
		Dim lngControle As Short
		
		With parlstUnidadeGestora
			' Acts only when the item at ListIndex has just become selected. Deselecting an item
			' changes nothing.
			If .Selected(.ListIndex) Then
				If Mid(.List(.ListIndex), 1, 4) = "9999" Or Mid(.List(.ListIndex), 1, 4) = "9998" Then
					For lngControle = 0 To .ListCount - 1
						If lngControle <> .ListIndex Then
							.Selected(lngControle) = False
						End If
					Next lngControle
				Else
					For lngControle = 0 To .ListCount - 1
						If Mid(.List(lngControle), 1, 4) = "9999" Or Mid(.List(lngControle), 1, 4) = "9998" Then
							.Selected(lngControle) = False
						End If
					Next lngControle
				End If
			End If
		End With
		
		FunMarcaUnidadeGestora = True
		
	End Function
	
	''' <summary>
	''' Turns a sequence of expense field names into a "#" display mask. GlbArrayTabelaCotaMeta is
	''' refilled from index 1 with one code (1 to 16) and label per recognized field. For example,
	''' tokens CDORGAO and CDUNIDADE give "##-##-", which is trimmed to "##-##", along with entries
	''' 1 "Órgão" and 2 "Unidade".
	''' </summary>
	Public Function funMascaraCota(ByVal parMascara As String) As String
		
		Dim strMascaraSaida As String
		Dim strReturnBuffer As Object
		Dim strMascara As String
		Dim intCotaPorDespesa As Short
		Dim strDescricao As String
		
		' supRetiraRetorno takes its next token from glbItemSelect. The loop below ends only once
		' that global has been consumed down to blanks.
		glbItemSelect = parMascara
		
		' Index 0 stays empty, so the upper bound equals the number of recognized fields.
		ReDim GlbArrayTabelaCotaMeta(0)
		strMascara = ""
		intCotaPorDespesa = 0
		strDescricao = ""
		
		Do While Trim(glbItemSelect) <> ""
			strReturnBuffer = supRetiraRetorno()
			
			Select Case UCase(strReturnBuffer)
				Case "CDORGAO"
					strMascara = strMascara & "##-"
					intCotaPorDespesa = 1
					strDescricao = "Órgão"
				Case "CDUNIDADE"
					strMascara = strMascara & "##-"
					intCotaPorDespesa = 2
					strDescricao = "Unidade"
				Case "CDFUNCAO"
					strMascara = strMascara & "##-"
					intCotaPorDespesa = 3
					strDescricao = "Função"
				Case "CDPROGRAMA"
					strMascara = strMascara & "###-"
					intCotaPorDespesa = 4
					strDescricao = "SubFunção"
				Case "CDSUBPROGRAMA"
					strMascara = strMascara & "####-"
					intCotaPorDespesa = 5
					strDescricao = "Programa"
				Case "CDDESTINO"
					strMascara = strMascara & "#-"
					intCotaPorDespesa = 6
					strDescricao = "Destino"
				Case "CDPROJETOATIVIDADE"
					strMascara = strMascara & "###-"
					intCotaPorDespesa = 7
					strDescricao = "Proj/Atividade"
				Case "CDSUBPROJETOSUBATIVIDADE"
					strMascara = strMascara & "###-"
					intCotaPorDespesa = 8
					strDescricao = "Subproj/Subatividade"
				Case "CDCATEGORIANIVEL1"
					strMascara = strMascara & "#-"
					intCotaPorDespesa = 9
					strDescricao = "Categoria"
				Case "CDCATEGORIANIVEL2"
					strMascara = strMascara & "#-"
					intCotaPorDespesa = 10
					strDescricao = "Grupo"
				Case "CDCATEGORIANIVEL3"
					strMascara = strMascara & "##-"
					intCotaPorDespesa = 11
					strDescricao = "Modalidade"
				Case "CDCATEGORIANIVEL4"
					strMascara = strMascara & "##-"
					intCotaPorDespesa = 12
					strDescricao = "Elemento"
				Case "CDCATEGORIANIVEL5"
					strMascara = strMascara & "##-"
					intCotaPorDespesa = 13
					strDescricao = "Desd 1"
				Case "CDCATEGORIANIVEL6"
					strMascara = strMascara & "##-"
					intCotaPorDespesa = 14
					strDescricao = "Desd 2"
				Case "CDCATEGORIANIVEL7"
					strMascara = strMascara & "##-"
					intCotaPorDespesa = 15
					strDescricao = "Desd 3"
				Case "CDDESPESA"
					strMascara = strMascara & "######"
					intCotaPorDespesa = 16
					strDescricao = "Despesa"
			End Select
			
			' Tokens matching no case add nothing to the mask or the array, because the code is
			' reset to zero after every pass.
			If intCotaPorDespesa > 0 Then
				ReDim Preserve GlbArrayTabelaCotaMeta(VBLibrary.VB6ArrayMethods.UBound6(GlbArrayTabelaCotaMeta, 1) + 1)
				GlbArrayTabelaCotaMeta(VBLibrary.VB6ArrayMethods.UBound6(GlbArrayTabelaCotaMeta, 1)).cdTabelaCotameta = intCotaPorDespesa
				GlbArrayTabelaCotaMeta(VBLibrary.VB6ArrayMethods.UBound6(GlbArrayTabelaCotaMeta, 1)).nmTabelaCotameta = strDescricao
			End If
			intCotaPorDespesa = 0
		Loop 
		' Cota per expense is on when the last recognized field is CDDESPESA (code 16) or when
		' none was recognized, which leaves the upper bound at 0.
		If GlbArrayTabelaCotaMeta(VBLibrary.VB6ArrayMethods.UBound6(GlbArrayTabelaCotaMeta, 1)).cdTabelaCotameta = 16 Or VBLibrary.VB6ArrayMethods.UBound6(GlbArrayTabelaCotaMeta, 1) = 0 Then
			glbcotapordespesa = True
		Else
			glbcotapordespesa = False
		End If
		
		If strMascara <> "" Then
			' Drops the final character, which is the trailing "-" for segments that append one.
			' With no recognized field the result remains unassigned.
			strMascaraSaida = Mid(strMascara, 1, VBLibrary.VB6Methods.Len6(strMascara) - 1)
		End If
		
		funMascaraCota = strMascaraSaida
		
	End Function

	''' <summary>
	''' Revenue counterpart of funMascaraCota. It consumes glbItemSelect, refills
	''' glbArrayTabelaCotareceita from index 1 with codes 1 to 9, and sets glbCotaPorReceita. For
	''' example, tokens CDCATEGORIANIVEL1 and CDCATEGORIANIVEL2 give "#-#-", which is trimmed to
	''' "#-#".
	''' </summary>
	Public Function funMascarareceita(ByVal parMascara As String) As String
		
		Dim strMascaraSaida As String
		Dim strReturnBuffer As Object
		Dim strMascara As String
		Dim intCotaPorReceita As Short
		Dim strDescricao As String
		
		glbItemSelect = parMascara
		
		ReDim glbArrayTabelaCotareceita(0)
		strMascara = ""
		intCotaPorReceita = 0
		strDescricao = ""
		
		Do While Trim(glbItemSelect) <> ""
			strReturnBuffer = supRetiraRetorno()
			Select Case UCase(strReturnBuffer)
				Case "CDCATEGORIANIVEL1"
					strMascara = strMascara & "#-"
					intCotaPorReceita = 1
					strDescricao = "Categoria"
				Case "CDCATEGORIANIVEL2"
					strMascara = strMascara & "#-"
					intCotaPorReceita = 2
					strDescricao = "SubCategoria"
				Case "CDCATEGORIANIVEL3"
					strMascara = strMascara & "#-"
					intCotaPorReceita = 3
					strDescricao = "Fonte"
				Case "CDCATEGORIANIVEL4"
					strMascara = strMascara & "#-"
					intCotaPorReceita = 4
					strDescricao = "Rúbrica"
				Case "CDCATEGORIANIVEL5"
					strMascara = strMascara & "##-"
					intCotaPorReceita = 5
					strDescricao = "Alínea"
				Case "CDCATEGORIANIVEL6"
					strMascara = strMascara & "##-"
					intCotaPorReceita = 6
					strDescricao = "Subalínea"
				Case "CDCATEGORIANIVEL7"
					strMascara = strMascara & "##-"
					intCotaPorReceita = 7
					strDescricao = "Subalínea 2"
				Case "CDCATEGORIANIVEL8"
					strMascara = strMascara & "##"
					intCotaPorReceita = 8
					strDescricao = "Subalínea 3"
				Case "CDRECEITA"
					strMascara = strMascara & "######"
					intCotaPorReceita = 9
					strDescricao = "Receita"
			End Select
			
			' Unlike funMascaraCota, an entry is appended for every token. A token matching no
			' case repeats the previous code and label, since neither is reset between passes.
			ReDim Preserve glbArrayTabelaCotareceita(VBLibrary.VB6ArrayMethods.UBound6(glbArrayTabelaCotareceita, 1) + 1)
			glbArrayTabelaCotareceita(VBLibrary.VB6ArrayMethods.UBound6(glbArrayTabelaCotareceita, 1)).CdTabelaCotareceita = intCotaPorReceita
			glbArrayTabelaCotareceita(VBLibrary.VB6ArrayMethods.UBound6(glbArrayTabelaCotareceita, 1)).nmTabelaCotareceita = strDescricao
		Loop 
		' Cota per revenue is on only when the last entry is CDRECEITA (code 9). With empty input,
		' entry 0 holds the default code, so the flag is off.
		If glbArrayTabelaCotareceita(VBLibrary.VB6ArrayMethods.UBound6(glbArrayTabelaCotareceita, 1)).CdTabelaCotareceita = 9 Then
			glbCotaPorReceita = True
		Else
			glbCotaPorReceita = False
		End If
		If strMascara <> "" Then
			strMascaraSaida = Mid(strMascara, 1, VBLibrary.VB6Methods.Len6(strMascara) - 1)
		End If
		
		funMascarareceita = strMascaraSaida
		
	End Function
	
End Module
