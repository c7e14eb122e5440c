' Validates the date-range filter fields, keeps the presentation, break and print option buttons
' consistent, and drives the event/occurrence selection grid for an event print screen. Each date
' Leave handler runs the same chain in order: supValidaCampo, an empty-text check, the 1753 lower
' bound, IsDate6, and then a comparison with its companion field. Handlers share the locEvento row
' array, the locLinha SQL text and locCiclo with the rest of the class. The Tem_Ciclo and
' Tem_Nivel database checks answer whether an event/occurrence pair has cycles or levels, and the
' grid uses Tem_Nivel to decide which cells can be edited.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImprimeEvento
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' The print-level option, the frame holding the event grid and the print-mode frame are
	''' declared here because the option and break handlers below enable, select and show them.
	''' </summary>
	Public WithEvents optImprNivel As SUControls.ISUOptionButton
	Public WithEvents fraEventos As SUControls.ISUFrame
	Public WithEvents frmImpressao As SUControls.ISUFrame
	
	
	''' <summary>
	''' The upper date may be left empty, but once it is filled the lower date becomes mandatory and
	''' the user is sent back to it.
	''' </summary>
	Public Sub mskdtCicloAte_Leave() 
		
		'x4.21.10.1.7
		Try
			
			Dim Resultado As Boolean
			
			Resultado = supValidaCampo(mskdtCicloAte)
			
			If Resultado = False Then
				Exit Sub
			End If
			
			If mskdtCicloAte.Text = "" Then
				Exit Sub
			End If
			
			' Two bound checks are needed. The yyyymm form must be at least 175301, and Mid from
			' position 7 of a dd/mm/yyyy text must be at least 1753. For example, 15/03/1700 gives
			' the year 1700 and is rejected.
			If CDbl(VB6Methods.Format6(mskdtCicloAte.Text, "yyyymm", 0, 0)) < 175301 Then
				supSMsgBox("Até não pode ser menor que 01/01/1753 (" & mskdtCicloAte.Text & ").", vbExclamation)
				Call supVoltaCampo(mskdtCicloAte)
				Exit Sub
			Else
				If CDbl(Mid(mskdtCicloAte.Text, 7)) < 1753 Then
					supSMsgBox("Até não pode ser menor que 01/01/1753 (" & mskdtCicloAte.Text & ").", vbExclamation)
					Call supVoltaCampo(mskdtCicloAte)
					Exit Sub
				End If
			End If
			
			If VB6Methods.IsDate6(mskdtCicloAte.Text) = False Then
				supSMsgBox("Data inválida " & mskdtCicloAte.Text, vbExclamation)
				Call supVoltaCampo(mskdtCicloAte)
				Exit Sub
			End If
			
			If mskdtCicloDe.Text <> "" Then
				' Both dates are compared as yyyymmdd strings, which sort the same way as the
				' dates themselves. For example, 20230115 is greater than 20221231, so that pair
				' of limits is rejected.
				If VB6Methods.Format6(mskdtCicloDe.Text, "yyyymmdd", 0, 0) > VB6Methods.Format6(mskdtCicloAte.Text, "yyyymmdd", 0, 0) Then
					supSMsgBox("Data Período Vencimento inicial maior que final (" & mskdtCicloAte.Text & ").", vbExclamation)
					Call supVoltaCampo(mskdtCicloAte)
					Exit Sub
				End If
			Else
				supSMsgBox("Informe a Data Período Vencimento inicial", vbExclamation)
				Call supVoltaCampo(mskdtCicloDe)
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub mskdtCicloDe_Leave() 
		
		'x.x.10.1.7
		Try
			
			Dim Resultado As Boolean
			
			' Validation is skipped when focus is moving to chkCicloVencido, so that the mandatory
			' check below does not block reaching that checkbox.
			If MyBase.Form.ActiveControl6 Is chkCicloVencido Then
				Exit Sub
			End If
			Resultado = supValidaCampo(mskdtCicloDe)
			
			If Resultado = False Then
				Exit Sub
			End If
			
			' Unlike the upper date, the lower due-period date may not be left empty.
			If mskdtCicloDe.Text = "" Then
				supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
				Call supVoltaCampo(mskdtCicloDe)
				Exit Sub
			End If
			
			If CDbl(VB6Methods.Format6(mskdtCicloDe.Text, "yyyymm", 0, 0)) < 175301 Then
				supSMsgBox("De não pode ser menor que 01/01/1753 (" & mskdtCicloDe.Text & ").", vbExclamation)
				Call supVoltaCampo(mskdtCicloDe)
				Exit Sub
			Else
				If CDbl(Mid(mskdtCicloDe.Text, 7)) < 1753 Then
					supSMsgBox("De não pode ser menor que 01/01/1753 (" & mskdtCicloDe.Text & ").", vbExclamation)
					Call supVoltaCampo(mskdtCicloDe)
					Exit Sub
				End If
			End If
			
			If VB6Methods.IsDate6(mskdtCicloDe.Text) = False Then
				supSMsgBox("Data inválida " & mskdtCicloDe.Text, vbExclamation)
				Call supVoltaCampo(mskdtCicloDe)
				Exit Sub
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub mskDtNasctoAte_Leave() 
		
		Dim Resultado As Boolean
		
		'x.x.10.1.7
		Try
			
			Resultado = supValidaCampo(mskDtNasctoAte)
			
			If Resultado = False Then
				Exit Sub
			End If
			
			If mskDtNasctoAte.Text = "" Then
				Exit Sub
			End If
			
			' DtNascAte returns True when a rule rejected the value, not when the value is valid.
			Resultado = DtNascAte
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	''' <summary>
	''' Runs the birth-date upper-limit rules in order: the 1753 bounds, date validity, not later
	''' than Now, and not earlier than the lower birth date. The first rule that fails shows its
	''' message, passes the field to supVoltaCampo and returns True. If every rule passes it returns
	''' False.
	''' </summary>
	Private Function DtNascAte() As Boolean
		
		If CDbl(VB6Methods.Format6(mskDtNasctoAte.Text, "yyyymm", 0, 0)) < 175301 Then
			supSMsgBox("Até de não pode ser menor que 01/01/1753 (" & mskDtNasctoAte.Text & ").", vbExclamation)
			Call supVoltaCampo(mskDtNasctoAte)
			DtNascAte = True
			Exit Function
		Else
			If CDbl(Mid(mskDtNasctoAte.Text, 7)) < 1753 Then
				supSMsgBox("Até não pode ser menor que 01/01/1753 (" & mskDtNasctoAte.Text & ").", vbExclamation)
				Call supVoltaCampo(mskDtNasctoAte)
				DtNascAte = True
				Exit Function
			End If
		End If
		
		If VB6Methods.IsDate6(mskDtNasctoAte.Text) = False Then
			supSMsgBox("Data inválida " & mskDtNasctoAte.Text, vbExclamation)
			Call supVoltaCampo(mskDtNasctoAte)
			DtNascAte = True
			Exit Function
		End If
		
		If VB6Methods.CDate6(mskDtNasctoAte.Text) > Now Then
			supSMsgBox("Até não pode ser maior que " & VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & " (" & mskDtNasctoAte.Text & ").", vbExclamation)
			Call supVoltaCampo(mskDtNasctoAte)
			DtNascAte = True
			Exit Function
		End If
		
		If mskDtNasctoDe.Text <> "" Then
			' This comparison uses converted dates, whereas the due-period pair is compared
			' through formatted strings.
			If VB6Methods.CDate6(mskDtNasctoDe.Text) > VB6Methods.CDate6(mskDtNasctoAte.Text) Then
				supSMsgBox("Data de Nascimento inicial maior que final (" & mskDtNasctoAte.Text & ").", vbExclamation)
				Call supVoltaCampo(mskDtNasctoAte)
				DtNascAte = True
				Exit Function
			End If
		End If
		
		DtNascAte = False
	End Function
	
	
	Public Sub mskDtNasctoDe_Leave() 
		
		Dim Resultado As Boolean
		
		'x.x.10.1.7
		Try
			
			Resultado = supValidaCampo(mskDtNasctoDe)
			
			If Resultado = False Then
				Exit Sub
			End If
			
			If mskDtNasctoDe.Text = "" Then
				Exit Sub
			End If
			
			If CDbl(VB6Methods.Format6(mskDtNasctoDe.Text, "yyyymm", 0, 0)) < 175301 Then
				supSMsgBox("Nascido de não pode ser menor que 01/01/1753 (" & mskDtNasctoDe.Text & ").", vbExclamation)
				Call supVoltaCampo(mskDtNasctoDe)
				Exit Sub
			Else
				If CDbl(Mid(mskDtNasctoDe.Text, 7)) < 1753 Then
					supSMsgBox("Nascido de não pode ser menor que 01/01/1753 (" & mskDtNasctoDe.Text & ").", vbExclamation)
					Call supVoltaCampo(mskDtNasctoDe)
					Exit Sub
				End If
			End If
			
			If VB6Methods.IsDate6(mskDtNasctoDe.Text) = False Then
				supSMsgBox("Data inválida " & mskDtNasctoDe.Text, vbExclamation)
				Call supVoltaCampo(mskDtNasctoDe)
				Exit Sub
			End If
			
			' A lower birth date in the future is rejected.
			If VB6Methods.CDate6(mskDtNasctoDe.Text) > Now Then
				supSMsgBox("Nascido de não pode ser maior que " & VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0) & " (" & mskDtNasctoDe.Text & ").", vbExclamation)
				Call supVoltaCampo(mskDtNasctoDe)
				Exit Sub
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	''' <summary>
	''' Presenting by event fixes the print level to Nivel and makes break-by-level the default. It
	''' enables the break frame, locks the print options, and disables both ordering frames, leaving
	''' alphabetical order selected.
	''' </summary>
	Public Sub optApresEvento_Enter() 
		
		'x.x.12.0.14
		Try
			
			'Nivel Fixo
			optImprOcorrencia.Value = False
			optImprEvento.Value = False
			optImprNivel.Value = True
			
			optQuebraNivel.Value = True
			optQuebraOcorrencia.Value = False
			
			frmQuebra.Enabled = True
			optquebraEvento.Enabled = True
			optQuebraOcorrencia.Enabled = True
			optQuebraNivel.Enabled = True
			
			optImprEvento.Enabled = False
			optImprOcorrencia.Enabled = False
			optImprNivel.Enabled = False
			
			'Botões de Ordem
			optOrdemAlfa.Value = True
			optOrdemNro.Value = False
			optOrdemLotAlfa.Value = False
			optOrdemLotNro.Value = False
			
			fraOrdemPessoa.Enabled = False
			
			optOrdemAlfa.Enabled = False
			optOrdemLotAlfa.Enabled = False
			optOrdemNro.Enabled = False
			optOrdemLotNro.Enabled = False
			
			optOrdemData.Value = False
			optOrdemCodigo.Value = False
			
			fraOrdemEvento.Enabled = False
			optOrdemCodigo.Enabled = False
			optOrdemData.Enabled = False
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	''' <summary>
	''' Presenting by person reverses the event mode: the print options are unlocked, the break
	''' frame is cleared and disabled, and both ordering frames are enabled.
	''' </summary>
	Public Sub optApresPessoa_Enter() 
		
		'x.x.12.0.14
		Try
			
			'Apres = P
			optImprEvento.Enabled = True
			optImprOcorrencia.Enabled = True
			optImprNivel.Enabled = True
			optImprNivel.Value = True
			
			optQuebraNivel.Value = False
			optQuebraOcorrencia.Value = False
			optquebraEvento.Value = False
			
			frmQuebra.Enabled = False
			optquebraEvento.Enabled = False
			optQuebraOcorrencia.Enabled = False
			optQuebraNivel.Enabled = False
			
			' Not True evaluates to False, so this condition holds only when none of the four
			' person-order options is selected. In that case alphabetical order becomes the
			' default, and the next check likewise defaults to ordering by code.
			If optOrdemAlfa.Value = Not True And optOrdemNro.Value = Not True And optOrdemLotAlfa.Value = Not True And optOrdemLotNro.Value = Not True Then
				optOrdemAlfa.Value = True
			End If
			fraOrdemPessoa.Enabled = True
			
			optOrdemAlfa.Enabled = True
			optOrdemLotAlfa.Enabled = True
			optOrdemNro.Enabled = True
			optOrdemLotNro.Enabled = True
			
			If optOrdemData.Value = Not True And optOrdemCodigo.Value = Not True Then
				optOrdemCodigo.Value = True
			End If
			
			fraOrdemEvento.Enabled = True
			optOrdemCodigo.Enabled = True
			optOrdemData.Enabled = True
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	''' <summary>
	''' Both event-scope handlers reset locEvento to a single element at index 0. The UBound test is
	''' then always 0, so a fresh grid row is always added; only the visibility of the grid frame
	''' differs.
	''' </summary>
	Public Sub optEventoSelecionado_Click() 
		
		'x.x.10.1.7
		Try
			
			'TRECHO INCLUIDO PARA ESTAR ASSOCIANDO O CICLO A OCORRENCIA
			ReDim locEvento(0)
			If VB6ArrayMethods.UBound6(locEvento, 1) = 0 Then
				Call IncluiNovaLinhaEvento()
			End If
			fraEventos.Visible = True
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	Public Sub optEventoTodos_Click() 
		
		'x.x.10.1.7
		Try
			
			ReDim locEvento(0)
			If VB6ArrayMethods.UBound6(locEvento, 1) = 0 Then
				Call IncluiNovaLinhaEvento()
			End If
			fraEventos.Visible = False
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Public Sub optImprOcorrencia_Enter() 
		
		'x.x.12.0.19
		Try
			
			' When the break is by occurrence, entering the occurrence print option passes
			' optImprNivel to supVoltaCampo.
			If optQuebraOcorrencia.Value = True Then
				'Retorna Impressão por Nivel
				Call supVoltaCampo(optImprNivel)
			End If
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	''' <summary>
	''' Breaking by level forces printing by level and disables the whole print-mode frame.
	''' </summary>
	Public Sub optQuebraNivel_Enter() 
		
		'x.x.12.0.14
		Try
			
			optImprOcorrencia.Value = False
			optImprNivel.Value = True
			
			frmImpressao.Enabled = False
			
			optImprEvento.Enabled = False
			optImprOcorrencia.Enabled = False
			optImprNivel.Enabled = False
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	''' <summary>
	''' The final state is set by the later lines: the print frame and the Evento and Nivel options
	''' are enabled, Ocorrencia is cleared and disabled, and Nivel is selected.
	''' </summary>
	Public Sub optQuebraOcorrencia_Enter() 
		
		'12.0.14
		Try
			
			frmImpressao.Enabled = True
			
			optImprOcorrencia.Value = False
			optImprOcorrencia.Enabled = False
			
			optImprNivel.Value = True
			
			optImprEvento.Enabled = True
			optImprOcorrencia.Enabled = True
			optImprNivel.Enabled = True
			optImprOcorrencia.Value = False
			optImprOcorrencia.Enabled = False
			
			optImprNivel.Value = True
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	
	''' <summary>
	''' A supCreateRecordset result of vbFalse is the branch in which the recordset is used. The
	''' function returns cdOrganograma from the first Empresa row, or 0 when the table has no rows
	''' or an error is handled.
	''' </summary>
	Private Function ProcuraOrganogramaPadrao() As Short
		
		Dim rdoOrga As DAORecordset
		
		'x.x.10.1.7
		On Error GoTo TrataErro
		
		If supCreateRecordset("Select * from Empresa", vbNullString, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma, rdoOrga) = vbFalse Then
			ProcuraOrganogramaPadrao = IIf(rdoOrga.EOF, 0, rdoOrga("cdOrganograma").Value)
			rdoOrga.Close()
		End If
		
		Exit Function
		
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Function
	
	'x4.21.10.1.7
	Private Function Tem_Ciclo(ByVal CEvento, ByVal COcorrencia)
		
		Dim rdo As DAORecordset
		
		'x.x.10.1.7
		On Error GoTo TrataErro
		
		' A COcorrencia of 0 searches every occurrence of the event. For example, CEvento 5 and
		' COcorrencia 0 build: SELECT EventoOcorrencia.* FROM EventoOcorrencia WHERE cdEvento = 5
		' AND nrCiclo > 0.
		Tem_Ciclo = False
		
		locLinha = "SELECT EventoOcorrencia.* FROM EventoOcorrencia"
		locLinha = locLinha & " WHERE cdEvento = " & CEvento
		If COcorrencia <> 0 Then
			locLinha = locLinha & " AND cdOcorrencia = " & COcorrencia
		End If
		locLinha = locLinha & " AND nrCiclo > 0 "
		If supCreateRecordset(locLinha, vbNullString, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma, rdo) = vbFalse Then
			If Not rdo.EOF Then
				rdo.MoveFirst()
				' The shared locCiclo receives the first matching cycle number only when a
				' specific occurrence was requested.
				If COcorrencia > 0 Then
					locCiclo = rdo("nrCiclo").Value
				End If
				Tem_Ciclo = True
			End If
			rdo.Close()
		End If
		
		Exit Function
		
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Function
	
	Private Function Tem_Nivel(ByVal CEvento, ByVal COcorrencia)
		
		'x.x.10.1.7
		On Error GoTo TrataErro
		
		Dim rdo As DAORecordset
		Tem_Nivel = False
		' Returns True when at least one EventoOcorrenciaNivel row exists for the event/occurrence
		' pair.
		If supCreateRecordset("SELECT * FROM EventoOcorrenciaNivel WHERE cdEvento = " & CEvento & " AND cdOcorrencia = " & COcorrencia, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma, rdo) = vbFalse Then
			If rdo.EOF = False Then
				Tem_Nivel = True
			End If
			rdo.Close()
		End If
		
		Exit Function
		
