' Imports economic-category and lotação data from the sequential .SEQ files in the folder typed in
' txtdsCaminho, for the exercise month in msknrAnoExercicio, whose formatted text is month/year
' such as "03/2014". ImportaArquivo is the entry point: it checks the first line of CPVB01.SEQ and
' CPVB11.SEQ against the mask saved in ICTipo, then picks the import layout from whether CPVB01's
' first line starts with "#". The post-2012 path first runs VerificaArquivo to reject duplicate
' categories. The Gera methods collect unique lotações into LocLotacao. File number 1 is shared by
' the readers, so each closes it before the next opens it, and query results are read from the
' shared glbSnapShot after each supCreateRecordset.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Comum.modComum
Imports SULibrary.modSUPRINT
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmImportacaoCPcetil
	Inherits frmBase
	
	Private snpTipoIntegracao As VBLibrary.DAORecordset
	Private locTabelaCampo() As typQualquer
	
	Private LocInIncluir As Short
	Private loccdOrganogramaAnt As Short
	Private LoccdNivelQuebraAnt As Short
	Private LoccdIndicadorAnt As Short
	Private locNmDiretorio As String
	Private locNmArquivo As String
	Private locTabelaCopia() As typQualquer
	''' <summary>
	''' Filled by the two Gera methods; index 0 stays unused and real entries start at 1, with no
	''' two sharing a cdLotacao.
	''' </summary>
	Private LocLotacao() As TypLotacao
	Private locDataInicial As String
	
	''' <summary>
	''' One category line of CPVB01.SEQ; Linha holds the file line number as text, and
	''' VerificaArquivo always sets Tipo to "1".
	''' </summary>
	Structure typCPVB01
		Dim Tipo As String
		Dim Categoria As String
		Dim Linha As String
	End Structure
	''' <summary>
	''' First occurrence of each category in CPVB01.SEQ, from index 1; emptied again at the end of
	''' VerificaArquivo.
	''' </summary>
	Private ArrayCPVB01() As typCPVB01
	''' <summary>
	''' Later repeats of a category already held in ArrayCPVB01, written to the critique report.
	''' </summary>
	Private ArrayDesprezados() As typCPVB01
	
	Private glfPodeFechar As Boolean
	
	Private components As System.ComponentModel.IContainer
	Public WithEvents txtdsCaminho As SUControls.SUMask
	Public WithEvents mskcdOrganograma As SUControls.SUMask
	Public WithEvents msknrAnoExercicio As SUControls.SUMask
	Public WithEvents mskcdOrganogramaCarga As SUControls.SUMask
	
	''' <summary>
	''' Returns -1 when the file opens and passes its checks, and 0 when it is missing or has the
	''' wrong year. For example, with exercise "03/2014", a CPVB05.SEQ whose first line does not
	''' begin with "2014" returns 0.
	''' </summary>
	Public Function AbreArquivo(ByVal PArquivo As String) As Short
		
		' Para nao retornar erro de arquivo inativo
		On Error Resume Next
		' -1 is the default result, so any outcome that is not caught below counts as accepted.
		AbreArquivo = - 1
		
		VBLibrary.VB6FileMethods.FileOpen6(1, PArquivo, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		
		' Error 53 is the VB runtime's file-not-found error, which On Error Resume Next leaves
		' readable in Err.
		If Err.Number = 53 Then
			supSMsgBox("Arquivo: " & PArquivo & " não encontrado.", MsgBoxStyle.Exclamation)
			AbreArquivo = 0
		Else
			glbParametro = VBLibrary.VB6FileMethods.FileLineInput6(1)
			' A blank first line is accepted without the year check.
			If Trim(glbParametro) = "" Then
				
			Else
				
				' Only the last 10 characters are compared, in upper case, so any folder and any
				' letter case still match.
				Select Case UCase(VB.Right(PArquivo, 10))
					Case "CPVB05.SEQ", "CPVB07.SEQ", "CPVB21.SEQ", "CPVB20.SEQ"
						If Mid(glbParametro, 1, 4) = VB.Right(msknrAnoExercicio.FormattedText, 4) Then
							
						Else
							supSMsgBox("Arquivo: " & Replace(PArquivo, "\\", "\") & " não contém o ano do exercício de " & VB.Right(msknrAnoExercicio.FormattedText, 4) & ".", MsgBoxStyle.Exclamation)
							AbreArquivo = 0
						End If
						
				End Select
				
			End If
		End If
		
		' Runs on every path so handle 1 is free for the next reader.
		VBLibrary.VB6FileMethods.FileClose6(1)
	End Function
	
	''' <summary>
	''' Suggests the organograma to load from: the highest cdOrganograma below the one typed in
	''' mskcdOrganograma, in the same exercise year and month.
	''' </summary>
	Public Sub CarregaOrganogramaCarga()
		
		Dim lngNextRowProcessado As Integer
		Dim strMsg As String
		
		' For example, with 5 typed and organogramas 1, 3 and 7 stored, the result is 3.
		glbSQL = "SELECT MAX(cdOrganograma) cdOrganograma FROM ICLotacaoOrganograma WHERE cdOrganograma < " & Val(mskcdOrganograma.Text)
		glbSQL = glbSQL & " AND nrAnoExercicio = " & VBLibrary.VB6Methods.Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
		glbSQL = glbSQL & " AND nrMesExercicio = " & VBLibrary.VB6Methods.Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
			VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Else
			
			If Not glbSnapShot.EOF Then
				mskcdOrganogramaCarga.Text = glbSnapShot("cdOrganograma").Value
				' MAX over no matching rows still returns one row, with Null, so the description
				' is cleared instead.
				If Not IsNull(glbSnapShot("cdOrganograma").Value) Then
					mskcdOrganogramaCarga.Description = "Organograma " & glbSnapShot("cdOrganograma").Value
				Else
					mskcdOrganogramaCarga.Description = ""
				End If
			Else
				' Falls back to "0" when the query returns no row.
				mskcdOrganogramaCarga.Text = "0"
				mskcdOrganogramaCarga.Description = ""
			End If
			
			glbSnapShot.Close()
		End If
	End Sub
	
	''' <summary>
	''' Removes categories of the exercise month whose code does not appear as the last PTamanhoCE
	''' characters of any lotação of the current organograma.
	''' </summary>
	Public Sub ExcluiCategorias(ByVal PTamanhoCE As Short)
	
		glbSQL = "Delete from ICCategoriaEconomica"
		' With "03/2014", Mid(…, 4, 4) gives "2014" and Mid(…, 1, 2) gives "03".
		glbSQL = glbSQL & " where nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
		glbSQL = glbSQL & " and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2)
		' For example, PTamanhoCE 4 and cdLotacao "0102030405" keep category "0405".
		glbSQL = glbSQL & " and cdCategoriaEconomica not in(Select RIGHT(cdLotacao," & CStr(PTamanhoCE) & ") from ICLotacaoOrganograma "
		glbSQL = glbSQL & " where cdOrganograma = " & Val(mskcdOrganograma.Text)
		glbSQL = glbSQL & " and nrAnoExercicio = " & Mid(msknrAnoExercicio.FormattedText, 4, 4)
		glbSQL = glbSQL & " and nrMesExercicio = " & Mid(msknrAnoExercicio.FormattedText, 1, 2) & ")"

		' The DELETE runs through supCreateRecordset; on failure the sub simply returns.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
			Exit Sub
		End If
	End Sub
	
	''' <summary>
	''' Adds PLotacao to LocLotacao once and builds its nmLotacao from fields of a pre-2013 layout
	''' record.
	''' </summary>
	Public Sub GeraLotacaoNivelLayoutate2012(ByVal PLotacao As String, ByVal PNivel As Short, ByVal pRegistro As String)

		
		Dim i As Short
		Dim lngProx As Integer
		Dim strMsg As String
		Dim j As Short
		Dim fdshNovo As VBLibrary.DAOField
		Dim fdshOrganograma As VBLibrary.DAOField
		Dim fdshLotacao As VBLibrary.DAOField
		Dim Duplicado As Short
		Dim Grupo() As String
		Dim strLotacao As String
		
		' -1 means not yet seen; it becomes 0 on a match, and the scan still runs to the end.
		Duplicado = - 1
		For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1)
			If PLotacao = LocLotacao(i).cdLotacao Then
				Duplicado = 0
			End If
		Next 
		If Duplicado <> 0 Then
			ReDim Preserve LocLotacao(VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1) + 1)
			LocLotacao(VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1)).cdLotacao = PLotacao
			LocLotacao(VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1)).nrNivel = PNivel
			strLotacao = ""
			
			' Joins characters 29–51 of the record with everything from character 71 on, then
			' splits the result on the two-character separator "\&".
			Grupo = VBLibrary.VB6Methods.Split6(Mid(pRegistro, 29, 23) & Mid(pRegistro, 71), "\&", -1, CompareMethod.Binary)
			strLotacao = strLotacao & Grupo(0) & "/"
			strLotacao = strLotacao & Grupo(1) & "/"
			strLotacao = strLotacao & Grupo(2) & "/"
			strLotacao = strLotacao & Grupo(3) & "/"
			' The sixth field is left-padded to five digits, so "42" becomes "00042".
			strLotacao = strLotacao & VBLibrary.VB6Methods.Format6(Grupo(5), "00000", 0, 0) & "/"
			strLotacao = strLotacao & Grupo(9) & "/"
			strLotacao = strLotacao & Grupo(10) & "/"
			' Each part ends with "/", and the last one is characters 7–11 of the raw record.
			strLotacao = strLotacao & Mid(pRegistro, 7, 5) & "/"
			
			LocLotacao(VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1)).nmLotacao = strLotacao
		End If
	End Sub
	
	''' <summary>
	''' Same as the pre-2013 version, except the second slice starts at character 57 and it uses
	''' fields 6, 10 and 11, padding field 6 to six digits.
	''' </summary>
	Public Sub GeraLotacaoNivelLayoutApos2012(ByVal PLotacao As String, ByVal PNivel As Short, ByVal pRegistro As String)
		Dim i As Short
		Dim lngProx As Integer
		Dim strMsg As String
		Dim j As Short
		Dim fdshNovo As VBLibrary.DAOField
		Dim fdshOrganograma As VBLibrary.DAOField
		Dim fdshLotacao As VBLibrary.DAOField
		Dim Duplicado As Short
		Dim Grupo() As String
		Dim strLotacao As String

		Duplicado = -1
		For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1)
			If PLotacao = LocLotacao(i).cdLotacao Then
				Duplicado = 0
			End If
		Next
		If Duplicado <> 0 Then
			ReDim Preserve LocLotacao(VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1) + 1)
			LocLotacao(VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1)).cdLotacao = PLotacao
			LocLotacao(VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1)).nrNivel = PNivel
			strLotacao = ""

			Grupo = VBLibrary.VB6Methods.Split6(Mid(pRegistro, 29, 23) & Mid(pRegistro, 57), "\&", -1, CompareMethod.Binary)
			strLotacao = strLotacao & Grupo(0) & "/"
			strLotacao = strLotacao & Grupo(1) & "/"
			strLotacao = strLotacao & Grupo(2) & "/"
			strLotacao = strLotacao & Grupo(3) & "/"
			' For example, "42" becomes "000042".
			strLotacao = strLotacao & VBLibrary.VB6Methods.Format6(Grupo(6), "000000", 0, 0) & "/"
			strLotacao = strLotacao & Grupo(10) & "/"
			strLotacao = strLotacao & Grupo(11) & "/"
			strLotacao = strLotacao & Mid(pRegistro, 7, 5) & "/"

			LocLotacao(VBLibrary.VB6ArrayMethods.UBound6(LocLotacao, 1)).nmLotacao = strLotacao
		End If
	End Sub

	''' <summary>
	''' Validates the files and the ICTipo parametrization for the exercise month, then runs the
	''' import for the detected layout; any failed check shows a message and stops.
	''' </summary>
	Private Sub ImportaArquivo()

		Dim rst As VBLibrary.DAORecordset
		Dim vlOld As String
		Dim vlOld2013 As String

		vlOld = ""
		vlOld2013 = ""

		' Fills the load organograma automatically when it is empty or zero.
		If VBLibrary.VB6VariantMethods.Trim6(mskcdOrganogramaCarga.Text) = "" Or VBLibrary.VB6VariantMethods.Val6(mskcdOrganogramaCarga.Text) = 0 Then
			CarregaOrganogramaCarga()
			mskcdOrganogramaCarga.Refresh()
		End If
	
		' Only the first line of CPVB01.SEQ and of CPVB11.SEQ is read here; both carry the
		' category mask.
		VBLibrary.VB6FileMethods.FileOpen6(1, txtdsCaminho.Text & "\CPVB01.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		vlOld = VBLibrary.VB6FileMethods.FileLineInput6(1)
		VBLibrary.VB6FileMethods.FileClose6(1)

		VBLibrary.VB6FileMethods.FileOpen6(1, txtdsCaminho.Text & "\CPVB11.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		vlOld2013 = VBLibrary.VB6FileMethods.FileLineInput6(1)
		VBLibrary.VB6FileMethods.FileClose6(1)

		' A mismatch between the two first lines only blocks the import for exercises from 2013
		' on.
		If Trim(vlOld) <> Trim(vlOld2013) Then
			If Year(CDate(msknrAnoExercicio.FormattedText)) >= 2013 Then
				supSMsgBox("Os Arquivos CPVB01 e CPVB11 não contém no Primeiro registro a mesma informação da máscara da Categoria Econômica.", MsgBoxStyle.Exclamation)
				Exit Sub
			End If
		End If

		' Rejected when the line has a "#" and its first "\" sits at position 102 or later,
		' meaning 101 or more characters come before it.
		If InStr(vlOld, "#") > 0 And InStr(vlOld, "\") > 101 Then
			supSMsgBox("O tamanho da máscara da Categoria Econômica não pode ser maior que 100.", MsgBoxStyle.Exclamation)
			Exit Sub
		End If

		'verifica parametrização das categorias econômicas
		glbSQL = "Select * from ICTipo where nrAnoExercicio = " & VBLibrary.VB6Methods.Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0) & " AND nrMesExercicio = " & VBLibrary.VB6Methods.Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then Exit Sub

		' A row in ICTipo for the exercise month is required, and inMascaraOK must be set.
		If Not glbSnapShot.EOF Then
			If Not glbSnapShot("inMascaraOK").Value Then
				supSMsgBox("Falta Gravar a Parametrização da Categoria Econômica.", MsgBoxStyle.Exclamation)
				glbSnapShot.Close()
				Exit Sub
			Else
				' Compares the CPVB11 first line, without its last two characters and trimmed, to
				' the saved mask.
				If Trim(Mid(vlOld2013, 1, VBLibrary.VB6Methods.Len6(vlOld2013) - 2)) <> glbSnapShot("dsMascaraCatEconomica").Value Then
					If Year(CDate(msknrAnoExercicio.FormattedText)) >= 2013 Then
						supSMsgBox("A máscara da Categoria Econômica foi alterada. Ajuste a Parametrização da Categoria Econômica para uma nova importação.", MsgBoxStyle.Exclamation)
						glbSnapShot.Close()

						' Clears inMascaraOK and stores the new mask, so every import is refused
						' until the parametrization is saved again.
						glbSQL = "Update ICTipo set inMascaraOK = 0"
						glbSQL = glbSQL & ", dsMascaraCatEconomica = '" & Replace(Trim(Mid(vlOld2013, 1, VBLibrary.VB6Methods.Len6(vlOld2013) - 2)), "'", "''") & "'"
						glbSQL = glbSQL & " where nrAnoExercicio = " & VBLibrary.VB6Methods.Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
						glbSQL = glbSQL & " AND nrMesExercicio = " & VBLibrary.VB6Methods.Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)

						If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then Exit Sub
						Exit Sub
					End If
				End If
			End If
		Else
			supSMsgBox("Mês e Ano do exercício não encontrado.", MsgBoxStyle.Exclamation)
			glbSnapShot.Close()
			Exit Sub
		End If

		glbSnapShot.Close()

		' A leading "#" selects the post-2012 layout, which runs only if VerificaArquivo finds no
		' duplicates.
		If Mid(vlOld, 1, 1) = "#" Then
			If Not VerificaArquivo() Then
				supSMsgBox("Problemas na Importação. Verifique.", MsgBoxStyle.Exclamation)
			Else
				ImportacaoArquivosLayoutApos2012()
			End If
		Else
			ImportacaoArquivosLayoutAte2012()
		End If

	End Sub

	''' <summary>
	''' Returns True when CPVB01.SEQ has no repeated category. Otherwise it writes CriticaIC.txt
	''' listing each repeat with its file line number, shows it, and returns False.
	''' </summary>
	Private Function VerificaArquivo()
		Dim vliContador As Short
		Dim vldLinha As Double
		Dim vlAchou As Boolean
		Dim vlLinha10 As String
		Dim vliArquivo As Short
		Dim vliArquivoCritica As Short
		Dim vlArray() As String
		Dim vlArray1() As String
		Dim vlParam1 As String
		Dim vlParam As String
		Dim vlSQL As String
		Dim vlCategoria As String


		VerificaArquivo = False
		' Slot 0 is a placeholder, so UBound equals the number of entries collected.
		ReDim ArrayCPVB01(0)
		ReDim ArrayDesprezados(0)
		vlCategoria = ""

		'Pegar a máscara da Categoria econômica
		VBLibrary.VB6FileMethods.FileOpen6(1, txtdsCaminho.Text & "\CPVB01.SEQ", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		vlLinha10 = VBLibrary.VB6FileMethods.FileLineInput6(1)
		' Saves the mask globally with the dots and "\&" separators removed.
		glbMascaraCE = Replace(Replace(Mid(vlLinha10, 1), ".", ""), "\&", "")
		vlParam = Replace(vlLinha10, "\&", "")
		vldLinha = 1
		While Not VBLibrary.VB6FileMethods.EOF6(1)
			vlLinha10 = VBLibrary.VB6FileMethods.FileLineInput6(1)
			vldLinha = vldLinha + 1
			' The category is the first "\&"-separated field of each line.
			vlArray = VBLibrary.VB6Methods.Split6(vlLinha10, "\&", -1, CompareMethod.Binary)
			vlArray1 = VBLibrary.VB6Methods.Split6(vlCategoria, ".", -1, CompareMethod.Binary)
			' Set to "True" when the category starts with one of the dot-separated pieces of
			' vlCategoria, and left "False" otherwise.
			glbParametro1 = "False"
			For vliContador = 0 To VBLibrary.VB6ArrayMethods.UBound6(vlArray1, 1)
				If vlArray1(vliContador) = Mid(vlArray(0), 1, VBLibrary.VB6Methods.Len6(vlArray1(vliContador))) Then
					glbParametro1 = "True"
					Exit For
				End If
			Next
			vlAchou = False
			For vliContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayCPVB01, 1)
				If ArrayCPVB01(vliContador).Categoria = vlArray(0) Then
					vlAchou = True
					Exit For
				End If
			Next
			If vlAchou Then
				ReDim Preserve ArrayDesprezados(VBLibrary.VB6ArrayMethods.UBound6(ArrayDesprezados, 1) + 1)
				ArrayDesprezados(VBLibrary.VB6ArrayMethods.UBound6(ArrayDesprezados, 1)).Tipo = "1"
				ArrayDesprezados(VBLibrary.VB6ArrayMethods.UBound6(ArrayDesprezados, 1)).Categoria = vlArray(0)
				ArrayDesprezados(VBLibrary.VB6ArrayMethods.UBound6(ArrayDesprezados, 1)).Linha = vldLinha
			Else
				ReDim Preserve ArrayCPVB01(VBLibrary.VB6ArrayMethods.UBound6(ArrayCPVB01, 1) + 1)
				ArrayCPVB01(VBLibrary.VB6ArrayMethods.UBound6(ArrayCPVB01, 1)).Tipo = "1"
				ArrayCPVB01(VBLibrary.VB6ArrayMethods.UBound6(ArrayCPVB01, 1)).Categoria = vlArray(0)
				ArrayCPVB01(VBLibrary.VB6ArrayMethods.UBound6(ArrayCPVB01, 1)).Linha = vldLinha
			End If
		End While
		VBLibrary.VB6FileMethods.FileClose6(1)
		On Error GoTo 0
		If VBLibrary.VB6ArrayMethods.UBound6(ArrayDesprezados, 1) > 0 Then
			VerificaArquivo = False
			vliArquivoCritica = VBLibrary.VB6FileMethods.FreeFile6(0)
			' OpenMode.Output replaces any earlier report.
			VBLibrary.VB6FileMethods.FileOpen6(vliArquivoCritica, RetornaDiretorioEmpresa() & "\CriticaIC.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
			VBLibrary.VB6FileMethods.FilePrintLine6(vliArquivoCritica, "Criticas de importação do arquivo CPVB01.SEQ")
			VBLibrary.VB6FileMethods.FilePrintLine6(vliArquivoCritica, "-----------------------------------------------------")
			VBLibrary.VB6FileMethods.FilePrintLine6(vliArquivoCritica, "Linha    Categoria       Observação")
			VBLibrary.VB6FileMethods.FilePrintLine6(vliArquivoCritica, "-----------------------------------------------------")
			For vliContador = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayDesprezados, 1)
				VBLibrary.VB6FileMethods.FilePrintLine6(vliArquivoCritica, ArrayDesprezados(vliContador).Linha & "       " & ArrayDesprezados(vliContador).Categoria & "    Duplicada no arquivo")

			Next
			VBLibrary.VB6FileMethods.FileClose6(vliArquivoCritica)

			supSMsgBox("Existe inconsistência no Arquivo " & RetornaDiretorioGPG() & "\CriticaIC.txt.", MsgBoxStyle.Exclamation)
			supVisualizacaoRelatorio(True, RetornaDiretorioEmpresa() & "\CriticaIC.txt")
		Else
			VerificaArquivo = True
		End If
		' Both arrays are emptied, so nothing carries over to the next call.
		ReDim ArrayCPVB01(0)
		ReDim ArrayDesprezados(0)
	End Function

End Class
