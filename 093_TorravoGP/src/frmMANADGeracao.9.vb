' Prepares a MANAD generation form and provides text helpers for its output. Load creates a
' temporary entity table, fills the employee selection with a period and derived competence dates,
' then works out whether the current company groups others or is already grouped. It closes the
' window in the already-grouped case. Paint clears the form once. Unload drops the temporary
' table, deletes a work file and closes the employee recordset. funPreencheCampo builds
' fixed-width fields, and funTiraAcentuacao reduces text to unaccented uppercase ASCII.
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmMANADGeracao
    Inherits frmBase

	'Variáveis de Seleção
	
	'Separador de campos
	'Variável que controla a exibição do destaque da tela
	
	'Declaração de variáveis
	
	Private Sub Form_Load()
		
		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			ajustaPropriedadesPadrao(Me)
			BuscaInstalacao()
			locEmpresaAtual = glbCdEmpresa
			' The table name uses the Timer value as six digits, so a Timer of 45296 gives
			' TMP045296 in the GP work database.
			LocTabelaEntidade = NomeDatabaseGPWork & ".DBO.TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
			' If the table cannot be created, loading stops here and none of the selection
			' defaults below are set.
			If Not CriaTabelaTempEntidade() Then
				supSMsgBox("Erro na criação da Tabela Temp!", MsgBoxStyle.Critical)
				Exit Sub
			End If
			
			With dadosSelecaoFuncionario
				.inMostraSelecaoDemitidos.Value = "N"
				.inIncluiDemitidos.Value = "S"
				.inMostraCedencia.Value = "N"
				.inMostraFuncao.Value = "N"
				.inMostraAsOutrasTelas.Value = "N"
				.inMostraDataDeAte.Value = "S"
				.inSituacaoFuncional(1) = True
				.inSituacaoFuncional(2) = True
				.inSituacaoFuncional(3) = True
				.inSituacaoFuncional(4) = False
				.dtDe = glbDtRef
				' The end date is one month after the reference date minus one day, so 01/02/2024
				' gives 29/02/2024.
				.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
				' This later assignment overrides the "S" set above, so the selection finally
				' excludes dismissed employees.
				.inIncluiDemitidos.Value = "N"
				' These fallbacks rebuild a date only when the value above is not a valid date;
				' dtDe falls back to the first day of the reference month.
				If Not VB6Methods.IsDate6(.dtDe) Then .dtDe = VB6Methods.Format6("01/" & VB6Methods.Format6(glbDtRef, "mm/yyyy"), "dd/mm/yyyy")
				If Not VB6Methods.IsDate6(.dtAte) Then .dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
			End With
			
			'Rotina alterada 13/07/2009
			LocDtCompetencia = glbDtRef
			mskdtCompetenciaDe.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy")
			mskdtCompetenciaAte.Text = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy")
			' With dtDe 01/02/2024 and dtAte 29/02/2024, locCompAnt becomes 01/02/2024, locCompPos
			' 29/02/2024 and locDtCompetenciaAte 01/02/2024.
			locCompAnt = "01/" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "mm/yyyy")
			locCompPos = VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "dd/mm/yyyy")
			' This replaces the value assigned from glbDtRef just above with the first day of the
			' month shown in the start mask.
			LocDtCompetencia = "01/" & mskdtCompetenciaDe.FormattedText
			locDtCompetenciaAte = "01/" & VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "mm/yyyy")
			'fim Rotina alterada 13/07/2009
			
			locTxtNomeArq = ""
			LocSeparador.Value = "|"
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
			' 09/02/2017 - Suporte Modelos MANAD
			' Verifica se a Empresa Atual é uma empresa Agrupada
			locGeraAgrupado = 0
			
			glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
			
			' Any row in the current company's grouping table means it groups other companies, so
			' mode 1 is set and the company list is not scanned.
			If Not glbSnapShot.EOF Then
				locGeraAgrupado = 1
			Else
				Dim objRecordset As DAORecordset
				
				glbSQL = "Select * from RolEmpresas "
				If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, objRecordset) Then
					Exit Sub
				End If
				
				' Each pass switches company context with TrocaEmpresa and looks for a grouping
				' row naming glbCdEmpresa. The first match sets mode 2 and ends the scan.
				Do While Not objRecordset.EOF
					
					TrocaEmpresa(glbCdEmpresa)
					
					glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada WHERE cdEmpresaAgrupada = " & CStr(glbCdEmpresa)
					
					If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then Exit Sub
					If Not snpWork.EOF Then
						locGeraAgrupado = 2
						Exit Do
					End If
					objRecordset.MoveNext()
				Loop 
				
				TrocaEmpresa(glbCdEmpresa)
				objRecordset.Close()
			End If
			
			' Mode 2 warns the user and sends Ctrl+F4 to close this child window instead of
			' allowing generation.
			If locGeraAgrupado = 2 Then
				supSMsgBox("A empresa atual já está agrupada.", MsgBoxStyle.Exclamation)
				modRotinas.SendKeys("^{F4}", False)
			End If
			
			' 09/02/2017 - Suporte ao Modelo MANAD (Fim)
			
		Catch ex As Exception
			supTrataErro(Err, Nothing)
			
		End Try
	End Sub
	
	Private Sub Form_Paint()
		Try
			' The locprivez flag makes supLimpaForm run on the first paint only, so later repaints
			' keep what the user typed.
			If Not locprivez Then
				locprivez = True
				supLimpaForm(Me)
			End If
		Catch ex As Exception
			
			supTrataErro(Err, Nothing)
			
		End Try
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short)
		' Resume Next lets every cleanup step run even when an earlier one fails, for example when
		' ManadAux does not exist.
		On Error Resume Next
		
		ExcluiTabelaTemp()
		Kill("ManadAux")
		
		If Not snpFuncionario Is Nothing Then
			snpFuncionario.Close()
		End If
		
	End Sub
	
	Private Function funPreencheCampo(ByVal PConteudo As Object, ByVal PTipo As Object, ByVal pTamanho As Object) As String
		Dim i As Short
		Dim J As Short
		Dim L As Short
		Dim estrutura() As modFixedString.VB6FixedString_1
		Dim locConteudo As String
		
		locConteudo = ""
		' The array runs from 0 to pTamanho, but only positions 1 and above are joined at the end.
		VB6ArrayMethods.Redim6(estrutura, 0, CInt(pTamanho))
		
		'Tratamento para Alfanumérico
		Select Case PTipo
			Case "A"
				' Alphanumeric fields are left-aligned: "AB" with size 5 becomes "AB   ", and
				' longer text is cut to pTamanho characters.
				L = 1
				For i = 1 To pTamanho
					estrutura(L).Value = If(i > VB6Methods.Len6(PConteudo), " ", Mid(PConteudo, i, 1))
					L = L + 1
				Next i
				'Tratamento para Numérico
			Case "N"
				' Numeric, date and hour fields are left-padded with zeros. For "12" with size 5,
				' slots 0 to 3 get "0" and slots 4 and 5 get "1" and "2", giving "00012".
				J = 0
				For i = 0 To pTamanho Step 1
					If VB6Methods.Len6(PConteudo) - 1 < pTamanho - i Then
						estrutura(L).Value = "0"
					Else
						J = J + 1
						estrutura(L).Value = Mid(PConteudo, J, 1)
					End If
					L = L + 1
				Next i
			Case "D"
				J = 0
				For i = 0 To pTamanho Step 1
					If VB6Methods.Len6(PConteudo) - 1 < pTamanho - i Then
						estrutura(L).Value = "0"
					Else
						J = J + 1
						estrutura(L).Value = Mid(PConteudo, J, 1)
					End If
					L = L + 1
				Next i
			Case "H"
				J = 0
				For i = 0 To pTamanho Step 1
					If VB6Methods.Len6(PConteudo) - 1 < pTamanho - i Then
						estrutura(L).Value = "0"
					Else
						J = J + 1
						estrutura(L).Value = Mid(PConteudo, J, 1)
					End If
					L = L + 1
				Next i
		End Select
		
		locConteudo = ""
		For i = 1 To VB6ArrayMethods.UBound6(estrutura, 1)
			locConteudo = locConteudo & estrutura(i).Value
		Next i
		
		funPreencheCampo = locConteudo
		Exit Function
	End Function
	
	Private Function funTiraAcentuacao(ByVal pLinha As Object) As Object
		
		Dim pChar As Short
		Dim pLetra As String
		Dim locLinha As String
		locLinha = ""
		pLetra = ""
		
		For pChar = 1 To VB6Methods.Len6(pLinha)
			On Error GoTo ErrUsuario
			On Error Resume Next
			pLetra = Mid(pLinha, pChar, 1)
			Select Case pLetra
				Case "á", "à", "â", "ä", "ã"
					pLetra = "A"
				Case "Á", "À", "Â", "Ä", "Ã"
					pLetra = "A"
				Case "é", "è", "ê", "ë"
					pLetra = "E"
				Case "É", "È", "Ê", "Ë"
					pLetra = "E"
				Case "í", "ì", "î", "ï"
					pLetra = "I"
				Case "Í", "Ì", "Î", "Ï"
					pLetra = "I"
				Case "ó", "ò", "ô", "ö", "õ"
					pLetra = "O"
				Case "Ó", "Ò", "Ô", "Ö", "Õ"
					pLetra = "O"
				Case "ú", "ù", "û", "ü"
					pLetra = "U"
				Case "Ú", "Ù", "Û", "Ü"
					pLetra = "U"
				Case "ý", "ÿ"
					pLetra = "Y"
				Case "Ý"
					pLetra = "Y"
				Case "ç"
					pLetra = "C"
				Case "Ç"
					pLetra = "C"
				
				Case "ñ"
					pLetra = "N"
				Case "Ñ"
					pLetra = "N"
				Case "º"
					pLetra = "O"
				Case "ª"
					pLetra = "A"
					
				Case Else
					' Characters outside printable ASCII become spaces. With the mappings above
					' and the final UCase, "Ação nº1" becomes "ACAO NO1".
					If Asc(pLetra) > 31 And Asc(pLetra) < 127 Then
					Else
						pLetra = " "
					End If
			End Select
			
			locLinha = locLinha & pLetra
		Next 
		
		funTiraAcentuacao = UCase(locLinha)
		
		Exit Function
		
ErrUsuario: 
		supSMsgBox("Ocorreu um erro na conversão da acentuação!", MsgBoxStyle.Critical)
		
	End Function
	
End Class
