' Writes the union-contribution block of one fixed-width RAIS detail record held in glfdetalhe.
' There are five contributions: two associative, the union dues, the assistance one and the
' confederative one. Each gets a 14-digit CNPJ followed by an 8-digit value in cents, and the
' block ends with the worker's 7-digit municipality code at 496. Each value comes from snpAcerto
' when glfInAcerto is set, otherwise from snpWk. A CNPJ is filled only when that value qualifies,
' looked up through the glfAssociativa table and the Sindicato table. The five blocks share one
' flag and differ only in fields, offsets and lookup column.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum

Partial Public Class clrGeracaoRais
	Inherits SULibrary.SUControlador

	'Registros para a geracao do arquivo RAIS

	Private Sub MontaDadosSindicatos()

		' Used as a Boolean: True stored in a Short is -1, so "msgErro = True" tests that same
		' value, and 0 means the contribution does not qualify.
		Dim msgErro As Short
		Dim i As Short

		' Cleared so a CNPJ from the previous record is never reused; a contribution that does not
		' qualify writes 14 zeros.
		glfnrCGCAssociativa1 = 0
		glfnrCGCAssociativa2 = 0
		glfnrCGCSindical = 0
		glfnrCGCAssistencial = 0
		glfnrCGCConfederativa = 0

		msgErro = 0

		' In adjustment mode the value is written even when zero, and any positive value qualifies
		' without the month check.
		If glfInAcerto Then
			' Multiplying by 100 gives whole cents in 8 digits, for example 12.34 becomes
			' "00001234".
			Mid(glfdetalhe, 400, 8) = Format6(CObj(snpAcerto.Fields("VlContAssociativa1").Value) * 100, "00000000", 0, 0)

			If snpAcerto.Fields("VlContAssociativa1").Value > 0 Then
				msgErro = True
			End If
		Else
			' In normal mode a positive value qualifies only if the month it starts in falls to
			' this record.
			If snpWk.Fields("VlContAssociativa1").Value > 0 Then
				If glfTransferido = 1 Then
					' For a transferred worker campo11 holds one 3-character branch code per
					' month, month m starting at position m*3-2. For month 4 that is characters 10
					' to 12, and the value counts only when that code equals this record's
					' cdFilial.
					If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (snpWk.Fields("MesIniAssociativa1").Value * 3) - 2, 3)) = snpRAIS.Fields("cdFilial").Value Then msgErro = True
				ElseIf snpWk.Fields("MesIniAssociativa1").Value >= VB.Month(CDate(glfDtInicioTrab)) And snpWk.Fields("MesIniAssociativa1").Value <= VB.Month(CDate(glfdtFimTrab)) Then 
					msgErro = True
				End If
			End If
			' A value that does not qualify is written as zeros rather than left over from a
			' previous record.
			If msgErro = True Then
				Mid(glfdetalhe, 400, 8) = Format6(CObj(snpWk.Fields("VlContAssociativa1").Value) * 100, "00000000", 0, 0)
			Else
				Mid(glfdetalhe, 400, 8) = "00000000"
			End If
		End If

		If msgErro = True Then
			' Scanning stops at the first row with an empty campo1; a row for this branch or for
			' branch "0" (any branch) ends it.
			For i = 1 To UBound6(glfAssociativa, 1)
				If glfAssociativa(i).campo1 = "" Then
					Exit For
				End If
				If glfAssociativa(i).campo1 = snpRAIS.Fields("cdFilial").Value Or glfAssociativa(i).campo1 = "0" Then
					' Val turns the looked-up CNPJ text into a number, so a failed lookup leaves
					' 0.
					glfnrCGCAssociativa1 = Val(BuscaDescricao("Sindicato", glfAssociativa(i).campo2, "CdSindicato", "NrCgc", ""))
					Exit For
				End If
			Next 
		End If
		Mid(glfdetalhe, 386, 14) = Format6(glfnrCGCAssociativa1, "00000000000000", 0, 0)

		msgErro = 0
		If glfInAcerto Then
			Mid(glfdetalhe, 422, 8) = Format6(CObj(snpAcerto.Fields("VlContAssociativa2").Value) * 100, "00000000", 0, 0)

			If snpAcerto.Fields("VlContAssociativa2").Value > 0 Then
				msgErro = True
			End If
		Else
			If snpWk.Fields("VlContAssociativa2").Value > 0 Then
				If glfTransferido = 1 Then
					If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (snpWk.Fields("MesIniAssociativa2").Value * 3) - 2, 3)) = snpRAIS.Fields("cdFilial").Value Then msgErro = True
				ElseIf snpWk.Fields("MesIniAssociativa2").Value >= VB.Month(CDate(glfDtInicioTrab)) And snpWk.Fields("MesIniAssociativa2").Value <= VB.Month(CDate(glfdtFimTrab)) Then 
					msgErro = True
				End If
			End If
			If msgErro = True Then
				Mid(glfdetalhe, 422, 8) = Format6(CObj(snpWk.Fields("VlContAssociativa2").Value) * 100, "00000000", 0, 0)
			Else
				Mid(glfdetalhe, 422, 8) = "00000000"
			End If
		End If

		If msgErro = True Then
			For i = 1 To UBound6(glfAssociativa, 1)
				If glfAssociativa(i).campo1 = "" Then
					Exit For
				End If
				If glfAssociativa(i).campo1 = snpRAIS.Fields("cdFilial").Value Or glfAssociativa(i).campo1 = "0" Then
					glfnrCGCAssociativa2 = Val(BuscaDescricao("Sindicato", glfAssociativa(i).campo3, "CdSindicato", "NrCgc", ""))
					Exit For
				End If
			Next 
		End If
		Mid(glfdetalhe, 408, 14) = Format6(glfnrCGCAssociativa2, "00000000000000", 0, 0)

		msgErro = 0
		' When the first associative block (CNPJ plus value, 22 characters) is all zeros but the
		' second is not, the second is moved into the first slot and its own slot is zeroed. This
		' keeps a single associative contribution in the first position.
		If Mid(glfdetalhe, 386, 22) = String6(22, "0") And Mid(glfdetalhe, 408, 22) <> String6(22, "0") Then
			Mid(glfdetalhe, 386, 22) = Mid(glfdetalhe, 408, 22)
			Mid(glfdetalhe, 408, 22) = String6(22, "0")
		End If

		If glfInAcerto Then
			Mid(glfdetalhe, 444, 8) = Format6(CObj(snpAcerto.Fields("VlContSindical").Value) * 100, "00000000", 0, 0)

			If snpAcerto.Fields("VlContSindical").Value > 0 Then
				msgErro = True
			End If
		Else
			If snpWk.Fields("VlContSindical").Value > 0 Then
				If glfTransferido = 1 Then
					If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (snpWk.Fields("MesIniSindical").Value * 3) - 2, 3)) = snpRAIS.Fields("cdFilial").Value Then msgErro = True
				ElseIf snpWk.Fields("MesIniSindical").Value >= VB.Month(CDate(glfDtInicioTrab)) And snpWk.Fields("MesIniSindical").Value <= VB.Month(CDate(glfdtFimTrab)) Then 
					msgErro = True
				End If
			End If
			If msgErro = True Then
				Mid(glfdetalhe, 444, 8) = Format6(CObj(snpWk.Fields("VlContSindical").Value) * 100, "00000000", 0, 0)
			Else
				Mid(glfdetalhe, 444, 8) = "00000000"
			End If
		End If

		If msgErro = True Then
			For i = 1 To UBound6(glfAssociativa, 1)
				If glfAssociativa(i).campo1 = "" Then
					Exit For
				End If
				If glfAssociativa(i).campo1 = snpRAIS.Fields("cdFilial").Value Or glfAssociativa(i).campo1 = "0" Then
					' Unlike the other four, the union-dues CNPJ comes from the worker's own
					' cdSindicato. A matching glfAssociativa row is still required before the
					' lookup runs.
					glfnrCGCSindical = Val(BuscaDescricao("Sindicato", snpWk.Fields("cdSindicato").Value, "CdSindicato", "NrCgc", ""))
					Exit For
				End If
			Next 
		End If
		Mid(glfdetalhe, 430, 14) = Format6(glfnrCGCSindical, "00000000000000", 0, 0)

		msgErro = 0
		If glfInAcerto Then
			Mid(glfdetalhe, 466, 8) = Format6(CObj(snpAcerto.Fields("VlContAssistencial").Value) * 100, "00000000", 0, 0)

			If snpAcerto.Fields("VlContAssistencial").Value > 0 Then
				msgErro = True
			End If
		Else
			If snpWk.Fields("VlContAssistencial").Value > 0 Then
				If glfTransferido = 1 Then
					If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (snpWk.Fields("MesIniAssistencial").Value * 3) - 2, 3)) = snpRAIS.Fields("cdFilial").Value Then msgErro = True
				ElseIf snpWk.Fields("MesIniAssistencial").Value >= VB.Month(CDate(glfDtInicioTrab)) And snpWk.Fields("MesIniAssistencial").Value <= VB.Month(CDate(glfdtFimTrab)) Then 
					msgErro = True
				End If
			End If
			If msgErro = True Then
				Mid(glfdetalhe, 466, 8) = Format6(CObj(snpWk.Fields("VlContAssistencial").Value) * 100, "00000000", 0, 0)
			Else
				Mid(glfdetalhe, 466, 8) = "00000000"
			End If
		End If

		If msgErro = True Then
			For i = 1 To UBound6(glfAssociativa, 1)
				If glfAssociativa(i).campo1 = "" Then
					Exit For
				End If
				If glfAssociativa(i).campo1 = snpRAIS.Fields("cdFilial").Value Or glfAssociativa(i).campo1 = "0" Then
					glfnrCGCAssistencial = Val(BuscaDescricao("Sindicato", glfAssociativa(i).campo5, "CdSindicato", "NrCgc", ""))
					Exit For
				End If
			Next 
		End If
		Mid(glfdetalhe, 452, 14) = Format6(glfnrCGCAssistencial, "00000000000000", 0, 0)

		msgErro = 0
		If glfInAcerto Then
			Mid(glfdetalhe, 488, 8) = Format6(CObj(snpAcerto.Fields("VlContConfederativa").Value) * 100, "00000000", 0, 0)

			If snpAcerto.Fields("VlContConfederativa").Value > 0 Then
				msgErro = True
			End If
		Else
			If snpWk.Fields("VlContConfederativa").Value > 0 Then
				If glfTransferido = 1 Then
					If Val(Mid(glfDadosTransferidos(glfApontador).campo11, (snpWk.Fields("MesIniConfederativa").Value * 3) - 2, 3)) = snpRAIS.Fields("cdFilial").Value Then msgErro = True
				ElseIf snpWk.Fields("MesIniConfederativa").Value >= VB.Month(CDate(glfDtInicioTrab)) And snpWk.Fields("MesIniConfederativa").Value <= VB.Month(CDate(glfdtFimTrab)) Then 
					msgErro = True
				End If
			End If
			If msgErro = True Then
				Mid(glfdetalhe, 488, 8) = Format6(CObj(snpWk.Fields("VlContConfederativa").Value) * 100, "00000000", 0, 0)
			Else
				Mid(glfdetalhe, 488, 8) = "00000000"
			End If
		End If

		If msgErro = True Then
			For i = 1 To UBound6(glfAssociativa, 1)
				If glfAssociativa(i).campo1 = "" Then
					Exit For
				End If
				If glfAssociativa(i).campo1 = snpRAIS.Fields("cdFilial").Value Or glfAssociativa(i).campo1 = "0" Then
					glfnrCGCConfederativa = Val(BuscaDescricao("Sindicato", glfAssociativa(i).campo6, "CdSindicato", "NrCgc", ""))
					Exit For
				End If
			Next 
		End If
		Mid(glfdetalhe, 474, 14) = Format6(glfnrCGCConfederativa, "00000000000000", 0, 0)

		' The municipality code is written for every record, whatever happened with the
		' contributions.
		Mid(glfdetalhe, 496, 7) = Format6(glfcdMunicTrabalhador, "0000000", 0, 0)

	End Sub

End Class