TrataErro: 
		Call supTrataErro(Err, vbNullString)
	End Function
	
	Public Sub trgEvento_CellChange() 
		Try
			
			' Cursor moves that land on columns 2 or 4 are pushed to the next column. A move to 4
			' becomes 5 and then falls into the column-5 logic below, because these are separate
			' Ifs.
			If TrgEvento.RowIndex > 0 Then
				
				If TrgEvento.ColumnIndex = 2 Then
					TrgEvento.ColumnIndex = 3
				End If
				If TrgEvento.ColumnIndex = 4 Then
					TrgEvento.ColumnIndex = 5
				End If
				If TrgEvento.ColumnIndex = 5 Then
					' campo1 holds the event code and campo3 the occurrence code. Column 5 is
					' editable only when that pair has levels; otherwise the cursor goes back to
					' column 1. A non-numeric code makes CShort throw, which the Catch handles.
					If locEvento(TrgEvento.RowIndex).campo1 <> "" And locEvento(TrgEvento.RowIndex).campo3 <> "" Then
						If Tem_Nivel(CShort(locEvento(TrgEvento.RowIndex).campo1), CShort(locEvento(TrgEvento.RowIndex).campo3)) Then
							TrgEvento.Column(5).Editable = True
							TrgEvento.ColumnIndex = 5
						Else
							TrgEvento.Column(5).Editable = False
							TrgEvento.ColumnIndex = 1
						End If
					Else
						If locEvento(TrgEvento.RowIndex).campo1 <> "" Then
							' When only the event is filled, a new row is appended only if the
							' last row already has an event. The grid is then positioned on its
							' last row.
							If locEvento(VB6ArrayMethods.UBound6(locEvento, 1)).campo1 <> "" Then
								Call IncluiNovaLinhaEvento()
							End If
							Call supTGPosicionaUltimaLinha(TrgEvento)
						End If
					End If
				End If
			End If
			
			' supTGCellChange runs after every cell change, including on row 0.
			Call supTGCellChange(TrgEvento)
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
	
	Public Sub TrgEvento_Click() 
		
		'x.x.10.1.7
		Try
			
			' Clicks on columns 2, 4 and 6 are moved to the column before them, so only the odd
			' columns receive focus from a click.
			Select Case TrgEvento.ColumnIndex 
				Case 2
					TrgEvento.ColumnIndex = 1
				Case 4
					TrgEvento.ColumnIndex = 3
				Case 6
					TrgEvento.ColumnIndex = 5
			End Select
			
		Catch ex As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
	End Sub
End Class
