' Edits and checks an incidence-calculation form. TiraVerbasMedia removes every "Méd." entry from
' the positive and negative incidence lists when the code field holds 3242 or 3243.
' Verba_Pendente_Work scans arrayVerbaSequencia for earlier entries whose formula references a
' given code and inserts them into locVerbaPendente after a given position. VerbaPendentePosterior
' reads one entry's formula token by token. It reports whether any code referenced there still
' appears in locVerbaPendente, flagged "N", from a start index on. The code shares module-level
' arrays and the glbParametro and glbParametro1 fields.
Option Strict Off
Option Explicit On


Imports System.Windows.Forms
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

Partial Public Class clrIncidenciaCalculo
	Inherits SULibrary.SUControlador

	'------------------------------------------------------------------------------------
	'------------------------------------------------------------------------------------
    '-- tratamneto de verbas de media
    '------------------------------------------------------------------------------------
	Private Sub TiraVerbasMedia()
		
		Dim wOcorrencia As String
		Dim wTamanho As Short
		Dim s As Short
		
		If Val(mskcdIncidenciaCalculo.Text) = 3242 Or Val(mskcdIncidenciaCalculo.Text) = 3243 Or Val(mskcdIncidenciaCalculo.Text) = 3243 Then
			' Each pass finds at most one match and removes it, then the scan starts over, because
			' RemoveItem shifts the later indexes. The loop ends after a full pass finds no match.
			' On Exit For, s still holds the matched index.
			Do While True
				glbParametro1 = False
				For s = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
					' Only the first seven characters are compared. A shorter item is compared as
					' its whole text.
					glbParametro = Mid(lstVerbaIncidenciaPositivo.List(s), 1, 7)
					Select Case glbParametro
						Case "81 Méd.", "91 Méd.", "82 Méd.", "92 Méd.", "93 Méd.", "94 Méd.", "95 Méd."
                            glbParametro1 = True
							Exit For
					End Select
				Next 
				If Not CBool(glbParametro1) Then
					Exit Do
				Else
					lstVerbaIncidenciaPositivo.RemoveItem(s)
					If supAmbienteDesktop() Then
						CObj(lstVerbaIncidenciaPositivo).Refresh()
					End If
				End If
			Loop 
			
			' Same removal loop as above, applied to the negative list.
			Do While True
				glbParametro1 = False
				For s = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
					glbParametro = Mid(lstVerbaIncidenciaNegativo.List(s), 1, 7)
					Select Case glbParametro
						Case "81 Méd.", "91 Méd.", "82 Méd.", "92 Méd.", "93 Méd.", "94 Méd.", "95 Méd."
                            glbParametro1 = True
							Exit For
					End Select
				Next 
				If Not CBool(glbParametro1) Then
					Exit Do
				Else
					lstVerbaIncidenciaNegativo.RemoveItem(s)
					If supAmbienteDesktop() Then
						CObj(lstVerbaIncidenciaNegativo).Refresh()
					End If
				End If
			Loop 
			
			
		End If
	End Sub
	
	'------------------------------------------------------------------------------------
	Public Sub txtdsIncidenciaCalculo_Leave()
		
		Try
			
			' When focus moved to the button bar, the method returns without validating the field.
			If (Form.ActiveControl6 Is sbbButtonBar) Then
				Exit Sub
			End If
			
			If Not supValidaCampo((Me.txtdsIncidenciaCalculo)) Then
				Exit Sub
			End If
			
			
			' Text made only of spaces counts as empty. The message is shown with style 48, and
			' focus is sent back to the field.
			If Trim(txtdsIncidenciaCalculo.Text) = "" Then
				supSMsgBox("Este campo tem conteúdo obrigatório!", 48)
                supVoltaCampo(Me.txtdsIncidenciaCalculo)
				Exit Sub
			End If
			
		Catch ex As Exception
			' Any exception is passed to supTrataErro, and the method leaves without further
			' checks.
			supTrataErro(Err(), Nothing)
			Exit Sub
			
		End Try
		
	End Sub
	
	
	'------------------------------------------------------------------------------------
	Private Sub Verba_Pendente_Work(ByVal PVerba As Object, ByVal PSequencia As Object, ByVal PPosicao As Short)
		
		Dim i As Short
		Dim yh As Short
		
		' The scan runs from index 1 up to the upper bound of arrayVerbaSequencia.
		For x = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            ' Only entries that are calculated before PSequencia and have a positive formula code
            ' are considered.
            If arrayVerbaSequencia(x).SqCalculo < PSequencia And arrayVerbaSequencia(x).CdFormula > 0 Then
                ' Each token is a two-letter prefix, the code padded to four digits, then "00".
                ' For example, PVerba 81 gives "VM008100", "ZP008100" and so on, across twelve
                ' prefixes.
                If InStr(arrayVerbaSequencia(x).dsFormula, "VM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "ZP" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "ZN" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "VB" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "VI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "VL" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "QI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "QM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "HI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "HM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "CP" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(arrayVerbaSequencia(x).dsFormula, "CN" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 Then
                    ' The array grows by one slot. The loop below shifts elements down from the
                    ' end, opening the slot at PPosicao + 1.
                    VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1)
                    For i = VB6ArrayMethods.UBound6(locVerbaPendente, 1) To PPosicao + 1 Step -1
                        locVerbaPendente(i).cdVerba = locVerbaPendente(i - 1).cdVerba
                        locVerbaPendente(i).SqCalculo = locVerbaPendente(i - 1).SqCalculo
                        locVerbaPendente(i).CdFormula = locVerbaPendente(i - 1).CdFormula
                        locVerbaPendente(i).InAlterouSequencia.Value = locVerbaPendente(i - 1).InAlterouSequencia.Value
                        locVerbaPendente(i).cdverbaOrigem = locVerbaPendente(i - 1).cdverbaOrigem
                    Next 
                    i = PPosicao + 1
                    locVerbaPendente(i).cdVerba = arrayVerbaSequencia(x).cdVerba
                    locVerbaPendente(i).SqCalculo = arrayVerbaSequencia(x).SqCalculo
                    locVerbaPendente(i).CdFormula = arrayVerbaSequencia(x).CdFormula
                    ' The inserted entry is flagged "N" and records PVerba as its origin. PPosicao
                    ' is incremented so the next match lands after this one, which keeps the scan
                    ' order. Since PPosicao is ByVal, the caller's value is unchanged.
                    locVerbaPendente(i).InAlterouSequencia.Value = "N"
                    locVerbaPendente(i).cdverbaOrigem = PVerba
                    PPosicao = PPosicao + 1
                End If
			End If
		Next 
		
	End Sub
	
	'------------------------------------------------------------------------------------
    Private Function VerbaPendentePosterior(ByVal PVerba As Object, ByVal PInicio As Object) As Short
		
		Dim lX As String
		Dim lVerba As String
		Dim lVerbaReal As Short
		Dim lIndice As Short
		
		' The formula is found through arrayVerbaApontador, indexed by PVerba.
		lX = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsFormula
		lVerba = ""
		VerbaPendentePosterior = 0
		' "& #" is treated as an empty formula. Otherwise the first four characters are skipped
		' before parsing.
		If lX = "& #" Then
			lX = ""
		Else
			lX = Mid(lX, 5)
		End If
		
		Do While lX <> ""
			' A token has a two-letter prefix, a four-digit code and "00". For example, "VM008100"
			' gives Mid(3, 4) = "0081", which converts to 81.
			lVerba = Mid(lX, 1, 9)
			lVerbaReal = 0
			Select Case True
				' Tokens whose characters 7–8 are not "00" are skipped.
				Case Mid(lVerba, 7, 2) = "00"
					Select Case Mid(lVerba, 1, 2)
						Case "VM"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "ZP"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "ZN"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "VB"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "VI"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "VL"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "QI"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "QM"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "HI"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "HM"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "CP"
							lVerbaReal = Mid(lVerba, 3, 4)
						Case "CN"
							lVerbaReal = Mid(lVerba, 3, 4)
					End Select
					If lVerbaReal > 0 Then
						' The search starts at PInicio. The first entry with the same code and
						' flag "N" returns True, which converts to -1 in this Short result.
						For lIndice = PInicio To VB6ArrayMethods.UBound6(locVerbaPendente, 1)
							If locVerbaPendente(lIndice).cdVerba = lVerbaReal And locVerbaPendente(lIndice).InAlterouSequencia.Value = "N" Then
								VerbaPendentePosterior = True
								Exit Function
							End If
						Next 
					End If
			End Select
			
			' The reader drops eight characters. If what remains trims to "#", parsing ends. If
			' the next two characters trim to "&", five characters are skipped; otherwise three
			' are.
			lX = Mid(lX, 9)
			If Trim(lX) = "#" Then
				lX = ""
			Else
				If Trim(Mid(lX, 1, 2)) = "&" Then
					lX = Mid(lX, 6)
				Else
					lX = Mid(lX, 4)
				End If
			End If
		Loop 
		
	End Function
End Class
