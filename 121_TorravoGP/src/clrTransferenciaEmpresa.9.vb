' Writes data into the destination company database and keeps a warning list for the report. It
' loads a person's photo file into the Foto table in 2000-byte chunks, looks up a description by
' code in a destination table, prints a column header line, and queues warnings. Every query goes
' through glfDatabaseEmpresaDestino and its ODBC counterpart under glbPlataforma. Warnings build
' up in the shared glfAdvertencia array, and glfListarAdvertencia records that at least one was
' added.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports GP.Comum
Imports SULibrary.TipoRecordset
Imports SULibrary.modSUERRO
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports LayoutsESocial.S1000
Imports LayoutsESocial.S2190


Partial Public Class clrTransferenciaEmpresa
	Inherits SULibrary.SUControlador
	
	'Empresa de Destino
	
	
	Private Sub BitmapParaFoto(ByVal PcdPessoa As Double, ByVal PnmArquivo As String)
		'-----------------------------------------------------------------------------------------------
		Dim Wwwnmarquivo As String
		Dim Wwwfile As Short
		Dim vlIndice1 As Integer
		Dim vlParteInteira As Integer
		Dim vlParteFracao As Integer
		Dim vlTamanhoAtual As Integer
		Dim vlTotalLido As Integer
		Dim vlBuffer As String
		Dim vlPosicao As Double
		Dim vlSql As String
		Dim fotRec As DAORecordset
		Dim fotRecIns As DAORecordset
		'-----------------------------------------------------------------------------------------------
		vlBuffer = ""
		' An empty file name falls back to foto.bin. A zero-length file closes and ends the
		' routine before any database access.
		If PnmArquivo = "" Then
			Wwwnmarquivo = "foto.bin"
		Else
			Wwwnmarquivo = PnmArquivo
		End If
		Wwwfile = FreeFile
		FileOpen(Wwwfile, Wwwnmarquivo, OpenMode.Binary)
		If LOF(Wwwfile) = 0 Then
			FileClose(Wwwfile)
			Exit Sub
		End If
		
		vlSql = "SELECT * " & vbNewLine & "FROM Foto " & vbNewLine & "WHERE cdPessoa = " & PcdPessoa & " " & vbNewLine & "AND Foto IS NOT NULL"
		
		If supCreateRecordset(vlSql, _
					 dbOpenDynaset, _
					 glfDatabaseEmpresaDestino, _
					 glfDataBaseEmpresaDestinoODBC, _
					 enumTipoRecordset.TRSOpenDynasetNaoExclusivo, _
					 glbPlataforma, _
					 fotRec) = enumRetornoPadrao.RETOK Then
			
			Try 
				' When the person has no matching row yet, a row holding only cdPessoa is inserted
				' before the chunked write begins.
				If fotRec.EOF Then
					vlSql = "INSERT INTO Foto (cdPessoa)" & vbNewLine & "VALUES (" & PcdPessoa & ")"
					If supCreateRecordset(vlSql, _
								 dbFailOnError, _
								 glfDatabaseEmpresaDestino, _
								 glfDataBaseEmpresaDestinoODBC, _
								 enumTipoRecordset.TRSOpenSnapshot, _
								 glbPlataforma) <> enumRetornoPadrao.RETOK Then
						Exit Sub
					End If
				End If
			Finally
				fotRec.Close()
			End Try
			
			vlSql = "SELECT *" & vbNewLine & "FROM Foto" & vbNewLine & "WHERE cdPessoa = " & PcdPessoa & vbNewLine & "	AND Foto IS NOT NULL"
			
			Try 
				fotRecIns = glfDatabaseEmpresaDestino.OpenRecordset(vlSql, , , )
				fotRecIns.Edit()
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão da classe DAORecordset. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				FileSeek(Wwwfile, 1)
				fotRecIns!cdPessoa.Value = PcdPessoa
				' Clearing the field first makes the appended chunks replace the stored photo
				' rather than extend it.
				fotRecIns!Foto.Value = ""
				vlTamanhoAtual = Fix(LOF(Wwwfile))
				vlPosicao = 1
				' Example: a 4500-byte file gives vlParteInteira 2 and vlParteFracao 500, so the
				' loop reads 2000, 2000, then 500 bytes.
				vlParteInteira = vlTamanhoAtual \ 2000
				vlParteFracao = vlTamanhoAtual Mod 2000
				vlTotalLido = 2000
				FileSeek(Wwwfile, vlPosicao)
				If vlParteInteira > 0 Then
					' The loop runs vlParteInteira + 1 times and the last pass reads only the
					' remainder. When the size is an exact multiple of 2000, that pass reads zero
					' bytes. Files under 2000 bytes give vlParteInteira 0, so no chunk is
					' appended.
					For vlIndice1 = 0 To vlParteInteira
						If vlIndice1 = vlParteInteira Then
							vlTotalLido = vlParteFracao
						End If
						vlBuffer = Space(vlTotalLido)
						FileGet(Wwwfile, vlBuffer)
						fotRecIns.Fields("Foto").AppendChunk(vlBuffer)
					Next 
				End If
				fotRecIns.Update(dbUpdateRegular)
				
			Finally
				fotRecIns.Close()
			End Try
			
			FileClose(Wwwfile)
		End If
		
	End Sub
	
	''' <summary>
	''' Returns the parCampoDescricao column from parTabela for the row whose parCampoChave equals
	''' the numeric value of parCodigo. It returns an empty string when that value is 0 or the query
	''' cannot be opened, and the recordset is closed in every path that opened it.
	''' </summary>
	Private Function BuscaDescricaoDestino(ByVal parTabela As String, ByVal parCodigo As String, ByVal parCampoChave As String, ByVal parCampoDescricao As String, ByVal snpWork As DAORecordset) As String
		'------------------------------------------------------------------------------------------------------------------
		If Val(parCodigo) = 0 Then
			BuscaDescricaoDestino = ""
			Exit Function
		End If
		'------------------------------------------------------------------------------------------------------------------
		If supCreateRecordset("SELECT " & parCampoDescricao & " FROM " & parTabela & " WHERE " & parCampoChave & " = " & Trim(Str(Val(parCodigo))), dbOpenSnapshot, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, enumTipoRecordset.TRSOpenSnapshotNaoExclusivo, glbPlataforma, snpWork) <> enumRetornoPadrao.RETOK Then
			BuscaDescricaoDestino = ""
			Exit Function
		End If
		'------------------------------------------------------------------------------------------------------------------
		Try 
			'------------------------------------------------------------------------------------------------------------------
			If Not snpWork.EOF Then
				'UPGRADE_WARNING: Não é possível resolver a propriedade padrão da classe DAORecordset. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				BuscaDescricaoDestino = snpWork.Fields(parCampoDescricao).Value
			End If
			'------------------------------------------------------------------------------------------------------------------
		Finally
			'------------------------------------------------------------------------------------------------------------------
			snpWork.Close()
			'------------------------------------------------------------------------------------------------------------------
		End Try
		'------------------------------------------------------------------------------------------------------------------
	End Function
	
	''' <summary>
	''' Pads "Nome" to 31 characters so that "Matricula" starts in the next column.
	''' </summary>
	Private Sub Cabecalho()
		Dim vlTexto As String
		'-------------------------------------------------------------------------------------------------------------------------------
		vlTexto = "Nome" & Space(27) & "Matricula" & Space(2)
		'-------------------------------------------------------------------------------------------------------------------------------
		supImprimeLinha(vlTexto, "")
	End Sub
	
	Private Sub CarregaAdvertencia(ByVal PMatricula As String, ByVal PSequencia As String)
		' ReDim Preserve can only grow the last dimension, so each warning becomes a new column.
		' Rows 1 to 3 receive the matricula, the sequence and glfMsg as it stands at call time,
		' and row 0 is left unwritten here.
		ReDim Preserve glfAdvertencia(3, UBound6(glfAdvertencia, 2) + 1)
		
		glfAdvertencia(1, UBound6(glfAdvertencia, 2)) = PMatricula
		glfAdvertencia(2, UBound6(glfAdvertencia, 2)) = PSequencia
		glfAdvertencia(3, UBound6(glfAdvertencia, 2)) = glfMsg
		glfListarAdvertencia = True
	End Sub
End Class
