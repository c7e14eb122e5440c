' Loads, moves and validates the verba lists of an incidence calculation screen. Mostra_Incidencia
' fills the positive, negative, candidate and ignore-on-rectification lists from the database. The
' Move_ routines shift the selected entries between those lists. The Leave handlers check the
' incidence and verba code fields before loading or filtering. All of these share the globals
' glbSQL, glbParametro and glbParametro1. List entries are compared by their full text, built as
' an optional media prefix, the abbreviation from Procuraverba, " - ", and the code padded to four
' digits.
Imports SULibrary.modSULIB
Imports SUControls.modControls
Imports SUControls.SUForm
Imports SULibrary.modRotinas
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6
Imports GARMETIX.GP.Utils
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports System.Windows.Forms

Partial Public Class clrIncidenciaCalculo
	Inherits SUControlador

#Region " Controles "


	''' <summary>
	''' Leaving mskcdIncidenciaCalculo with focus going to this button skips the mandatory-field
	''' check in MskCdIncidenciaCalculo_Leave.
	''' </summary>
	Public WithEvents cmdIncidenciaCalculoAnterior As ISUCommandButton

#End Region

#Region " Procedimentos do Controlador "

	''' <summary>
	''' Rebuilds all four lists for the code typed in mskcdIncidenciaCalculo. A failed recordset
	''' open exits quietly, so lists loaded before the failure stay filled and later ones stay
	''' cleared.
	''' </summary>
	Private Sub Mostra_Incidencia()

		Dim snp As DAORecordset
		Try
			' Val turns empty or non-numeric text into 0, so the query always receives a number.
			glbSQL = "Select * from VerbaIncidencia Where cdIncidencia = " & Val(mskcdIncidenciaCalculo.Text)
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
				glbDatabaseEmpresaODBC, _
			SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snp) Then Exit Sub

			lstIncidencia.Clear()
			lstVerbaIncidenciaPositivo.Clear()
			lstVerbaIncidenciaNegativo.Clear()

			Do While Not snp.EOF()
				' cdTipoMedia 0 adds no prefix, and any code not listed gets its number plus "
				' ERRO - ". For example, verba 12 with type 0 becomes "<abbreviation> - 0012".
				Select Case snp("cdTipoMedia").Value
					Case 0
						glbParametro = ""
					Case 1
						glbParametro = "91 Méd.Fer.Abe - "
					Case 2
						glbParametro = "92 Méd.Fer.Fch - "
					Case 3
						glbParametro = "93 Méd.13º Slr - "
					Case 4
						glbParametro = "94 Méd.Av.Prev - "
					Case 5
						glbParametro = "95 Méd.Sal.Mat - "
					Case 7
						glbParametro = "81 Méd.Fer.Abe - "
					Case 8
						glbParametro = "82 Méd.Fer.Fch - "
					Case Else
						glbParametro = snp("cdTipoMedia").Value & " ERRO - "
				End Select
				' Any inOperacao value other than "+" lands in the negative list.
				If snp("inOperacao").Value = "+" Then
					lstVerbaIncidenciaPositivo.AddItem(glbParametro & Procuraverba(snp("cdVerba").Value, "A") & " - " & Format6(snp("cdVerba").Value, "0000", 0, 0), -1)
				Else
					lstVerbaIncidenciaNegativo.AddItem(glbParametro & Procuraverba(snp("cdVerba").Value, "A") & " - " & Format6(snp("cdVerba").Value, "0000", 0, 0), -1)
				End If
				snp.MoveNext()
			Loop
			snp.Close()

			' Candidates are the verbas linked to this code in neither IncidenciaCalculo nor
			' VerbaIncidencia.
			lstIncidencia.Clear()
			glbSQL = "SELECT * FROM Verba"
			glbSQL &= " Where cdVerba not in"
			glbSQL &= " (Select cdVerba from IncidenciaCalculo where cdIncidencia = " & Val(mskcdIncidenciaCalculo.Text) & ")"
			glbSQL &= " and cdVerba not in"
			glbSQL &= " (Select cdVerba from VerbaIncidencia where cdIncidencia = " & Val(mskcdIncidenciaCalculo.Text) & ")"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
				glbDatabaseEmpresaODBC, _
			SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snp) Then Exit Sub
			Do While Not snp.EOF()
				lstIncidencia.AddItem(snp("DsAbreviada").Value & " - " & Format6(snp("cdVerba").Value, "0000", 0, 0), -1)
				snp.MoveNext()
			Loop
			snp.Close()

			glbSQL = "SELECT * FROM TipoMediaIncidencia"

			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
				glbDatabaseEmpresaODBC, _
			SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snp) Then Exit Sub
			Do While Not snp.EOF()

				' glbParametro1 is reset on every row, so only types 1 and 2 add a second entry
				' (81 and 82) next to their 91 and 92 entries.
				glbParametro1 = ""

				Select Case snp("cdTipoMedia").Value
					Case 1
						glbParametro1 = "81 Méd.Fer.Abe - "
						glbParametro = "91 Méd.Fer.Abe - "
					Case 2
						glbParametro1 = "82 Méd.Fer.Fch - "
						glbParametro = "92 Méd.Fer.Fch - "
					Case 3
						glbParametro = "93 Méd.13º Slr - "
					Case 4
						glbParametro = "94 Méd.Av.Prev - "
					Case 5
						glbParametro = "95 Méd.Sal.Mat - "
					Case 7
						glbParametro = "81 Méd.Fer.Abe - "
					Case 8
						glbParametro = "82 Méd.Fer.Fch - "
					Case Else
						glbParametro = snp("cdTipoMedia").Value & " ERRO - "

				End Select
				If glbParametro1 <> "" Then
					lstIncidencia.AddItem(glbParametro1 & Procuraverba(snp("cdVerba").Value, "A") & " - " & Format6(snp("cdVerba").Value, "0000", 0, 0), -1)
				End If

				lstIncidencia.AddItem(glbParametro & Procuraverba(snp("cdVerba").Value, "A") & " - " & Format6(snp("cdVerba").Value, "0000", 0, 0), -1)
				snp.MoveNext()
			Loop
			snp.Close()

			' Runs after the candidate list is complete, so it works on its final contents.
			Atualiza_ListaIncidencia()

			' Monta Lista com as verbas desprezar retificacao
			lstVerbaDesprezarRetificacao.Clear()
			' Entries here have no media prefix, so they match positive or negative entries only
			' when those had none either.
			glbSQL = "SELECT CdVerba FROM IncidenciaCalculoRetDesprezar " & _
					 "WHERE CdIncidencia = " & Val(mskcdIncidenciaCalculo.Text)
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
				glbDatabaseEmpresaODBC, _
			SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snp) Then Exit Sub
			Do While Not snp.EOF()
				lstVerbaDesprezarRetificacao.AddItem(Procuraverba(snp("cdVerba").Value, "A") & " - " & Format6(snp("cdVerba").Value, "0000", 0, 0), -1)
				snp.MoveNext()
			Loop
			snp.Close()

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' RemoveItem shifts later items down, so locContador counts removals and i - locContador keeps
	''' pointing at original item i. For example, with three items and the first two selected: i=0
	''' removes index 0; i=1 checks index 0 (originally item 1) and removes it; i=2 checks index 0
	''' (originally item 2).
	''' </summary>
	Private Sub Move_IncidenciaNegativoPositivo()

		Try

			Dim i As Short
			Dim locContador As Short

			locContador = 0
			For i = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
				If lstVerbaIncidenciaNegativo.Selected(i - locContador) Then
					lstVerbaIncidenciaPositivo.AddItem(lstVerbaIncidenciaNegativo.List(i - locContador), -1)
					lstVerbaIncidenciaNegativo.RemoveItem((i - locContador))
					locContador = locContador + 1
				End If
			Next

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Same index-shift scheme as Move_IncidenciaNegativoPositivo, in the opposite direction.
	''' </summary>
	Private Sub Move_IncidenciaPositivoNegativo()

		Try

			Dim i As Short
			Dim locContador As Short

			locContador = 0
			For i = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
				If lstVerbaIncidenciaPositivo.Selected(i - locContador) Then
					lstVerbaIncidenciaNegativo.AddItem(lstVerbaIncidenciaPositivo.List(i - locContador), -1)
					lstVerbaIncidenciaPositivo.RemoveItem((i - locContador))
					locContador = locContador + 1
				End If
			Next

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Moves selected candidates to the negative list only when funValidaIncidencia accepts them
	''' for the verba in mskcdVerba. CShort raises an error on empty or non-numeric text, and the
	''' Catch handles it.
	''' </summary>
	Private Sub Move_IncidenciaVerbaNegativo()

		Try

			Dim i, locContador As Short
			locContador = 0
			For i = 0 To lstIncidencia.ListCount - 1
				If lstIncidencia.Selected(i - locContador) AndAlso funValidaIncidencia(CShort(Me.mskcdVerba.Text), lstIncidencia.List(i - locContador)) Then
					lstVerbaIncidenciaNegativo.AddItem(lstIncidencia.List(i - locContador), -1)
					lstIncidencia.RemoveItem(i - locContador)
					locContador = locContador + 1
				End If
			Next

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try
	End Sub

	''' <summary>
	''' Selected candidates are only copied here. No RemoveItem runs in this loop, so the loop uses
	''' a plain index. Atualiza_ListaIncidencia is called once afterwards.
	''' </summary>
	Private Sub Move_IncidenciaVerbaPositivo()

		Try

			Dim i As Short

			For i = 0 To lstIncidencia.ListCount - 1
				If lstIncidencia.Selected(i) AndAlso funValidaIncidencia(CShort(Me.mskcdVerba.Text), lstIncidencia.List(i)) Then
					lstVerbaIncidenciaPositivo.AddItem(lstIncidencia.List(i), -1)
				End If
			Next
			Atualiza_ListaIncidencia()

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Copies the selected positive entries into the ignore-on-rectification list, skipping any
	''' entry whose text is already there. The GoTo jumps to the label before Next to continue the
	''' outer loop.
	''' </summary>
	Private Sub Move_VerbaDesprezarPositivo()

		Try

			Dim i, z As Short

			For i = 0 To lstVerbaIncidenciaPositivo.ListCount - 1
				If lstVerbaIncidenciaPositivo.Selected(i) Then
					' Procura se a verba ja esta inserida
					For z = 0 To lstVerbaDesprezarRetificacao.ListCount - 1
						If lstVerbaDesprezarRetificacao.List(z) = lstVerbaIncidenciaPositivo.List(i) Then
							GoTo btProximaVerba
						End If
					Next
					lstVerbaDesprezarRetificacao.AddItem(lstVerbaIncidenciaPositivo.List(i), -1)
				End If
