' Provides first, next and last navigation over the ImportacaoOrigem formatting rows of the table
' chosen in cboTabela, plus text helpers used during conversion. Each navigation click builds
' glbSQL, opens it into the shared snpWork snapshot, puts the chosen cdFormatacao into
' mskcdFormatacao and only then calls LeituraFormatacao, which reads from that code.
' ConverteCaracteresEspeciais rewrites the shared locRegistro in place, ConverteNome30 abbreviates
' a name to fit 30 characters, and excluilinha removes two time-related fields from the shared
' TabTabelaDBArquivo field list.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Partial Public Class clrImportacaoConv
	Inherits SULibrary.SUControlador
	
	Public WithEvents cmdPrimeiraFormatacao As SUControls.ISUCommandButton
	Public WithEvents cmdProximaFormatacao As SUControls.ISUCommandButton
	Public WithEvents cmdUltimaFormatacao As SUControls.ISUCommandButton
	
    Public Sub cmdPrimeiraFormatacao_Click()
		
		' Runtime errors jump to fim and are passed to supTrataErro with this method's name.
		On Error GoTo fim
		
		cmdPrimeiraFormatacao.Enabled = False
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' The table code is the numeric value of the first three characters of the combo text, so
		' "012 - X" gives 12 and a non-numeric prefix gives 0.
		glbSQL = "SELECT * from ImportacaoOrigem where cdTabela = " & CStr(Val(Mid(cboTabela.Text, 1, 3))) & " order by CdFormatacao "
		
		' A failed open and an empty result are handled alike: warn, restore the pointer and
		' re-enable the button before leaving.
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tdSnapshot, glbPlataforma, snpWork) Then
			supSMsgBox("Tabela vazia.", vbExclamation)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdPrimeiraFormatacao.Enabled = True
			Exit Sub
		End If
		
		If snpWork.EOF Then
			supSMsgBox("Tabela vazia.", vbExclamation)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdPrimeiraFormatacao.Enabled = True
			Exit Sub
		End If
		
		
		' Ascending order makes the first row the lowest formatting code.
		mskcdFormatacao.Text = snpWork("cdFormatacao").Value
		
		Y = LeituraFormatacao()
		cmdPrimeiraFormatacao.Enabled = True
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
fim: 
		supTrataErro(Err,  _
			"clrImportacaoConv.cmdPrimeiraFormatacao_Click")
	End Sub
	
	Public Sub cmdPrimeiraFormatacao_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
		
		On Error GoTo fim
		
		MouseMove(cmdPrimeiraFormatacao, Button)
		
		Exit Sub
		
fim: 
		supTrataErro(Err,  _
			"clrImportacaoConv.cmdPrimeiraFormatacao_MouseMove")
	End Sub
	
    Public Sub cmdProximaFormatacao_Click()
		
		On Error GoTo fim
		
		cmdProximaFormatacao.Enabled = False
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' The filter includes the current code (>=), so when that code exists it is the first row
		' and MoveNext steps to the following one; with codes 3, 5, 8 and current 5 the rows are 5
		' and 8 and the result is 8.
		glbSQL = "SELECT * from ImportacaoOrigem WHERE cdTabela = " & CStr(Val(Mid(cboTabela.Text, 1, 3))) & " and CdFormatacao >= " & CStr(Val(mskcdFormatacao.Text)) & " order by CdFormatacao"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tdSnapshot, glbPlataforma, snpWork) Then
			supSMsgBox("Tabela vazia.", vbExclamation)
			supVoltaCampo(mskcdFormatacao)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdProximaFormatacao.Enabled = True
			Exit Sub
		End If
		
		If snpWork.EOF Then
			supSMsgBox("Tabela vazia.", vbExclamation)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdProximaFormatacao.Enabled = True
			Exit Sub
		End If
		
		
		' An empty code field gives Val 0, so every row is returned and the first one is kept.
		If mskcdFormatacao.Text = "" Then
			snpWork.MoveFirst()
		Else
			snpWork.MoveNext()
		End If
		' On the last code MoveNext runs past the end; moving back to the last row keeps the
		' current code, e.g. current 8 yields only row 8 and stays on 8.
		If snpWork.EOF = True Then
			snpWork.MoveLast(0)
		End If
		
		mskcdFormatacao.Text = snpWork("cdFormatacao").Value
		
		Y = LeituraFormatacao()
		
		cmdProximaFormatacao.Enabled = True
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
fim: 
		supTrataErro(Err,  _
			"clrImportacaoConv.cmdProximaFormatacao_Click")
	End Sub
	
	Public Sub cmdProximaFormatacao_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
		
		On Error GoTo fim
		
		MouseMove(cmdProximaFormatacao, Button)
		
		Exit Sub
		
