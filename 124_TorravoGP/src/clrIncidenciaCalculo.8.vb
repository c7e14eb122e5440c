' Builds an incidence formula for the verba in mskcdVerba from the positive and negative incidence
' lists and stores it in that verba's arrayVerbaSequencia entry. Verifica_Loop_Verba also
' recomputes the verba's calculation sequence, follows the pending verbas and logs them to
' Incidencia.txt. Both formula builders use the same format: a leading "&", one signed token per
' list item, then a closing "#". VerificaDescricaoIncidencia turns hyphens in a description into
' spaces.
Imports SULibrary
Imports SUControls
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrIncidenciaCalculo
    Inherits SUControlador
	
	Private Function Verifica_Loop_Verba(ByVal PVerba As Object) As Short
		' File number 1 stays open through the whole function and is closed only at the end, after
		' the pending-verba table is written.
		FileOpen6(1, App6.Path & "\Incidencia.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		FilePrintLine6(1, "Incidência: " & mskcdIncidenciaCalculo.Text & " Descrição: " & txtdsIncidenciaCalculo.Text)
		
		If supAmbienteDesktop() Then pnlAviso.Caption = "Aguarde... Verificando Sequência de Cálculo."
		' Zero is only the default; the real return value comes from Loop_Verba_Pendente_Work
		' below.
		Verifica_Loop_Verba = 0
		Call CarregaVerba()
		
		Dim locIndiceLista As Short
		Dim SinalResult As String
		SinalResult = "& "
		
		Dim DescVerba As String
		DescVerba = ""
		
		Dim SinalMedia As String
		
		' Verifica Verbas Positivas
		For locIndiceLista = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
			' The first two characters of the item pick a two-digit suffix; any prefix other than
			' the seven listed becomes "00 ".
			Select Case Mid(lstVerbaIncidenciaPositivo.List(locIndiceLista), 1, 2)
				Case "81"
					SinalMedia = "81 "
				Case "91"
					SinalMedia = "91 "
				Case "82"
					SinalMedia = "82 "
				Case "92"
					SinalMedia = "92 "
				Case "93"
					SinalMedia = "93 "
				Case "94"
					SinalMedia = "94 "
				Case "95"
					SinalMedia = "95 "
				Case Else
					SinalMedia = "00 "
			End Select
			' The tag comes from cboValor, not from the item, so every token in one call carries
			' the same VM, VI, QM or QI; a ListIndex of -1 falls through to QI.
			If cboValor.ListIndex = 0 Then
				DescVerba = " VM"
			ElseIf cboValor.ListIndex = 1 Then 
				DescVerba = " VI"
			ElseIf cboValor.ListIndex = 2 Then 
				DescVerba = " QM"
			Else
				DescVerba = " QI"
			End If
			' The last four characters of the item are taken as the verba code, zero-padded; e.g.
			' item "81 ... 0123" with ListIndex 0 appends "+ VM012381 ".
			SinalResult = SinalResult & "+" & DescVerba & Format6(Trim(Mid(lstVerbaIncidenciaPositivo.List(locIndiceLista), Len6(lstVerbaIncidenciaPositivo.List(locIndiceLista)) - 3, 4)), "0000", 0, 0) & SinalMedia
		Next 
		
		' Verifica Verbas Negativas
		For locIndiceLista = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
			Select Case Mid(lstVerbaIncidenciaNegativo.List(locIndiceLista), 1, 2)
				Case "81"
					SinalMedia = "81 "
				Case "91"
					SinalMedia = "91 "
				Case "82"
					SinalMedia = "82 "
				Case "92"
					SinalMedia = "92 "
				Case "93"
					SinalMedia = "93 "
				Case "94"
					SinalMedia = "94 "
				Case "95"
					SinalMedia = "95 "
				Case Else
					SinalMedia = "00 "
			End Select
			If cboValor.ListIndex = 0 Then
				DescVerba = " VM"
			ElseIf cboValor.ListIndex = 1 Then 
				DescVerba = " VI"
			ElseIf cboValor.ListIndex = 2 Then 
				DescVerba = " QM"
			Else
				DescVerba = " QI"
			End If
			SinalResult = SinalResult & "-" & DescVerba & Format6(Trim(Mid(lstVerbaIncidenciaNegativo.List(locIndiceLista), Len6(lstVerbaIncidenciaNegativo.List(locIndiceLista)) - 3, 4)), "0000", 0, 0) & SinalMedia
		Next 
		' Trim drops the last token's trailing space before " #" closes the formula; with both
		' lists empty the result is "& #".
		SinalResult = Trim(SinalResult) & " #"
		arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).dsFormula = SinalResult
		' locFormula is read into CdFormula only after SubstituiVerbaMediaFormula has run, so
		' these two lines must keep this order.
		Call SubstituiVerbaMediaFormula()
		arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).CdFormula = locFormula
		Dim SqCalcOld As Short
		' The old sequence is kept so that locAtualiza is raised only when Sequencia_Calculo_Work
		' yields a different value.
		SqCalcOld = arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo
		arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo = Sequencia_Calculo_Work()
		If SqCalcOld <> arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo Then locAtualiza = True
		arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).inMovimentou = True
		locIndice = 0
		
		' locVerbaPendente is reset to one zero-code sentinel at index 0; the log loop below
		' starts at 1, so the sentinel is never printed.
		Call Redim6(locVerbaPendente, 0, 0)
		locVerbaPendente(0).cdVerba = 0
		locVerbaPendente(0).CdFormula = 0
		locVerbaPendente(0).InAlterouSequencia.Value = "S"
		' The current verba, with its new sequence, seeds the pending list before
		' Loop_Verba_Pendente_Work produces the return value.
		Call Verba_Pendente_Work(CShort(mskcdVerba.Text), arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).SqCalculo, 0)
		Verifica_Loop_Verba = Loop_Verba_Pendente_Work()
        FilePrintLine6(1, " ")
		FilePrintLine6(1, " Origem  Sequencia  Pendente   Sequencia   Fórmula  Movimentou")
		For locIndice = 1 To UBound6(locVerbaPendente, 1)
			' Each row shows the origin verba and its sequence, the pending verba and its
			' sequence, the formula code and the InAlterouSequencia flag.
			FilePrintLine6(1, Format6(locVerbaPendente(locIndice).cdverbaOrigem, "@@@@@@@", 0, 0) & "    " & Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(locIndice).cdverbaOrigem).Apontador).SqCalculo, "@@@@@@@", 0, 0) & "   " & Format6(locVerbaPendente(locIndice).cdVerba, "@@@@@@@", 0, 0) & "    " & Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(locIndice).cdVerba).Apontador).SqCalculo, "@@@@@@@@", 0, 0) & "   " & Format6(locVerbaPendente(locIndice).CdFormula, "@@@@@@@", 0, 0) & "      " & locVerbaPendente(locIndice).InAlterouSequencia.Value)
		Next 
        FileClose6(1)
	End Function
	
	''' <summary>
	''' Rebuilds the same formula string as Verifica_Loop_Verba from the two lists and cboValor,
	''' without recalculating the sequence or writing the log.
	''' </summary>
	Public Sub RecuperaFormula()
		Dim locIndice As Short
		Dim SinalResult As String
		SinalResult = "& "
		
		Dim DescVerba As String
		DescVerba = ""
		
		Dim SinalMedia As String
		
		' Verifica Verbas Positivas
		For locIndice = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
			Select Case Mid(lstVerbaIncidenciaPositivo.List(locIndice), 1, 2)
				Case "81"
					SinalMedia = "81 "
				Case "91"
					SinalMedia = "91 "
				Case "82"
					SinalMedia = "82 "
				Case "92"
					SinalMedia = "92 "
				Case "93"
					SinalMedia = "93 "
				Case "94"
					SinalMedia = "94 "
				Case "95"
					SinalMedia = "95 "
				Case Else
					SinalMedia = "00 "
			End Select
			If cboValor.ListIndex = 0 Then
				DescVerba = " VM"
			ElseIf cboValor.ListIndex = 1 Then 
				DescVerba = " VI"
			ElseIf cboValor.ListIndex = 2 Then 
				DescVerba = " QM"
			Else
				DescVerba = " QI"
			End If
			SinalResult = SinalResult & "+" & DescVerba & Format6(Trim(Mid(lstVerbaIncidenciaPositivo.List(locIndice), Len6(lstVerbaIncidenciaPositivo.List(locIndice)) - 3, 4)), "0000", 0, 0) & SinalMedia
		Next 
		
		' Verifica Verbas Negativas
		For locIndice = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
			Select Case Mid(lstVerbaIncidenciaNegativo.List(locIndice), 1, 2)
				Case "81"
					SinalMedia = "81 "
				Case "91"
					SinalMedia = "91 "
				Case "82"
					SinalMedia = "82 "
				Case "92"
					SinalMedia = "92 "
				Case "93"
					SinalMedia = "93 "
				Case "94"
					SinalMedia = "94 "
				Case "95"
					SinalMedia = "95 "
				Case Else
					SinalMedia = "00 "
			End Select
			If cboValor.ListIndex = 0 Then
				DescVerba = " VM"
			ElseIf cboValor.ListIndex = 1 Then 
				DescVerba = " VI"
			ElseIf cboValor.ListIndex = 2 Then 
				DescVerba = " QM"
			Else
				DescVerba = " QI"
			End If
			SinalResult = SinalResult & "-" & DescVerba & Format6(Trim(Mid(lstVerbaIncidenciaNegativo.List(locIndice), Len6(lstVerbaIncidenciaNegativo.List(locIndice)) - 3, 4)), "0000", 0, 0) & SinalMedia
		Next 
		SinalResult = Trim(SinalResult) & " #"
		' Only dsFormula is replaced here; CdFormula, SqCalculo, inMovimentou and the log file are
		' left as they were.
		arrayVerbaSequencia(arrayVerbaApontador(mskcdVerba.Text).Apontador).dsFormula = SinalResult
	End Sub
	
	Private Function VerificaDescricaoIncidencia(ByVal PdsIncidencia As Object) As String
		
		Dim locDescricaoIncidencia As String
		Dim locPosicao As Short
		
		locDescricaoIncidencia = ""
		' Without a hyphen the input is returned unchanged; otherwise each hyphen becomes one
		' space, so "A-B" yields "A B" and the length is kept.
		If InStr(PdsIncidencia, "-") > 0 Then
			locDescricaoIncidencia = ""
			For locPosicao = 1 To Len6(PdsIncidencia)
				If Mid(PdsIncidencia, locPosicao, 1) = "-" Then
					locDescricaoIncidencia = locDescricaoIncidencia & " "
				Else
					locDescricaoIncidencia = locDescricaoIncidencia & Mid(PdsIncidencia, locPosicao, 1)
				End If
			Next 
		Else
			locDescricaoIncidencia = PdsIncidencia
		End If
		VerificaDescricaoIncidencia = locDescricaoIncidencia
	End Function
	
End Class