btProximaVerba:
			Next

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Mirror of Move_VerbaDesprezarPositivo for the negative list.
	''' </summary>
	Private Sub Move_VerbaDesprezarNegativo()

		Try

			Dim i, z As Short

			For i = 0 To lstVerbaIncidenciaNegativo.ListCount - 1
				If lstVerbaIncidenciaNegativo.Selected(i) Then
					' Procura se a verba ja esta inserida
					For z = 0 To lstVerbaDesprezarRetificacao.ListCount - 1
						If lstVerbaDesprezarRetificacao.List(z) = lstVerbaIncidenciaNegativo.List(i) Then
							GoTo btProximaVerba
						End If
					Next
					lstVerbaDesprezarRetificacao.AddItem(lstVerbaIncidenciaNegativo.List(i), -1)
				End If
btProximaVerba:
			Next

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Copies the selected negative entries back to the candidate list, then calls
	''' Atualiza_ListaVerbaNegativo. InStr matches anywhere in the entry text, so an entry
	''' containing "3242" is never copied. The 3243 and 3244 checks also match any occurrence of
	''' those digits, not only the code part.
	''' </summary>
	Private Sub Move_VerbaIncidenciaNegativo()

		Try

			Dim i As Short

			For i = 0 To lstVerbaIncidenciaNegativo.ListCount - 1

				'   11. só permitir mover a Verba 3243 quando o usuário estiver incluindo incidência para as verbas 1245 ou 1252.
				'   12. só permitir mover a Verba 3244 quando o usuário estiver incluindo incidência para as verbas 1005 ou 1007.

				If lstVerbaIncidenciaNegativo.Selected(i) Then
					If InStr(lstVerbaIncidenciaNegativo.List(i), "3242") <= 0 Then
						If InStr(lstVerbaIncidenciaNegativo.List(i), "3243") > 0 Then
							' Compares the raw field text, so the typed code must match these
							' strings exactly.
							If Me.mskcdVerba.Text <> "1245" And Me.mskcdVerba.Text <> "1252" Then
								GoTo btProximaVerba
							End If
						ElseIf InStr(lstVerbaIncidenciaNegativo.List(i), "3244") > 0 Then
							If Me.mskcdVerba.Text <> "1005" And Me.mskcdVerba.Text <> "1007" Then
								GoTo btProximaVerba
							End If
						End If
						'FIM DAS PROIBIÇÕES
						lstIncidencia.AddItem(lstVerbaIncidenciaNegativo.List(i), -1)
					End If
				End If
btProximaVerba:
			Next
			Atualiza_ListaVerbaNegativo()

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Mirror of Move_VerbaIncidenciaNegativo for the positive list, ending with
	''' Atualiza_ListaVerbaPositivo.
	''' </summary>
	Private Sub Move_VerbaIncidenciaPositivo()

		Try

			Dim i As Short

			For i = 0 To lstVerbaIncidenciaPositivo.ListCount - 1

				'   11. só permitir mover a Verba 3243 quando o usuário estiver incluindo incidência para as verbas 1245 ou 1252.
				'   12. só permitir mover a Verba 3244 quando o usuário estiver incluindo incidência para as verbas 1005 ou 1007.

				If lstVerbaIncidenciaPositivo.Selected(i) Then
					If InStr(lstVerbaIncidenciaPositivo.List(i), "3242") <= 0 Then
						If InStr(lstVerbaIncidenciaPositivo.List(i), "3243") > 0 Then
							If Me.mskcdVerba.Text <> "1245" And Me.mskcdVerba.Text <> "1252" Then
								GoTo btProximaVerba
							End If
						ElseIf InStr(lstVerbaIncidenciaPositivo.List(i), "3244") > 0 Then
							If Me.mskcdVerba.Text <> "1005" And Me.mskcdVerba.Text <> "1007" Then
								GoTo btProximaVerba
							End If
						End If
						'FIM DAS PROIBIÇÕES
						lstIncidencia.AddItem(lstVerbaIncidenciaPositivo.List(i), -1)
					End If
				End If
btProximaVerba:
			Next
			Atualiza_ListaVerbaPositivo()

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub

	''' <summary>
	''' Removes only the first entry whose text equals parVerba. The refresh runs only in the
	''' desktop environment, through late binding.
	''' </summary>
	Private Sub subRetiraVerbaDesprezar(parVerba As String)

		Dim i As Short

		For i = 0 To Me.lstVerbaDesprezarRetificacao.ListCount - 1
			If Me.lstVerbaDesprezarRetificacao.List(i) = parVerba Then
				Me.lstVerbaDesprezarRetificacao.RemoveItem(i)
				Exit For
			End If
		Next
		If supAmbienteDesktop() Then
			CObj(lstVerbaDesprezarRetificacao).Refresh()
		End If
	End Sub

	''' <summary>
	''' If focus moves to a navigation button, validation is skipped, and the code is cleared when
	''' no description is loaded. Otherwise an empty or "0" code returns focus to the field. Then
	''' the record is opened into snpIncidenciaCalculo before Leitura and
	''' subAtualizaListaVerbasDesprezar run, in that order.
	''' </summary>
	Public Sub MskCdIncidenciaCalculo_Leave()

		Try

			If Not supValidaCampo(Me.mskcdIncidenciaCalculo) Then Exit Sub

			If Me.Form.ActiveControl6 Is cmdProximoIncidenciaCalculo Or Me.Form.ActiveControl6 Is cmdIncidenciaCalculoAnterior Or Me.Form.ActiveControl6 Is cmdPrimeiroIncidenciaCalculo Or Me.Form.ActiveControl6 Is cmdUltimoIncidenciaCalculo Then
				If Trim(Me.txtdsIncidenciaCalculo.Text) = "" Then Me.mskcdIncidenciaCalculo.Text = ""
				Exit Sub
			End If

			If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub

			If Me.mskcdIncidenciaCalculo.Text = "" Or Me.mskcdIncidenciaCalculo.Text = "0" Then
				supSMsgBox("Este campo tem conteúdo obrigatório!", MsgBoxStyle.Exclamation)
				supVoltaCampo(Me.mskcdIncidenciaCalculo)
				Exit Sub
			End If

			glbSQL = "Select * from IncidenciaCalculo where cdIncidencia = " & Val(Me.mskcdIncidenciaCalculo.Text)
			' On failure the mouse pointer is reset before leaving.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
				 glbDatabaseEmpresaODBC, _
		   SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpIncidenciaCalculo) Then Screen6.MousePointer = 0 : Exit Sub

			Leitura()

			subAtualizaListaVerbasDesprezar()

		Catch ex As Exception
			supTrataErro(Err(), Nothing)

		End Try

	End Sub
	''' <summary>
	''' Each check returns focus to the field and stops: empty text, a verba with no description
	''' from Procuraverba "D", or a non-empty message from ConsisteIncidenciaVerba. Only when all
	''' checks pass does it run subVerificaRetificacaoMovComplementar and then remove the verba from
	''' the candidate list. The button-bar exit is checked here before supValidaCampo, the reverse
	''' of the incidence handler.
	''' </summary>
	Public Sub mskCdVerba_Leave()
		Dim locErro As String = ""
		Try

			If Me.Form.ActiveControl6 Is Me.sbbButtonBar Then Exit Sub

			'Verifica se a verba é valida
			If Not supValidaCampo(Me.mskcdVerba) Then Exit Sub

			If Trim(Me.mskcdVerba.Text) = "" Then
				supSMsgBox("Este campo tem conteúdo obrigatório!", MsgBoxStyle.Exclamation)
				supVoltaCampo(Me.mskcdVerba)
				Exit Sub
			End If

			Me.mskcdVerba.Description = Procuraverba(Me.mskcdVerba.Text, "D")
			If Trim(Me.mskcdVerba.Description) = "" Then
				supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
				supVoltaCampo(Me.mskcdVerba)
				Exit Sub
			End If

			locErro = ConsisteIncidenciaVerba(Me.mskcdIncidenciaCalculo.Text, Me.mskcdVerba.Text)
			If Trim(locErro) <> "" Then
				supSMsgBox(locErro, MsgBoxStyle.Exclamation)
				supVoltaCampo(Me.mskcdVerba)
				Exit Sub
			End If

			subVerificaRetificacaoMovComplementar()

			Remove_Verba_ListaIncidencia(CShort(Me.mskcdVerba.Text))
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Sets locFormula and locExisteFormula. The return value is 0 only when a recordset fails to
	''' open, and -1 otherwise.
	''' </summary>
	Private Function ProcuraFormulaVaga() As Short


		Dim snp As DAORecordset
		ProcuraFormulaVaga = -1
		If supAmbienteDesktop() Then
			pnlAviso.Caption = "Aguarde... Pesquisando Fórmula."
		End If
		glbSQL = "SELECT cdFormula from Verba where cdFormula <> 0 and cdVerba = " & Val(Me.mskcdVerba.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
			 glbDatabaseEmpresaODBC, _
	   SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snp) Then ProcuraFormulaVaga = 0 : Exit Function
		' A verba that already has a nonzero cdFormula keeps it, and locExisteFormula becomes -1.
		If Not snp.EOF Then
			locFormula = snp("CdFormula").Value
			locExisteFormula = -1
			snp.Close()
			Exit Function
		Else
			locExisteFormula = 0
		End If

		' Otherwise it scans Formula codes above 8999 in ascending order and stops at the first
		' gap. For example, with codes 9000, 9001 and 9003: 9000 and 9001 match, 9002 differs from
		' 9003, so locFormula is 9002. With no such codes it stays 9000.
		locFormula = 9000
		glbSQL = "SELECT cdFormula from Formula where cdFormula > 8999 order by cdFormula"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
			 glbDatabaseEmpresaODBC, _
	   SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snp) Then snp.Close() : ProcuraFormulaVaga = 0 : Exit Function
		Do While Not snp.EOF
			If Not (locFormula = snp("CdFormula").Value) Then
				Exit Do
			End If
			locFormula += 1
			snp.MoveNext()
		Loop
		snp.Close()

	End Function

	''' <summary>
	''' PIncidenciaCalculo is untyped, and Val converts it for the query.
	''' </summary>
	Private Function procuraIncidenciaVerba(ByVal PIncidenciaCalculo) As Short

		Dim snpVerbaIncidencia As DAORecordset

		procuraIncidenciaVerba = 0

		glbSQL = "SELECT cdIncidencia from VerbaIncidencia where cdIncidencia = " & Val(PIncidenciaCalculo)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
			 glbDatabaseEmpresaODBC, _
	   SULibrary.TipoRecordset.snpDynaset, glbPlataforma, snpVerbaIncidencia) Then Exit Function
		' True stored in a Short becomes -1, so the result is -1 when any VerbaIncidencia row
		' exists. It is 0 when there are none or when the open fails.
		If Not snpVerbaIncidencia.EOF Then procuraIncidenciaVerba = True
		snpVerbaIncidencia.Close()


	End Function

#End Region

End Class
