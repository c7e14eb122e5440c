' Lets the user view or edit a document kept in a database field, which may be stored zipped. The
' field is written to a temporary file, or a path already on the form is reused. A zipped file is
' extracted into the same folder, and the file name is read back from txtTextoZip. The file is
' opened through the shell. When editing, the code waits for the file to become available and then
' records its path on the form. Helper routines split delimited text, copy files and build
' nature-of-revenue and nature-of-expense queries.
Option Strict Off
Option Explicit On

Imports PL.Forms.FormsBases.Consulta
Imports PL.Forms.FormsBases
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSULIB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Module modPROJCORP
	
	''' <summary>
	''' When Tipo is True the content is treated as a zip archive: the zip component is initialised,
	''' the data goes to a temporary .zip and is extracted beside it, and the extracted file name
	''' from txtTextoZip is opened instead.
	''' </summary>
	Public Sub subConsultarDocumento(ByVal parForm As VBLibrary.VB6Form, ByVal parCampo As VBLibrary.DAOField, ByVal parExtensao As String, ByVal Tipo As Boolean)
		
		Dim nomeArq As String
		Dim ExtrairPara As String
		Dim nomeArqExtensao As String
		
		Try
			VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
			
			If Tipo Then
				Call subInicializaZip(parForm)
				nomeArq = funNomeArquivoTemporario("zip")
			Else
				nomeArq = funNomeArquivoTemporario(parExtensao)
			End If
			
			' A path already in txtCaminhoDocumento is copied to the temporary name instead of
			' re-reading the field; a failed copy ends the sub after restoring the cursor, because
			' funCopiaArquivo has already reported the error.
			If parForm.txtCaminhoDocumento.Text <> "" Then
				If Not funCopiaArquivo(parForm.txtCaminhoDocumento.Text, nomeArq) Then
					VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
					Exit Sub
				End If
			Else
				Call subSalvaCampoParaArquivo(parCampo, nomeArq)
				parForm.txtConsulta.Text = nomeArq
			End If
			
			'Obtendo o caminho para descompactação
			Dim iCont As Short
			' Scans backwards for the last backslash so that ExtrairPara is the temporary file's
			' folder with its trailing separator, e.g. C:\Temp\x.zip gives C:\Temp\.
			For iCont = VB6Methods.Len6(nomeArq) To 0 Step -1
				If VB.Mid(nomeArq, iCont, 1) = "\" Then
					ExtrairPara = VB.Mid(nomeArq, 1, iCont)
					nomeArqExtensao = VB.Mid(nomeArq, iCont + 1, VB6Methods.Len6(nomeArq) - VB6Methods.Len6(ExtrairPara) - 3) & parExtensao
					Exit For
				End If
			Next 
			
			If Tipo Then
				' Extracts every entry flat into that folder (MontaDir False); the name is taken
				' from txtTextoZip before subFinalizaZip runs.
				Call subDescompactaZIP(nomeArq, cNomeArq:="*.*", ExtrairPara:=ExtrairPara, MontaDir:=False)
				nomeArq = txtTextoZip.Text
				nomeArq = GetFileName(nomeArq)
				Call subFinalizaZip(parForm)
			End If
			
			Call subAbreDocumentoWord(nomeArq)
			
			VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
			
		Catch ex As Exception
			VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
			
			' Any error restores the cursor before the translated message is shown, so the
			' hourglass is not left on.
			Call supSMsgBox(supRetornaErroTraduzido(VB.Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	''' <summary>
	''' Reopens the path already on the form, or unpacks the field as subConsultarDocumento does,
	''' then waits for the file and stores its path on the form.
	''' </summary>
	Public Sub subAlterarDocumento(ByVal parForm As VBLibrary.VB6Form, ByVal parCampo As VBLibrary.DAOField, ByVal parExtensao As String, ByVal parRegistroExiste As Short, ByVal Tipo As Boolean)
		
		Dim nomeArq As String
		Dim nOkArquivo As Short
		Dim nomeArqAux As String
		Dim ExtrairPara As String
		Dim nomeArqExtensao As String
		
		VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
		
		If parForm.txtCaminhoDocumento.Text <> "" Then
			nomeArq = parForm.txtCaminhoDocumento.Text
			Call subAbreDocumentoWord(nomeArq)
		Else
			If Tipo Then
				Call subInicializaZip(parForm)
				nomeArqAux = funNomeArquivoTemporario("zip")
			Else
				nomeArqAux = funNomeArquivoTemporario(parExtensao)
			End If
			
			Call subSalvaCampoParaArquivo(parCampo, nomeArqAux)
			
			Dim iCont As Short
			For iCont = VB6Methods.Len6(nomeArqAux) To 0 Step -1
				If VB.Mid(nomeArqAux, iCont, 1) = "\" Then
					ExtrairPara = VB.Mid(nomeArqAux, 1, iCont)
					nomeArqExtensao = VB.Mid(nomeArqAux, iCont + 1, VB6Methods.Len6(nomeArqAux) - VB6Methods.Len6(ExtrairPara) - 3) & parExtensao
					Exit For
				End If
			Next 
			
			If Tipo Then
				Dim nomeArqDoc As String
				Call subDescompactaZIP(nomeArqAux, cNomeArq:="*.*", ExtrairPara:=ExtrairPara, MontaDir:=False)
				nomeArqDoc = GetFileName(txtTextoZip.Text)
				Call subFinalizaZip(parForm)
				
				nomeArq = nomeArqDoc
				Call subAbreDocumentoWord(nomeArqDoc)
			Else
				nomeArq = nomeArqAux
				Call subAbreDocumentoWord(nomeArqAux)
			End If
		End If
		
		Call VB6Methods.MsgBox6("Alterando documento. " & "Ao finalizar, feche o Editor de Textos para que o " & "documento seja gravado na base de dados.", MsgBoxStyle.OkOnly, Nothing)
		
		' Repeats the check with no delay until funArquivoDisponivel returns a nonzero value, so
		' the form stays blocked until then.
		Do 
			nOkArquivo = funArquivoDisponivel(nomeArq)
		Loop Until nOkArquivo
		
		' parRegistroExiste is passed on as a Boolean, where nonzero means the record exists.
		Call subCaminhoDocumento(parForm, nomeArq, parRegistroExiste <> 0)
		
		VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
	End Sub
	
	Public Sub subAbreDocumentoWord(ByVal parArquivo As String)
		
		' The shell's open verb lets the application registered for the extension open the file
		' maximized, owned by the MDI window; nothing happens when funArquivoDisponivel returns
		' False.
		If funArquivoDisponivel(parArquivo) Then
			ShellExecute(glbGenericas.MDI.hWnd, "open", parArquivo, "", "", AppWinStyle.MaximizedFocus)
		End If
	End Sub
	
	Public Sub subCaminhoDocumento(ByVal parForm As VBLibrary.VB6Form, ByVal parArquivo As String, ByVal parRegistroExiste As Boolean)
		
		
		parForm.txtCaminhoDocumento.Text = parArquivo
		
		' An empty path hides the path controls and enables the buttons only for an existing
		' record; any path enables both buttons because there is a file to show.
		If parForm.txtCaminhoDocumento.Text = "" Then
			parForm.lblCaminhoDocumento.Visible = False
			parForm.txtCaminhoDocumento.Visible = False
			parForm.cmdConsultar.Enabled = parRegistroExiste
			parForm.cmdAlterar.Enabled = parRegistroExiste
		Else
			parForm.txtCaminhoDocumento.Visible = True
			parForm.cmdConsultar.Enabled = True
			parForm.cmdAlterar.Enabled = True
		End If
		
	End Sub
	
	Public Function GetFileName(ByVal cFrom As String) As String
		' Takes the fourth |-separated field; it is applied to the txtTextoZip text after
		' extraction.
		GetFileName = GetPiece(cFrom, "|", 4)
	End Function
	
	Public Function GetPiece(ByVal from As String, ByVal delim As String, ByVal Index As Short) As String
		
		Dim Str1 As String
		Dim nFoundAt As Short
		Dim n As Short
		
		' Appending the delimiter makes the last piece end like the others. Example: "a|b|c|d|e"
		' with index 4 drops a, b and c and returns d, while "a|b" runs out after two pieces and
		' returns an empty string.
		Str1 = from & delim
		n = 0
		nFoundAt = InStr(Str1, delim)
		Do While nFoundAt > 0
			n = n + 1
			If n = Index Then
				GetPiece = VB.Left(Str1, nFoundAt - 1)
				Exit Function
			End If
			Str1 = VB.Right(Str1, VB6Methods.Len6(Str1) - nFoundAt)
			nFoundAt = InStr(Str1, delim)
		Loop 
		
		If n = 0 Then
			GetPiece = from
		Else
			GetPiece = ""
		End If
		
	End Function
	
	Public Sub subDescompactaZIP(ByRef cArqCompactado As String, ByRef cNomeArq As String, ByRef ExtrairPara As String, ByVal MontaDir As Boolean)
		
		Try
			' All options are set before addUNZIP runs the extraction; errors are only shown, so
			' callers continue afterwards.
			Call addUNZIP_Overwrite(11)
			Call addUNZIP_ArchiveName(cArqCompactado)
			Call addUNZIP_Include(cNomeArq)
			' Diretório onde os arquivos serão extraídos
			Call addUNZIP_ExtractTo(ExtrairPara)
			Call addUNZIP_RestoreStructure(MontaDir)
			Dim retorno As Short
			retorno = addUNZIP()
			
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(VB.Err, True), MsgBoxStyle.Critical)
		End Try
	End Sub
	
	
	''' <summary>
	''' Returns True after FileCopy succeeds; on any exception the system message handler is called
	''' and False is returned, so callers only need to test the result.
	''' </summary>
	Function funCopiaArquivo(ByVal parOrigem As String, ByVal parDestino As String) As Boolean
		
		Try
			FileCopy(parOrigem, parDestino)
			
			funCopiaArquivo = True
			
		Catch ex As Exception
			
			Call sugTrataMensagensSistema(ex)
			
			funCopiaArquivo = False
		End Try
	End Function
	
	
	
	Private Function funRetornaDescricaoNaturezaDespesaNivel(ByVal parnrIndice As Integer) As String
		
		Dim sSQL As String
		Dim rs As DAORecordset
		
		
		' The seven category levels of the snapshot row at parnrIndice, plus a final 0, are joined
		' through glbMascaraDespesa into a code that is quoted and matched with LIKE.
		sSQL = "SELECT dsNaturezaDespesa FROM DATAVIEW_NATUREZA_DESPESA" & " WHERE cdNaturezaDespesa LIKE " & funSQLAjustaString(funJuntaNivel(glbMascaraDespesa, CShort(glbMatrizSnapShot(parnrIndice).Fields("cdCategoriaNivel1").Value), CShort(glbMatrizSnapShot(parnrIndice).Fields("cdCategoriaNivel2").Value), CShort(glbMatrizSnapShot(parnrIndice).Fields("cdCategoriaNivel3").Value), CShort(glbMatrizSnapShot(parnrIndice).Fields("cdCategoriaNivel4").Value), CShort(glbMatrizSnapShot(parnrIndice).Fields("cdCategoriaNivel5").Value), CShort(glbMatrizSnapShot(parnrIndice).Fields("cdCategoriaNivel6").Value), CShort(glbMatrizSnapShot(parnrIndice).Fields("cdCategoriaNivel7").Value), 0))
		
		' Returns the first matching description; when there is no row or the query fails, the
		' function result stays unset.
		If supConsultaSQL(sSQL, 0, glbDatabaseMvtoODBC, rs) Then
			If Not rs.EOF Then
				funRetornaDescricaoNaturezaDespesaNivel = rs.Fields("dsNaturezaDespesa").Value
			End If
			rs.Close()
		End If
		
	End Function
	
	Private Function FunObterConsultaDadosNatureza(ByVal parNivelNatureza As Integer, ByVal parNivel1 As Integer, ByVal parNivel2 As Integer) As String
		' The integer parameters are formatted straight into the text; the UNION merges revenue
		' and expense natures that have the given level number and first two level values,
		' returning Nivel1, Nivel2 and dsCatEconomica.
		FunObterConsultaDadosNatureza = " SELECT dbo.funRetornaNivel(cdNaturezaReceita, 1) Nivel1" & "     , dbo.funRetornaNivel(cdNaturezaReceita, 2) Nivel2" & "     , dsNaturezaReceita dsCatEconomica" & "   FROM DATAVIEW_NATUREZA_RECEITA" & " WHERE nrNivelReceita = " & String.Format("{0}", parNivelNatureza) & "   AND dbo.funRetornaNivel(cdNaturezaReceita,1) = " & String.Format("{0}", parNivel1) & "   AND dbo.funRetornaNivel(cdNaturezaReceita,2) = " & String.Format("{0}", parNivel2) & " UNION " & " SELECT dbo.funRetornaNivel(cdNaturezaDespesa, 1) Nivel1" & "      , dbo.funRetornaNivel(cdNaturezaDespesa, 2) Nivel2" & "      , dsNaturezaDespesa dsCatEconomica" & "   FROM DATAVIEW_NATUREZA_Despesa" & " WHERE nrNivelDespesa = " & String.Format("{0}", parNivelNatureza) & "   AND dbo.funRetornaNivel(cdNaturezaDespesa,1) = " & String.Format("{0}", parNivel1) & "   AND dbo.funRetornaNivel(cdNaturezaDespesa,2) = " & String.Format("{0}", parNivel2)
	End Function
	
End Module