fim: 
		supTrataErro(Err,  _
			"clrImportacaoConv.cmdProximaFormatacao_MouseMove")
	End Sub
	
    Public Sub cmdUltimaFormatacao_Click()
		
		On Error GoTo fim
		
		cmdUltimaFormatacao.Enabled = False
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		' Descending order makes the first row the highest formatting code.
		glbSQL = "SELECT * from ImportacaoOrigem where cdTabela = " & CStr(Val(Mid(cboTabela.Text, 1, 3))) & " order by CdFormatacao DESC"
		
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tdSnapshot, glbPlataforma, snpWork) Then
			supSMsgBox("Tabela vazia.", vbExclamation)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdUltimaFormatacao.Enabled = True
			Exit Sub
		End If
		
		If snpWork.EOF Then
			supSMsgBox("Tabela vazia.", vbExclamation)
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdUltimaFormatacao.Enabled = True
			Exit Sub
		End If
		
		mskcdFormatacao.Text = snpWork("cdFormatacao").Value
		
		Y = LeituraFormatacao()
		
		cmdUltimaFormatacao.Enabled = True
		
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Exit Sub
		
fim: 
		supTrataErro(Err,  _
			"clrImportacaoConv.cmdUltimaFormatacao_Click")
	End Sub
	
	Public Sub cmdUltimaFormatacao_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
		
		On Error GoTo fim
		
		MouseMove(cmdUltimaFormatacao, Button)
		
		Exit Sub
		
fim: 
		supTrataErro(Err,  _
			"clrImportacaoConv.cmdUltimaFormatacao_MouseMove")
	End Sub
	
	
	''' <summary>
	''' Scans locRegistro one character at a time, mapping accented Latin letters to plain ones, º
	''' and ª to o and a, and "|" to "ç", keeping printable ASCII and turning anything else into a
	''' space, so the length of the record never changes.
	''' </summary>
	Private Sub ConverteCaracteresEspeciais()
		Dim letraAtual As String = "", NovoRegistro As String = ""
		
		Dim posicao As Short
		
		For posicao = 1 To Len6(locRegistro)
			letraAtual = Mid(locRegistro, posicao, 1)
			Select Case letraAtual
				Case "á", "à", "â", "ä", "ã"
					letraAtual = "a"
				Case "Á", "À", "Â", "Ä", "Ã"
					letraAtual = "A"
					
				Case "é", "è", "ê", "ë"
					letraAtual = "e"
				Case "É", "È", "Ê", "Ë"
					letraAtual = "E"
					
				Case "í", "ì", "î", "ï"
					letraAtual = "i"
				Case "Í", "Ì", "Î", "Ï"
					letraAtual = "I"
					
				Case "ó", "ò", "ô", "ö", "õ"
					letraAtual = "o"
				Case "Ó", "Ò", "Ô", "Ö", "Õ"
					letraAtual = "O"
					
				Case "ú", "ù", "û", "ü"
					letraAtual = "u"
				Case "Ú", "Ù", "Û", "Ü"
					letraAtual = "U"
					
				Case "ý", "ÿ"
					letraAtual = "y"
				Case "Ý"
					letraAtual = "Y"
					
				Case "ç"
					letraAtual = "c"
				Case "Ç"
					letraAtual = "C"
					
				Case "ñ"
					letraAtual = "n"
				Case "Ñ"
					letraAtual = "N"
					
				Case "º"
					letraAtual = "o"
				Case "ª"
					letraAtual = "a"
					
				Case "|"
					letraAtual = "ç"
				Case Else
					' The empty branch keeps characters 32 to 126 unchanged; control characters
					' and unmapped non-ASCII characters become a space.
					If Asc(letraAtual) > 31 And Asc(letraAtual) < 127 Then
					Else
						letraAtual = " "
					End If
			End Select
			NovoRegistro = NovoRegistro & letraAtual
		Next posicao 
		locRegistro = NovoRegistro
		
	End Sub
	
	'Função que abrevia o nome nos moldes do convênio de saúde.
	'Entrada de dados: Nome que será convertido
	'Saída de Dados: Nome Convertido
    Private Function ConverteNome30(ByVal Pnome As Object) As String
		Dim nome, nome1, nome2 As String
		
		nome = Trim(Pnome)
		nome1 = ""
		nome2 = ""
		
		' A single word is cut to 30 characters and gets a closing quote unless its 30th character
		' already is one, so a 40-letter word returns 31 characters.
		If InStr(nome, " ") = 0 Then
			If Mid(nome, 30, 1) = """" Then
				ConverteNome30 = Mid(nome, 1, 30)
			Else
				ConverteNome30 = Mid(nome, 1, 30) & """"
			End If
			Exit Function
		End If
		
		' A name of 30 characters or less is kept whole.
		If Len6(nome) <= 30 Then
			nome1 = nome
		Else
			' Keeps the first word with its trailing space, then each pass reduces the next word
			' to its initial plus ". " until the rest fits; with words of 5, 9, 3, 6 and 8 letters
			' (35 characters) one pass gives 9 + 19 = 28 characters.
			nome1 = Mid(nome, 1, InStr(nome, " "))
			nome2 = Mid(nome, InStr(nome, " ") + 1, Len6(nome) - InStr(nome, " "))
			
			Do 
				If nome1 <> "" Then
					nome1 = nome1 & Mid(nome2, 1, 1) & ". "
				End If
				nome2 = Mid(nome2, InStr(nome2, " ") + 1, Len6(nome2) - InStr(nome2, " "))
				
				' When only one word is left it is also cut to its initial and the loop ends
				' whatever the length.
				If InStr(nome2, " ") = 0 Then
					nome2 = Mid(nome2, 1, 1) & "."
					Exit Do
				End If
			Loop While Len6(nome1) + Len6(nome2) > 30
		End If
		
		nome = nome1 & nome2
		
		' The result always ends with a closing quote, added only when not already present.
		If Mid(nome, Len6(nome), 1) <> """" Then
			nome = nome & """"
		End If
		
		ConverteNome30 = nome
		
	End Function
	
	Private Sub excluilinha()
		
		Dim x As Short
		' aux starts with one element at index 0 that is never filled, since kept fields are
		' appended from index 1.
		Dim aux(0) As glbCamposTabela
		
		For x = 0 To UBound6(TabTabelaDBArquivo, 1)
			
			' Field names are compared trimmed and lower-cased, so any casing of intemposervico or
			' infaixatempo is dropped.
			If LCase(Trim(TabTabelaDBArquivo(x).nmCampo)) <> "intemposervico" And LCase(Trim(TabTabelaDBArquivo(x).nmCampo)) <> "infaixatempo" Then
				ReDim Preserve aux(UBound6(aux, 1) + 1)
				aux(UBound6(aux, 1)).nmCampo = TabTabelaDBArquivo(x).nmCampo
				aux(UBound6(aux, 1)).cdCampo = TabTabelaDBArquivo(x).cdCampo
				aux(UBound6(aux, 1)).nmCampoTraduzido = TabTabelaDBArquivo(x).nmCampoTraduzido
				aux(UBound6(aux, 1)).tpCampo = TabTabelaDBArquivo(x).tpCampo
				aux(UBound6(aux, 1)).nrCampoIntegracao = TabTabelaDBArquivo(x).nrCampoIntegracao
				aux(UBound6(aux, 1)).inPosicaoInicial = TabTabelaDBArquivo(x).inPosicaoInicial
				aux(UBound6(aux, 1)).inQtdadeBytes = TabTabelaDBArquivo(x).inQtdadeBytes
				aux(UBound6(aux, 1)).dsConteudoInformado = TabTabelaDBArquivo(x).dsConteudoInformado
				aux(UBound6(aux, 1)).dsConteudoCampo = TabTabelaDBArquivo(x).dsConteudoCampo
			End If
		Next x
		
		' ReDim without Preserve empties the shared array before the kept fields are copied back,
		' leaving a default entry at index 0 ahead of them.
		ReDim TabTabelaDBArquivo(UBound6(aux, 1))
		
		For x = 0 To UBound6(aux, 1)
			ReDim Preserve aux(UBound6(aux, 1) + 1)
			TabTabelaDBArquivo(x).nmCampo = aux(x).nmCampo
			TabTabelaDBArquivo(x).cdCampo = aux(x).cdCampo
			TabTabelaDBArquivo(x).nmCampoTraduzido = aux(x).nmCampoTraduzido
			TabTabelaDBArquivo(x).tpCampo = aux(x).tpCampo
			TabTabelaDBArquivo(x).nrCampoIntegracao = aux(x).nrCampoIntegracao
			TabTabelaDBArquivo(x).inPosicaoInicial = aux(x).inPosicaoInicial
			TabTabelaDBArquivo(x).inQtdadeBytes = aux(x).inQtdadeBytes
			TabTabelaDBArquivo(x).dsConteudoInformado = aux(x).dsConteudoInformado
			TabTabelaDBArquivo(x).dsConteudoCampo = aux(x).dsConteudoCampo
		Next x
		
	End Sub
	
End Class
