' Controller for the absence-reason ("Ausencia") maintenance form: it loads, browses, validates,
' saves, deletes and prints rows of the Ausencia table, keyed by the code in mskcdAusencia. The
' form's controls are public fields, and the public Subs are handlers named control_event. Most
' paths set mskcdAusencia.Text and then call Leitura, which fills every control from that row: the
' four navigation buttons, the lookup button and leaving the code field. Grava and Exclui re-check
' the fields and dependent tables before writing inside a transaction, and then clear the form.
' SQL text, lookup settings and some results travel through shared glb* globals, so each step
' overwrites glbSQL before it uses it.
Option Strict Off
Option Explicit On


Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SUControls

''' <summary>
''' Built on an ISUForm passed to the base constructor, and reached through Me.Form. The enable
''' state of the Grava and Exclui buttons follows what is loaded: Limpa_form turns both off, Leitura
''' turns them back on by permission, and eSocial_Desabilita_Botoes_CalculoFechado runs after them
''' so its settings are the ones left in place.
''' </summary>
Public Class clrMotivoFalta
	Inherits SULibrary.SUControlador

	''' <summary>
	''' Leitura sets this to 0 on every successful query.
	''' </summary>
	Dim locTemMovimento As Short
	Dim locReferenciaLida As String = ""
	Dim locReferencia As String = ""

	''' <summary>
	''' The monthly and yearly limits are compared against each other with Val, so an empty field
	''' counts as 0.
	''' </summary>
	Public WithEvents mskqtLimiteFaltasMes As SUControls.ISUMask
	Public WithEvents mskqtLimiteFaltasAno As SUControls.ISUMask
	Public WithEvents chkInDeduzHorasTrab As SUControls.ISUCheckBox
	Public WithEvents chkPagaProporcional As SUControls.ISUCheckBox
	Public WithEvents chkinPerde13Sal As SUControls.ISUCheckBox
	Public WithEvents chkinPerdeFeriado As SUControls.ISUCheckBox
	Public WithEvents chkinPerdeFerias As SUControls.ISUCheckBox
	Public WithEvents chkinPerdeRepouso As SUControls.ISUCheckBox
	Public WithEvents chkinPerdeTempoServico As SUControls.ISUCheckBox
	Public WithEvents chkinPerdeValeTransporte As SUControls.ISUCheckBox
	Public WithEvents chkPagaProporcionalV As SUControls.ISUCheckBox
	Public WithEvents chkPerdeAdiantamento As SUControls.ISUCheckBox
	Public WithEvents cmdAusenciaAnterior As SUControls.ISUCommandButton
	''' <summary>
	''' Key of the Ausencia row. Leitura, navigation, save and delete all build their WHERE clauses
	''' from Val of this text, and it is disabled while a record is loaded.
	''' </summary>
	Public WithEvents mskcdAusencia As SUControls.ISUMask
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents txtdsAusencia As SUControls.ISUMask
	''' <summary>
	''' The four verba fields are always reached through mskcdVerba(0..3): index 0 is saved as
	''' cdVerbaHorasDia, 1 as cdVerbaHorasExced, 2 as cdVerbaHorasNot and 3 as cdVerbaHorasNotExced.
	''' </summary>
	Public WithEvents mskcdVerba_000 As SUControls.ISUMask
	Public WithEvents mskcdVerba_001 As SUControls.ISUMask
	Public WithEvents mskcdVerba_002 As SUControls.ISUMask
	Public WithEvents mskcdVerba_003 As SUControls.ISUMask
	''' <summary>
	''' Shows the category name of the verba in index 0, derived from Procuraverba mode "C".
	''' </summary>
	Public WithEvents lblCategoria As SUControls.ISULabel
	''' <summary>
	''' Start date for counting yearly absences; Grava requires a valid date here whenever the
	''' yearly limit is above 0.
	''' </summary>
	Public WithEvents mskdtLimiteFaltasAno As SUControls.ISUMask
	Public WithEvents chkAvaliacao As SUControls.ISUCheckBox
	Public WithEvents chkinBloqueioImportacaoFalta As SUControls.ISUCheckBox
	Public WithEvents chkinContaAte31 As SUControls.ISUCheckBox
	Public WithEvents chkinContaFevAte30 As SUControls.ISUCheckBox
	''' <summary>
	''' First, next and last browse buttons. With cmdAusenciaAnterior, they are the controls that
	''' mskcdAusencia_Leave steps aside for.
	''' </summary>
	Public WithEvents cmdPrimeiroAusencia As SUControls.ISUCommandButton
	Public WithEvents cmdProximoAusencia As SUControls.ISUCommandButton
	Public WithEvents cmdUltimoAusencia As SUControls.ISUCommandButton
	
	''' <summary>
	''' Returns False, shows a message and returns focus to the monthly field when the monthly limit
	''' exceeds the yearly one. Because Val("") is 0, a monthly limit of 5 with an empty yearly
	''' field fails (5 &gt; 0).
	''' </summary>
	Private Function funValidaCamposLimiteFaltasDiaMes() As Boolean
		Dim Validacao As Boolean
		Validacao = True
		
		If Val(mskqtLimiteFaltasMes.Text) > Val(mskqtLimiteFaltasAno.Text) Then
			Validacao = False
			supSMsgBox("O valor do campo (Quantidade Limite de Faltas por Mês) não pode ser maior que o do campo (Quantidade Limite de Faltas por Ano)!", MsgBoxStyle.Exclamation)
			supVoltaCampo(mskqtLimiteFaltasMes)
		End If
		
		funValidaCamposLimiteFaltasDiaMes = Validacao
	End Function
	
	''' <summary>
	''' Same rule as the monthly check, seen from the yearly field, with focus sent to the yearly
	''' field instead. Grava calls this one first and stops on False, so only one of the two
	''' messages appears.
	''' </summary>
	Private Function funValidaCamposLimiteFaltasDiaAno() As Boolean
		Dim Validacao As Boolean
		Validacao = True
		
		If Val(mskqtLimiteFaltasAno.Text) < Val(mskqtLimiteFaltasMes.Text) Then
			Validacao = False
			supSMsgBox("O valor do campo (Quantidade Limite de Faltas por Ano) não pode ser menor que o do campo (Quantidade Limite de Faltas por Mês)!", MsgBoxStyle.Exclamation)
			supVoltaCampo(mskqtLimiteFaltasAno)
		End If
		
		funValidaCamposLimiteFaltasDiaAno = Validacao
	End Function
	
	Public Sub chkInDeduzHorasTrab_Click()
		
	End Sub
	
	''' <summary>
	''' Each checkbox Leave handler follows this pattern: it hands its control to supValidaCampo,
	''' and any runtime error goes to supTrataErro with an empty context string.
	''' </summary>
	Public Sub chkInDeduzHorasTrab_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkInDeduzHorasTrab)
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub chkinPerde13Sal_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkinPerde13Sal)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub chkinPerdeFeriado_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkinPerdeFeriado)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub chkinPerdeFerias_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkinPerdeFerias)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub chkinPerdeRepouso_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkinPerdeRepouso)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub chkinPerdeTempoServico_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkinPerdeTempoServico)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub chkinPerdeValeTransporte_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkinPerdeValeTransporte)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub chkPagaProporcional_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkPagaProporcional)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub chkPagaProporcionalV_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkPagaProporcionalV)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub chkPerdeAdiantamento_Leave()
		On Error GoTo TrataErro
		
		supValidaCampo(chkPerdeAdiantamento)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Moves to the nearest lower code. It acts only when ActiveControl6 is this button. The query
	''' returns the codes below the current one in descending order. From the first row MovePrevious
	''' reaches BOF, and MoveFirst brings it back to that row. Example: current 7, codes 3, 5 and 9
	''' give rows 5 and 3, so the form ends on 5.
	''' </summary>
	Public Sub cmdAusenciaAnterior_Click()
		Dim rs As DAORecordset = Nothing
		Try
			If Me.Form.ActiveControl6 Is Me.cmdAusenciaAnterior Then
				' Pointer 11 is the hourglass. The button stays disabled during the lookup and is
				' re-enabled before each normal exit below.
				Screen6.MousePointer = 11
				cmdAusenciaAnterior.Enabled = False

				glbSQL = "Select * from Ausencia where cdAusencia < " & Val(mskcdAusencia.Text) & " order by cdAusencia DESC"
				' supCreateRecordset fills rs through its last argument and returns nonzero on
				' failure. The Finally block closes rs on every exit, including the Exit Sub lines
				' inside the Try.
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) <> 0 Then
					Screen6.MousePointer = 0
					cmdAusenciaAnterior.Enabled = True
					Exit Sub
				End If

				' No lower code exists, so the form stays as it is. An empty code field also lands
				' here, because Val("") is 0 and only negative codes would match.
				If rs.EOF Then
					Screen6.MousePointer = 0
					cmdAusenciaAnterior.Enabled = True
					Exit Sub
				End If

				If mskcdAusencia.Text = "" Then
					rs.MoveLast(0)
				Else
					rs.MovePrevious()
				End If

				If rs.BOF Then
					rs.MoveFirst()
				End If

				' Only the key is copied here; Leitura reloads every other field from the database
				' using it.
				mskcdAusencia.Text = rs.Fields("cdAusencia").Value
				Call Leitura()

				' After a record is loaded, the buttons are enabled by permission and the key
				' field is locked, so edits change that row instead of creating a new one. Focus
				' moves to the description.
				sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
				sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
				sbbButtonBar.Buttons("Limpa").Enabled = True
				mskcdAusencia.Enabled = False
				supVoltaCampo(txtdsAusencia)
				cmdAusenciaAnterior.Enabled = True
				cmdAusenciaAnterior.Enabled = True
				Screen6.MousePointer = 0
				eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
			End If

			Exit Sub
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
			Exit Sub
		Finally
			If Not rs Is Nothing Then
				rs.Close()
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Opens a verba lookup for field Index. The four ButtonClick handlers pass 0 to 3, so they
	''' take the ConsultaTabela branch. The Index 4 branch instead fills the shared glb* lookup
	''' settings (table, columns, filter query) and calls supConsultaTabela.
	''' </summary>
	Private Sub ConsultaVerba(ByVal Index As Short)
		
		Screen6.MousePointer = 11
		If Index = 4 Then
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Consulta Verba"
			glbNomeTabela = "Verba"
			glbCampo = "cdVerba dsVerba"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdVerba"
			glbSQL = "SELECT cdVerba,dsVerba FROM Verba where tpReferencia = 'D' and tpCategoria = 'F' and cdFormula = 0 ORDER BY cdVerba"
			supConsultaTabela("", Nothing)
		Else
			ConsultaTabela("Verba/Hora", "")
		End If
		
		supVoltaCampo(mskcdVerba(Index))
		
		' A non-empty glbItemSelect means a row was picked. The code and its description are
		' copied in, and the TAB keystroke moves focus off the field so its Leave handler
		' validates the new code.
		If glbItemSelect <> "" Then
			mskcdVerba(Index).Text = glbItemSelect
			mskcdVerba(Index).Description = Procuraverba(mskcdVerba(Index).Text, "D")
			modRotinas.SendKeys("{TAB}", False)
		End If
		
		Screen6.MousePointer = 0
	End Sub
	
	''' <summary>
	''' Lookup over all absences, ordered by description. On a pick, Leitura loads it and focus goes
	''' to the description; otherwise focus returns to the code field.
	''' </summary>
	Public Sub mskcdAusencia_ButtonClick()
		On Error GoTo TrataErro
		
		Screen6.MousePointer = 11
		glbTituloConsulta = "Consulta Falta"
		glbNomeTabela = "Ausencia"
		glbCampo = "[cdAusencia][dsAusencia]"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdAusencia"
		glbSQL = "Select * from Ausencia order by DsAusencia"
		glbNomeDatabase = ""
		glbConnect = glbDatabaseEmpresaODBC.Connect
		
		supConsultaTabela("", Nothing)
		
		If glbItemSelect <> "" Then
			mskcdAusencia.Text = glbItemSelect
			Call Leitura()
			supVoltaCampo(txtdsAusencia)
		Else
			supVoltaCampo(mskcdAusencia)
		End If
		
		Screen6.MousePointer = 0
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Maps the index to one of the four verba fields. Any other index leaves the result at its
	''' default, Nothing.
	''' </summary>
	Private Function mskcdVerba(ByRef parIndex As Short) As SUControls.ISUMask
		Select Case parIndex
			Case 0
				mskcdVerba = mskcdVerba_000
			Case 1
				mskcdVerba = mskcdVerba_001
			Case 2
				mskcdVerba = mskcdVerba_002
			Case 3
				mskcdVerba = mskcdVerba_003
		End Select
	End Function
	
	''' <summary>
	''' The four ButtonClick handlers differ only in the index they pass to ConsultaVerba.
	''' </summary>
	Public Sub mskcdVerba_000_ButtonClick()
		On Error GoTo TrataErro
		
		ConsultaVerba(0)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub mskcdVerba_001_ButtonClick()
		On Error GoTo TrataErro
		
		ConsultaVerba(1)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub mskcdVerba_002_ButtonClick()
		On Error GoTo TrataErro
		
		ConsultaVerba(2)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Public Sub mskcdVerba_003_ButtonClick()
		On Error GoTo TrataErro
		
		ConsultaVerba(3)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' The four Leave handlers pass their fixed index to the shared mskCdVerba_Leave.
	''' </summary>
	Public Sub mskcdVerba_000_Leave()
		Dim Index As Short = 0
		Call mskCdVerba_Leave(Index)
	End Sub
	
	Public Sub mskcdVerba_001_Leave()
		Dim Index As Short = 1
		Call mskCdVerba_Leave(Index)
	End Sub
	
	Public Sub mskcdVerba_002_Leave()
		Dim Index As Short = 2
		Call mskCdVerba_Leave(Index)
	End Sub
	
	Public Sub mskcdVerba_003_Leave()
		Dim Index As Short = 3
		Call mskCdVerba_Leave(Index)
	End Sub
	
	''' <summary>
	''' Validates verba field Index when focus leaves it. It looks up the code, refreshes the
	''' category label for index 0, refills fields 1 to 3 from the absence's deduct-hours setting,
	''' checks category and reference, and finally checks verba 0 for conflicting uses. A failed
	''' check shows its message and returns focus, but the checks after it still run.
	''' </summary>
	Private Sub mskCdVerba_Leave(ByRef Index As Short)
		On Error GoTo TrataErro
		
		Dim HorasNoturnaDiurna As Short
		Dim HorasExcedDiurna As Short
		Dim HorasExcedNoturna As Short
		
		' An empty or zero code is allowed: it clears the description and skips every other check.
		If Val(mskcdVerba(Index).Text) = 0 Then
			mskcdVerba(Index).Description = ""
			Exit Sub
		End If
		
		If supValidaCampo(mskcdVerba(Index)) = False Then
			Exit Sub
		End If
		
		' Procuraverba mode "D" yields the description. An empty result is treated as an
		' unregistered code, and the routine stops there.
		mskcdVerba(Index).Description = ""
		mskcdVerba(Index).Description = Procuraverba(mskcdVerba(Index).Text, "D")
		If mskcdVerba(Index).Description = "" Then
			supSMsgBox("Verba não cadastrada.", MsgBoxStyle.Exclamation)
			supVoltaCampo(mskcdVerba(Index))
			Exit Sub
		End If
		
		' Only index 0 drives the category label. The letters P, D, F and V become Provento,
		' Desconto, Formadora and Vantagem, and any other result leaves it blank.
		If Index = 0 Then
			
			If supCampoPreenchido(mskcdVerba(Index)) = False Then
				Exit Sub
			End If
			
			lblCategoria.Caption = Procuraverba(mskcdVerba(0).Text, "C")
			If lblCategoria.Caption = "P" Then
				lblCategoria.Caption = "Provento"
			ElseIf lblCategoria.Caption = "D" Then 
				lblCategoria.Caption = "Desconto"
			ElseIf lblCategoria.Caption = "F" Then 
				lblCategoria.Caption = "Formadora"
			ElseIf lblCategoria.Caption = "V" Then 
				lblCategoria.Caption = "Vantagem"
			Else
				lblCategoria.Caption = ""
			End If
		End If
		
		' Reads the stored InDeduzHorasTrab of the current absence code, not the checkbox. Only
		' when it is "S" and verba 0 has category "P" do the three values come from
		' funVerbaPersonalizada for 201, 202 and 203; otherwise all three are 0.
		If BuscaDescricao("Ausencia", Val(mskcdAusencia.Text), "cdAusencia", "InDeduzHorasTrab", "") = "S" Then
			
			If Procuraverba(mskcdVerba(0).Text, "C") = "P" Then
				HorasNoturnaDiurna = CShort(funVerbaPersonalizada("P", CStr(201), "V"))
				HorasExcedDiurna = CShort(funVerbaPersonalizada("P", CStr(202), "V"))
				HorasExcedNoturna = CShort(funVerbaPersonalizada("P", CStr(203), "V"))
			Else
				HorasNoturnaDiurna = 0
				HorasExcedDiurna = 0
				HorasExcedNoturna = 0
			End If
		Else
			HorasNoturnaDiurna = 0
			HorasExcedDiurna = 0
			HorasExcedNoturna = 0
		End If
		
		' Fields 1 to 3 and their descriptions are overwritten with these values, whichever of the
		' four fields was just left. Example: stored flag "N" sets all three fields to "0".
		mskcdVerba(1).Text = CStr(HorasNoturnaDiurna)
		mskcdVerba(2).Text = CStr(HorasExcedDiurna)
		mskcdVerba(3).Text = CStr(HorasExcedNoturna)
		
		mskcdVerba(1).Description = Procuraverba(mskcdVerba(1).Text, "D")
		mskcdVerba(2).Description = Procuraverba(mskcdVerba(2).Text, "D")
		mskcdVerba(3).Description = Procuraverba(mskcdVerba(3).Text, "D")
		
		Select Case Index
			Case 1
				If mskcdVerba(Index).Text <> HorasNoturnaDiurna Then
					supSMsgBox("Verba Hrs.Adic.Noturno deve ser " & HorasNoturnaDiurna & "!", MsgBoxStyle.Exclamation)
					supVoltaCampo(mskcdVerba(Index))
				End If
			Case 2
				If mskcdVerba(Index).Text <> HorasExcedDiurna Then
					supSMsgBox("Verba Hrs.Exced.Diurnas deve ser " & HorasExcedDiurna & "!", MsgBoxStyle.Exclamation)
					supVoltaCampo(mskcdVerba(Index))
				End If
			Case 3
				If mskcdVerba(Index).Text <> HorasExcedNoturna Then
					supSMsgBox("Verba Hrs.Exced.Noturnas deve ser " & HorasExcedNoturna & "!", MsgBoxStyle.Exclamation)
					supVoltaCampo(mskcdVerba(Index))
				End If
		End Select
		
		
		' The allowed categories depend on the stored deduct flag. With "S" the category must be F
		' or P; otherwise it must be F or D. Example: a "P" verba on an absence whose flag is "N"
		' is rejected. The reference (mode "R") must be H or D either way.
		If Val(mskcdVerba(Index).Text) > 0 Then
			If BuscaDescricao("Ausencia", Val(mskcdAusencia.Text), "CdAusencia", "InDeduzHorasTrab", "") = "S" Then
				If Procuraverba(mskcdVerba(Index).Text, "C") <> "F" And Procuraverba(mskcdVerba(Index).Text, "C") <> "P" Then
					supSMsgBox("A categoria da verba deve ser Formadora ou Provento!", MsgBoxStyle.Exclamation)
					supVoltaCampo(mskcdVerba(Index))
				End If
			Else
				If Procuraverba(mskcdVerba(Index).Text, "C") <> "F" And Procuraverba(mskcdVerba(Index).Text, "C") <> "D" Then
					supSMsgBox("A categoria da verba deve ser Formadora ou Desconto!", MsgBoxStyle.Exclamation)
					supVoltaCampo(mskcdVerba(Index))
				End If
			End If
			
			If Procuraverba(mskcdVerba(Index).Text, "R") <> "H" And Procuraverba(mskcdVerba(Index).Text, "R") <> "D" Then
				supSMsgBox("A referência da Verba deve ser Horas ou Dias!", MsgBoxStyle.Exclamation)
				supVoltaCampo(mskcdVerba(Index))
			End If
		End If
		
		' Verba 0 is also checked against its other uses. glbSQL receives the returned message
		' here, and an empty string means no conflict.
		If Val(mskcdVerba(0).Text) > 0 Then
			
			glbSQL = ConsisteIncidenciaVerba(Val(mskcdVerba(0).Text))
			If glbSQL <> "" Then
				supSMsgBox(glbSQL & "!", MsgBoxStyle.Exclamation)
				supVoltaCampo(mskcdVerba(0))
			End If
		End If
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Looks for uses of verba PVerba in four places and stops at the first hit. The order is:
	''' IncidenciaCalculo, then TipoMedia.cdVerbaMedia, then InstalacaoCalendario rows with
	''' cdSituacao &gt; 0 using it in any of the four hour columns, then other Ausencia rows using
	''' it in those columns. It returns that place's message, or "" when none match.
	''' </summary>
	Private Function ConsisteIncidenciaVerba(ByVal PVerba As Object) As String
		
		Dim MSGError As String
		Dim rs As DAORecordset
		
		MSGError = ""
		glbSQL = "SELECT cdVerba from IncidenciaCalculo where cdVerba = " & PVerba
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) = 0 Then
			If rs.EOF = False Then
				MSGError = "Esta Verba já está cadastrada para uma Incidência de Cálculo"
			Else
				glbSQL = "SELECT cdTipoMedia from TipoMedia where cdVerbaMedia = " & PVerba
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) = 0 Then
					If rs.EOF = False Then
						MSGError = "Esta Verba já incide para Tipo de Media"
					Else
						glbSQL = "SELECT stCalendario, cdSituacao from InstalacaoCalendario "
						glbSQL = glbSQL & " WHERE cdSituacao > 0"
						glbSQL = glbSQL & " and ( cdVerbaHorasDia = " & PVerba
						glbSQL = glbSQL & "    or cdVerbaHorasExced = " & PVerba
						glbSQL = glbSQL & "    or cdVerbaHorasNot = " & PVerba
						glbSQL = glbSQL & "    or cdVerbaHorasNotExced = " & PVerba & ") "
						If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) = 0 Then
							If rs.EOF = False Then
								MSGError = "Esta Verba já incide para outra Instalação de Calendário"
							Else
								glbSQL = "SELECT  * from Ausencia "
								' Excluding the current code lets an absence be saved again with
								' its own verbas. Example: absence 4 already storing verba 120 in
								' cdVerbaHorasDia does not match itself.
								glbSQL = glbSQL & " WHERE cdAusencia <> " & Val(mskcdAusencia.Text)
								glbSQL = glbSQL & " and ( cdVerbaHorasDia = " & PVerba
								glbSQL = glbSQL & "    or cdVerbaHorasExced = " & PVerba
								glbSQL = glbSQL & "    or cdVerbaHorasNot = " & PVerba
								glbSQL = glbSQL & "    or cdVerbaHorasNotExced = " & PVerba & ") "
								If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) = 0 Then
									If rs.EOF = False Then
										MSGError = "Esta Verba já incide para outra Ausência"
									End If
								End If
							End If
						End If
					End If
				End If
			End If
			rs.Close()
		End If
		
		ConsisteIncidenciaVerba = MSGError
	End Function
	
	
	''' <summary>
	''' Runs supValidaCampo on the date field and, if it passes, calls ValidaData on it.
	''' </summary>
	Public Sub mskdtLimiteFaltasAno_Leave()
		Dim Validacao As Boolean
		
		On Error GoTo TrataErro
		
		If supValidaCampo(mskdtLimiteFaltasAno) = False Then
			Exit Sub
		End If
		Validacao = ValidaData(mskdtLimiteFaltasAno)
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Runs the yearly-versus-monthly check on leaving the field. The result is not acted on here,
	''' because the check shows its own message and Grava checks again before writing.
	''' </summary>
	Public Sub mskqtLimiteFaltasAno_Leave()
		On Error GoTo TrataErro
		
		If supValidaCampo(mskqtLimiteFaltasAno) = False Then
			Exit Sub
		End If
		
		Call funValidaCamposLimiteFaltasDiaAno()
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Runs the monthly-versus-yearly check on leaving the monthly field; as with the yearly field,
	''' Grava repeats it.
	''' </summary>
	Public Sub mskqtLimiteFaltasMes_Leave()
		
		On Error GoTo TrataErro
		
		If supValidaCampo(mskqtLimiteFaltasMes) = False Then
			Exit Sub
		End If
		
		Call funValidaCamposLimiteFaltasDiaMes()
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Deletes the loaded absence. Before confirming, it checks in turn for movement rows, calendar
	''' installations (stCalendario 7 or 10), effectiveness types (cdTipoIntegracao 2) and
	''' absence/leave group items (tpItem 1) that use this code. Each hit shows a message and stops.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		
		On Error GoTo TrataErro
		
		' A blank description means no record is loaded, so the routine only refocuses the field.
		If Trim(txtdsAusencia.Text) = "" Then
			supVoltaCampo(txtdsAusencia)
			Exit Sub
		End If
		
		If procuraAusenciaMovimento(mskcdAusencia.Text) = -1 Then
			supSMsgBox("Existe Movimento de Falta p/ este Código", MsgBoxStyle.Exclamation)
			supVoltaCampo(txtdsAusencia)
			Exit Sub
		End If
		
		If procuraAusenciaInstalCalendario(mskcdAusencia.Text) = -1 Then
			supSMsgBox("Existe Instalação de Calendário com esta Falta", MsgBoxStyle.Exclamation)
			supVoltaCampo(txtdsAusencia)
			Exit Sub
		End If
		
		If ProcuraFaltaTipoEfetividade(mskcdAusencia.Text) = -1 Then
			supSMsgBox("Existe Tipo de Efetividade com esta Falta", MsgBoxStyle.Exclamation)
			supVoltaCampo(txtdsAusencia)
			Exit Sub
		End If
		
		If procuraAusenciaFaltaAfast = True Then
			supSMsgBox("Existe Grupo de Falta e Afastamento instalado com este Código de Falta.", MsgBoxStyle.Exclamation)
			supVoltaCampo(txtdsAusencia)
			Exit Sub
		End If
		
		' When eSocial_TemFichaFinanceira_FolhaPagamento returns True, the routine stops here
		' after resetting the pointer, and no message is shown.
		If eSocial_TemFichaFinanceira_FolhaPagamento = True Then
			Screen6.MousePointer = 0
			Exit Sub
		End If
		
		
		' Order is confirmation, then authorization for "Exclui", then the transaction. Declining
		' the confirmation only sends focus back to the description.
		If supConfirmaExclusao() Then
			If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
				Exit Sub
			End If
			
			' Inside the transaction it deletes the Ausencia row and its VERBA_TIPO_CALC_FALTA
			' rows, writes two logs and calls DeletaFiltroResultadoCod(0, 0, 29). It commits only
			' after all of these, then clears the form.
			supBeginTrans()
			
			glbSQL = "DELETE from Ausencia where cdAusencia = " & Val(mskcdAusencia.Text)
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXECUTAR, glbPlataforma) <> 0 Then
				GoTo TrataErro
			End If
			
			glbSQL = "DELETE from VERBA_TIPO_CALC_FALTA where cdAusencia = " & Val(mskcdAusencia.Text)
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXECUTAR, glbPlataforma) <> 0 Then
				GoTo TrataErro
			End If
			Call eSocial_LogParametrosCalculo_Grava("Motivo Falta Verba", "EXC AUSENCIA - cdAusencia : " & mskcdAusencia.Text)
			supLogAtualizacao(sbbButtonBar.Menu, "EXC AUSENCIA - cdAusencia:" & mskcdAusencia.Text)
			Call DeletaFiltroResultadoCod(0, 0, 29)
			supCommitTrans()
			supLimpaForm(Me.Form)
		Else
			supVoltaCampo(txtdsAusencia)
		End If
		Exit Sub
		
TrataErro: 
		' supVerificaErro decides recovery. A result of 1 resumes at the failing statement and
		' retries it; 2 clears the form and resets the pointer; any other value simply ends the
		' Sub.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(Me.Form)
				Screen6.MousePointer = 0
		End Select
	End Sub
	
	''' <summary>
	''' Saves the form as an INSERT when no Ausencia row has this code, or an UPDATE otherwise. It
	''' runs all validations first, then the write, funAtualizaVerbasFaltaProporcional,
	''' AtualizaIndicadorMatrizCalendario and DeletaFiltroResultadoCod inside one transaction, and
	''' commits only when all succeed.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		Dim rs As DAORecordset
		Dim Retorno As Short
		
		On Error GoTo TrataErro
		
		If funValidaCamposLimiteFaltasDiaAno() = False Then
			Exit Sub
		End If
		
		If funValidaCamposLimiteFaltasDiaMes() = False Then
			Exit Sub
		End If
		
		If Trim(txtdsAusencia.Text) = "" Then
			supSMsgBox("Informe a descrição da Falta", MsgBoxStyle.Exclamation)
			supVoltaCampo(txtdsAusencia)
			Exit Sub
		End If
		
		' The date is demanded only for a positive yearly limit. Example: limit 10 with a blank
		' date shows the message; limit empty (Val 0) skips it.
		If Val(mskqtLimiteFaltasAno.Text) > 0 And IsDate6(mskdtLimiteFaltasAno.Text) = False Then
			supSMsgBox("Informe a data de início para contagem das faltas", MsgBoxStyle.Exclamation)
			supVoltaCampo(mskdtLimiteFaltasAno)
			Exit Sub
		End If
		
		If eSocial_TemFichaFinanceira_FolhaPagamento = True Then
			Screen6.MousePointer = 0
			Exit Sub
		End If
		
		Screen6.MousePointer = 11
		
		glbSQL = "Select * from Ausencia where cdAusencia = " & Val(mskcdAusencia.Text)
		Retorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs)
		If Retorno <> 0 Then
			'Não precisa fazer nada, retorno já é tratado na funcao supCreateRecordset
		Else
			If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
				Exit Sub
			Else
				supBeginTrans()
				If rs.EOF Then
					' The column list and the VALUES list below must stay in the same order;
					' adding a column means adding it to both, and also to the UPDATE and to
					' Leitura.
					glbSQL = "INSERT INTO Ausencia ("
					glbSQL = glbSQL & "cdAusencia, "
					glbSQL = glbSQL & "DsAusencia, "
					glbSQL = glbSQL & "InPerdeTempoServico, "
					glbSQL = glbSQL & "InPerdeFerias, "
					glbSQL = glbSQL & "InPerde13Sal, "
					glbSQL = glbSQL & "inPerdeRepouso, "
					glbSQL = glbSQL & "inPerdeFeriado, "
					glbSQL = glbSQL & "inPerdeAdiantamento, "
					glbSQL = glbSQL & "inPagaProporcional, "
					glbSQL = glbSQL & "inPagaProporcionalV, "
					glbSQL = glbSQL & "inDeduzHorasTrab, "
					glbSQL = glbSQL & "inAvaliacao, "
					glbSQL = glbSQL & "InPerdeValeTransporte,"
					glbSQL = glbSQL & "qtLimiteFaltas,"
					glbSQL = glbSQL & "dtLimiteFaltas,"
					glbSQL = glbSQL & "inBloqueioMvtoFalta,"
					glbSQL = glbSQL & "cdVerbaHorasDia,"
					glbSQL = glbSQL & "cdVerbaHorasExced,"
					glbSQL = glbSQL & "cdVerbaHorasNot,"
					glbSQL = glbSQL & "cdVerbaHorasNotExced,"
					glbSQL = glbSQL & "inContaAte31,"
					glbSQL = glbSQL & "inContaFevAte30,"
					glbSQL = glbSQL & "qtLimiteFaltasMes)"
					glbSQL = glbSQL & "VALUES ("
					glbSQL = glbSQL & Val(mskcdAusencia.Text)
					' Text values are passed through supDuplicaAspas and placed between double
					' quotes. Checkbox flags are stored as "S" or "N".
					glbSQL = glbSQL & ", """ & supDuplicaAspas(txtdsAusencia.Text) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkinPerdeTempoServico.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkinPerdeFerias.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkinPerde13Sal.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkinPerdeRepouso.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkinPerdeFeriado.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkPerdeAdiantamento.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkPagaProporcional.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkPagaProporcionalV.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkInDeduzHorasTrab.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkAvaliacao.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkinPerdeValeTransporte.Value, "S", "N")) & """"
					' The limit is written as Val of the text, so an empty field becomes 0.
					glbSQL = glbSQL & ", " & IIf(IsNull(mskqtLimiteFaltasAno.Text) = True, 0, Val(mskqtLimiteFaltasAno.Text))
					' A valid date is written as a #mm/dd/yyyy# literal; anything else stores
					' NULL.
					If IsDate6(CStr(mskdtLimiteFaltasAno.FormattedText)) = True Then
						glbSQL = glbSQL & ", #" & Format6(mskdtLimiteFaltasAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
					Else
						glbSQL = glbSQL & ", NULL"
					End If
					glbSQL = glbSQL & ", """ & supDuplicaAspas(IIf(chkinBloqueioImportacaoFalta.Value, "S", "N")) & """"
					glbSQL = glbSQL & ","
					glbSQL = glbSQL & Val(mskcdVerba(0).Text)
					glbSQL = glbSQL & ","
					glbSQL = glbSQL & Val(mskcdVerba(1).Text)
					glbSQL = glbSQL & ","
					glbSQL = glbSQL & Val(mskcdVerba(2).Text)
					glbSQL = glbSQL & ","
					glbSQL = glbSQL & Val(mskcdVerba(3).Text)
					' These two flags are stored as -1 or 0, not "S"/"N", and Leitura reads them
					' back by comparing with -1.
					glbSQL = glbSQL & "," & IIf(chkinContaAte31.Value, -1, 0)
					glbSQL = glbSQL & "," & IIf(chkinContaFevAte30.Value, -1, 0)
					glbSQL = glbSQL & "," & IIf(IsNull(mskqtLimiteFaltasMes.Text) = True, 0, Val(mskqtLimiteFaltasMes.Text))
					glbSQL = glbSQL & ")"
					If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXECUTAR, glbPlataforma) <> 0 Then
						GoTo TrataErro
					End If
					supLogAtualizacao(sbbButtonBar.Menu, "INC AUSENCIA - cdAusencia:" & mskcdAusencia.Text)
					Call eSocial_LogParametrosCalculo_Grava("Motivo Falta Verba", "INC AUSENCIA - cdAusencia : " & mskcdAusencia.Text)
				Else
					' The UPDATE writes the same columns as the INSERT, with the key set to its
					' own value and also used in the WHERE clause.
					glbSQL = "UPDATE Ausencia SET "
					glbSQL = glbSQL & "cdAusencia = " & Val(mskcdAusencia.Text)
					glbSQL = glbSQL & ", DsAusencia = """ & supDuplicaAspas(txtdsAusencia.Text) & """"
					glbSQL = glbSQL & ", InPerdeTempoServico = """ & supDuplicaAspas(IIf(chkinPerdeTempoServico.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", InPerdeFerias = """ & supDuplicaAspas(IIf(chkinPerdeFerias.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", InPerde13Sal = """ & supDuplicaAspas(IIf(chkinPerde13Sal.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", inPerdeRepouso = """ & supDuplicaAspas(IIf(chkinPerdeRepouso.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", inPerdeFeriado = """ & supDuplicaAspas(IIf(chkinPerdeFeriado.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", inPerdeAdiantamento = """ & supDuplicaAspas(IIf(chkPerdeAdiantamento.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", inPagaProporcional = """ & supDuplicaAspas(IIf(chkPagaProporcional.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", inPagaProporcionalV = """ & supDuplicaAspas(IIf(chkPagaProporcionalV.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", inDeduzHorasTrab = """ & supDuplicaAspas(IIf(chkInDeduzHorasTrab.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", inAvaliacao = """ & supDuplicaAspas(IIf(chkAvaliacao.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", InPerdeValeTransporte = """ & supDuplicaAspas(IIf(chkinPerdeValeTransporte.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", qtLimiteFaltas = " & IIf(IsNull(mskqtLimiteFaltasAno.Text) = True, 0, Val(mskqtLimiteFaltasAno.Text))
					If IsDate6(CStr(mskdtLimiteFaltasAno.FormattedText)) = True Then
						glbSQL = glbSQL & ", dtLimiteFaltas = #" & Format6(mskdtLimiteFaltasAno.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
					Else
						glbSQL = glbSQL & ", dtLimiteFaltas = NULL"
					End If
					glbSQL = glbSQL & ", inBloqueioMvtoFalta = """ & supDuplicaAspas(IIf(chkinBloqueioImportacaoFalta.Value, "S", "N")) & """"
					glbSQL = glbSQL & ", cdVerbaHorasDia = " & Val(mskcdVerba(0).Text)
					glbSQL = glbSQL & ", cdVerbaHorasExced = " & Val(mskcdVerba(1).Text)
					glbSQL = glbSQL & ", cdVerbaHorasNot = " & Val(mskcdVerba(2).Text)
					glbSQL = glbSQL & ", cdVerbaHorasNotExced = " & Val(mskcdVerba(3).Text)
					glbSQL = glbSQL & ", inContaAte31 = " & IIf(chkinContaAte31.Value, -1, 0)
					glbSQL = glbSQL & ", inContaFevAte30 = " & IIf(chkinContaFevAte30.Value, -1, 0)
					glbSQL = glbSQL & ", qtLimiteFaltasMes = " & IIf(IsNull(mskqtLimiteFaltasMes.Text) = True, 0, Val(mskqtLimiteFaltasMes.Text))
					glbSQL = glbSQL & " WHERE "
					glbSQL = glbSQL & "cdAusencia = " & Val(mskcdAusencia.Text)
					If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.EXECUTAR, glbPlataforma) <> 0 Then
						GoTo TrataErro
					End If
					supLogAtualizacao(sbbButtonBar.Menu, "ALT AUSENCIA - cdAusencia:" & mskcdAusencia.Text)
					Call eSocial_LogParametrosCalculo_Grava("Motivo Falta Verba", "ALT AUSENCIA - cdAusencia : " & mskcdAusencia.Text)
				End If
				
				' rs was opened only to decide between INSERT and UPDATE, so it is closed before
				' the follow-up steps.
				rs.Close()
				
				' A nonzero result is handled like a failed SQL statement and goes to TrataErro
				' before any commit.
				If funAtualizaVerbasFaltaProporcional(CShort(mskcdAusencia.Text)) <> 0 Then
					GoTo TrataErro
				End If
				
				Call AtualizaIndicadorMatrizCalendario(True, True)
				
				Call DeletaFiltroResultadoCod(0, 0, 29)
				supCommitTrans()
				supLimpaForm(Me.Form)
				Screen6.MousePointer = 0
			End If
		End If
		
		Exit Sub
		
TrataErro: 
		' Same recovery as Exclui: 1 retries the failing statement, and 2 clears the form.
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(Me.Form)
				Screen6.MousePointer = 0
		End Select
	End Sub
	
	''' <summary>
	''' Prints every Ausencia row in code order. The report title carries the company name and the
	''' month of glbDtRef formatted as mm/yyyy. The form is cleared before printing, and focus
	''' returns to the code field afterwards.
	''' </summary>
	Public Sub sbbButtonBar_Imprime()
		Dim rs As DAORecordset
		Dim Linha As String
		
		Linha = ""
		
		On Error GoTo TrataErro
		
		supLimpaForm(Me.Form)
		
		glbSQL = "Select * from Ausencia order by cdAusencia"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) <> 0 Then
			supSMsgBox("Tabela Vazia", MsgBoxStyle.Exclamation)
			supVoltaCampo(mskcdAusencia)
			Screen6.MousePointer = 0
			Exit Sub
		End If
		
		If rs.EOF Then
			supSMsgBox("Tabela Vazia", MsgBoxStyle.Exclamation)
		Else
			Screen6.MousePointer = 11
			
			If supInicializaRelatorio(50, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
				
				Do While rs.EOF = False
					
					' A cancelled report stops the loop early; supFinalizaRelatorio still runs.
					If glbRelatorioCancelado Then
						Exit Do
					End If
					
					' The two header lines are repeated whenever glbSaltouPagina is set. Their
					' columns line up with the start positions used by supMontaLinha below.
					If glbSaltouPagina Then
						supImprimeLinha("                                   ___________________Considera para______________________   Paga Proporc.      Deduz", "")
						supImprimeLinha("Código Descrição                   T.Serviço  Férias  13ºSalario  Repouso  Feriado  Adiant.  Prov.   Vant.    Hrs.Trab.", "")
					End If
					
					' Each row is a 132-character blank line filled field by field. Example: the
					' code goes in 5 characters from column 1, and the description in 25
					' characters from column 8.
					Linha = Space(132)
					
					supMontaLinha(Linha, rs.Fields("cdAusencia").Value, 5, "D", 1)
					supMontaLinha(Linha, rs.Fields("DsAusencia").Value, 25, "E", 8)
					' Each flag prints as "Sim" only when stored as "S"; any other value prints
					' "Não".
					supMontaLinha(Linha, IIf(rs.Fields("InPerdeTempoServico").Value = "S", "Sim", "Não"), 3, "E", 39)
					supMontaLinha(Linha, IIf(rs.Fields("inPerdeFerias").Value = "S", "Sim", "Não"), 3, "E", 48)
					supMontaLinha(Linha, IIf(rs.Fields("InPerde13Sal").Value = "S", "Sim", "Não"), 3, "E", 58)
					supMontaLinha(Linha, IIf(rs.Fields("inPerdeRepouso").Value = "S", "Sim", "Não"), 3, "E", 69)
					supMontaLinha(Linha, IIf(rs.Fields("inPerdeFeriado").Value = "S", "Sim", "Não"), 3, "E", 78)
					supMontaLinha(Linha, IIf(rs.Fields("inPerdeAdiantamento").Value = "S", "Sim", "Não"), 3, "E", 86)
					supMontaLinha(Linha, IIf(rs.Fields("inPagaProporcional").Value = "S", "Sim", "Não"), 3, "E", 94)
					supMontaLinha(Linha, IIf(rs.Fields("inPagaProporcionalV").Value = "S", "Sim", "Não"), 3, "E", 102)
					supMontaLinha(Linha, IIf(rs.Fields("inDeduzHorasTrab").Value = "S", "Sim", "Não"), 3, "E", 113)
					
					supImprimeLinha(Linha, "")
					
					rs.MoveNext()
				Loop 
				
				supFinalizaRelatorio(Nothing)
			End If
		End If
		
		' This runs after both branches, so rs is closed whether or not the table had rows.
		rs.Close()
		
		Screen6.MousePointer = 0
		supVoltaCampo(mskcdAusencia)
		' SetFocus is called only on the desktop; otherwise only supVoltaCampo is used.
		If supAmbienteDesktop Then
			CObj(mskcdAusencia).SetFocus()
		End If
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
		Exit Sub
	End Sub
	
	''' <summary>
	''' Clears the form for a new entry: both write buttons off, all fields reset, the next free
	''' code proposed, and focus on the code field.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		On Error GoTo TrataErro
		
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		Call Limpa_form()
		
		Call sequencia()
		
		supVoltaCampo(mskcdAusencia)
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Loads the lowest code through a min() subquery. A failed query also shows "Tabela Vazia".
	''' </summary>
	Public Sub cmdPrimeiroAusencia_Click()
		Dim rs As DAORecordset = Nothing
		Try
			If Me.Form.ActiveControl6 Is Me.cmdPrimeiroAusencia Then
				cmdPrimeiroAusencia.Enabled = False
				Screen6.MousePointer = 11

				glbSQL = "Select * from Ausencia where cdAusencia in"
				glbSQL = glbSQL & " (Select min(cdAusencia) from Ausencia)"
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) <> 0 Then
					supSMsgBox("Tabela Vazia", MsgBoxStyle.Exclamation)
					supVoltaCampo(mskcdAusencia)
					cmdPrimeiroAusencia.Enabled = True
					Screen6.MousePointer = 0
					Exit Sub
				End If

				If rs.EOF Then
					supSMsgBox("Tabela Vazia", MsgBoxStyle.Exclamation)
					cmdPrimeiroAusencia.Enabled = True
					Screen6.MousePointer = 0
					Exit Sub
				End If

				mskcdAusencia.Text = rs.Fields("cdAusencia").Value
				Call Leitura()

				sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
				sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
				sbbButtonBar.Buttons("Limpa").Enabled = True
				mskcdAusencia.Enabled = False
				supVoltaCampo(txtdsAusencia)
				cmdPrimeiroAusencia.Enabled = True
				Screen6.MousePointer = 0
				eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
			End If

			Exit Sub
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
			Exit Sub
		Finally
			If Not rs Is Nothing Then
				rs.Close()
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Moves to the next higher code. The query returns codes at or above the current one in
	''' ascending order. MoveNext skips the current row, and at EOF MoveLast returns to the last
	''' row. Example: codes 3, 5 and 9 with current 5 give 9; current 9 stays on 9; current 6 also
	''' lands on 9. An empty field is Val 0, so MoveFirst loads the lowest code.
	''' </summary>
	Public Sub cmdProximoAusencia_Click()
		Dim rs As DAORecordset = Nothing
		Try
			If Me.Form.ActiveControl6 Is Me.cmdProximoAusencia Then
				cmdProximoAusencia.Enabled = False
				Screen6.MousePointer = 11

				glbSQL = "Select * from Ausencia where cdAusencia >= " & Val(mskcdAusencia.Text) & " order by cdAusencia"
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) <> 0 Then
					cmdProximoAusencia.Enabled = True
					Screen6.MousePointer = 0
					Exit Sub
				End If

				If rs.EOF Then
					cmdProximoAusencia.Enabled = True
					supVoltaCampo(mskcdAusencia)
					Screen6.MousePointer = 0
					Exit Sub
				End If

				If mskcdAusencia.Text = "" Then
					rs.MoveFirst()
				Else
					rs.MoveNext()
				End If
				If rs.EOF Then
					rs.MoveLast(0)
				End If

				mskcdAusencia.Text = rs.Fields("cdAusencia").Value
				Call Leitura()

				sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
				sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
				sbbButtonBar.Buttons("Limpa").Enabled = True
				mskcdAusencia.Enabled = False
				supVoltaCampo(txtdsAusencia)
				cmdProximoAusencia.Enabled = True
				Screen6.MousePointer = 0
				eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
			End If

			Exit Sub
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
			Exit Sub
		Finally
			If Not rs Is Nothing Then
				rs.Close()
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Loads the highest code through a max() subquery, with the same handling as
	''' cmdPrimeiroAusencia_Click.
	''' </summary>
	Public Sub cmdUltimoAusencia_Click()
		Dim rs As DAORecordset = Nothing
		Try
			If Me.Form.ActiveControl6 Is Me.cmdUltimoAusencia Then
				cmdUltimoAusencia.Enabled = False
				Screen6.MousePointer = 11

				glbSQL = "Select * from Ausencia where cdAusencia in"
				glbSQL = glbSQL & " (Select max(cdAusencia) from Ausencia)"
				If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) <> 0 Then
					supSMsgBox("Tabela Vazia", MsgBoxStyle.Exclamation)
					supVoltaCampo(mskcdAusencia)
					cmdUltimoAusencia.Enabled = True
					Screen6.MousePointer = 0
					Exit Sub
				End If

				If rs.EOF Then
					supSMsgBox("Tabela Vazia", MsgBoxStyle.Exclamation)
					cmdUltimoAusencia.Enabled = True
					Screen6.MousePointer = 0
					Exit Sub
				End If

				mskcdAusencia.Text = rs.Fields("cdAusencia").Value
				Call Leitura()

				sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
				sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
				sbbButtonBar.Buttons("Limpa").Enabled = True
				mskcdAusencia.Enabled = False
				supVoltaCampo(txtdsAusencia)
				cmdUltimoAusencia.Enabled = True
				Screen6.MousePointer = 0
				eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
			End If

			Exit Sub
		Catch ex As Exception
			supTrataErro(Err, vbNullString)
			Exit Sub
		Finally
			If Not rs Is Nothing Then
				rs.Close()
			End If
		End Try
	End Sub
	
	''' <summary>
	''' On load, it applies the default control properties, clears the form, proposes the next code,
	''' and then applies the eSocial button rule.
	''' </summary>
	Public Sub Form_Load()
		On Error GoTo TrataErro
		
		'Chamado 16314
		ajustaPropriedadesPadrao(Me.Form)

		Screen6.MousePointer = 11
		Call Limpa_form()
		Call sequencia()
		Screen6.MousePointer = 0
		eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	Private Sub HabilitaOpcoes(ByVal POpcao As Short)
		chkinPerdeTempoServico.Enabled = POpcao
		chkinPerdeFerias.Enabled = POpcao
		chkinPerde13Sal.Enabled = POpcao
		chkinPerdeRepouso.Enabled = POpcao
		chkinPerdeFeriado.Enabled = POpcao
		chkPerdeAdiantamento.Enabled = POpcao
		chkInDeduzHorasTrab.Enabled = POpcao
		chkPagaProporcional.Enabled = True
		chkPagaProporcionalV.Enabled = POpcao
	End Sub
	
	''' <summary>
	''' Fills every control from the Ausencia row whose code is in mskcdAusencia. When the query
	''' succeeds, Grava is enabled and the code field is locked even if no row exists, so a new code
	''' can be entered and then saved as an INSERT. Exclui is enabled only when a row is found.
	''' </summary>
	Private Sub Leitura()
		Dim rs As DAORecordset = Nothing
		Dim Retorno As Short
		
		Try
			glbSQL = "Select * from Ausencia where cdAusencia = " & Val(mskcdAusencia.Text)
			Retorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs)
			If Retorno <> 0 Then
				'Não precisa fazer nada, retorno já é tratado na funcao supCreateRecordset
			Else
				sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
				mskcdAusencia.Enabled = False

				locTemMovimento = 0

				If Not rs.EOF Then
					txtdsAusencia.Text = rs.Fields("DsAusencia").Value
					' The "S"/"N" columns map to checkbox value 1 for "S" and 0 for anything else.
					chkinPerdeTempoServico.Value = IIf(rs.Fields("InPerdeTempoServico").Value = "S", 1, 0)
					chkinPerdeFerias.Value = IIf(rs.Fields("inPerdeFerias").Value = "S", 1, 0)
					chkinPerde13Sal.Value = IIf(rs.Fields("InPerde13Sal").Value = "S", 1, 0)
					chkinPerdeRepouso.Value = IIf(rs.Fields("inPerdeRepouso").Value = "S", 1, 0)
					chkinPerdeFeriado.Value = IIf(rs.Fields("inPerdeFeriado").Value = "S", 1, 0)
					chkPerdeAdiantamento.Value = IIf(rs.Fields("inPerdeAdiantamento").Value = "S", 1, 0)
					chkInDeduzHorasTrab.Value = IIf(rs.Fields("inDeduzHorasTrab").Value = "S", 1, 0)
					chkAvaliacao.Value = IIf(rs.Fields("inAvaliacao").Value = "S", 1, 0)
					chkinPerdeValeTransporte.Value = IIf(rs.Fields("inPerdeValeTransporte").Value = "S", 1, 0)
					chkPagaProporcional.Value = IIf(rs.Fields("inPagaProporcional").Value = "S", 1, 0)
					chkPagaProporcionalV.Value = IIf(rs.Fields("inPagaProporcionalV").Value = "S", 1, 0)
					chkinBloqueioImportacaoFalta.Value = IIf(rs.Fields("inBloqueioMvtoFalta").Value = "S", 1, 0)
					mskqtLimiteFaltasAno.Text = CStr(rs.Fields("qtLimiteFaltas").Value)
					mskdtLimiteFaltasAno.Text = CStr(rs.Fields("dtLimiteFaltas").Value)
					mskqtLimiteFaltasMes.Text = CStr(rs.Fields("qtLimiteFaltasMes").Value)

					mskcdVerba(0).Text = CStr(rs.Fields("cdVerbaHorasDia").Value)
					mskcdVerba(1).Text = CStr(rs.Fields("cdVerbaHorasExced").Value)
					mskcdVerba(2).Text = CStr(rs.Fields("cdVerbaHorasNot").Value)
					mskcdVerba(3).Text = CStr(rs.Fields("cdVerbaHorasNotExced").Value)
					
					' Descriptions come from Procuraverba mode "D", the same lookup used when a
					' verba field is left.
					mskcdVerba(0).Description = Procuraverba(mskcdVerba(0).Text, "D")
					mskcdVerba(1).Description = Procuraverba(mskcdVerba(1).Text, "D")
					mskcdVerba(2).Description = Procuraverba(mskcdVerba(2).Text, "D")
					mskcdVerba(3).Description = Procuraverba(mskcdVerba(3).Text, "D")
					
					lblCategoria.Caption = Procuraverba(mskcdVerba(0).Text, "C")
					If lblCategoria.Caption = "P" Then
						lblCategoria.Caption = "Provento"
					ElseIf lblCategoria.Caption = "D" Then
						lblCategoria.Caption = "Desconto"
					ElseIf lblCategoria.Caption = "F" Then
						lblCategoria.Caption = "Formadora"
					ElseIf lblCategoria.Caption = "V" Then
						lblCategoria.Caption = "Vantagem"
					Else
						lblCategoria.Caption = ""
					End If
					
					' These two columns hold -1/0 values, as written by Grava, not "S"/"N".
					chkinContaAte31.Value = IIf(rs.Fields("inContaAte31").Value = -1, 1, 0)
					chkinContaFevAte30.Value = IIf(rs.Fields("inContaFevAte30").Value = -1, 1, 0)

					sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
					eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
				End If

			End If
		Finally
			If Not rs Is Nothing Then
				rs.Close()
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Resets every field and checkbox, and turns Grava and Exclui off. It re-enables the code
	''' field, undoing the lock that Leitura and the navigation buttons apply.
	''' </summary>
	Private Sub Limpa_form()
		
		On Error GoTo TrataErro
		
		mskcdAusencia.Clear()
		txtdsAusencia.Clear()
		chkinPerdeTempoServico.Value = 0
		chkinPerdeFerias.Value = 0
		chkinPerde13Sal.Value = 0
		chkinPerdeRepouso.Value = 0
		chkinPerdeFeriado.Value = 0
		chkPerdeAdiantamento.Value = 0
		chkPagaProporcional.Value = 0
		chkPagaProporcionalV.Value = 0
		chkInDeduzHorasTrab.Value = 0
		chkAvaliacao.Value = 0
		chkinBloqueioImportacaoFalta.Value = 0
		chkinPerdeValeTransporte.Value = 0
		mskqtLimiteFaltasAno.Clear()
		mskdtLimiteFaltasAno.Clear()
		mskqtLimiteFaltasMes.Clear()
		
		mskcdVerba(0).Clear()
		mskcdVerba(1).Clear()
		mskcdVerba(2).Clear()
		mskcdVerba(3).Clear()
		lblCategoria.Caption = ""
		
		chkinContaAte31.Value = 0
		chkinContaFevAte30.Value = 0
		
		sbbButtonBar.Buttons("Grava").Enabled = False
		sbbButtonBar.Buttons("Exclui").Enabled = False
		
		mskcdAusencia.Enabled = True

		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	
	''' <summary>
	''' Loads the typed code when focus leaves the code field. When ActiveControl6 is one of the
	''' four navigation buttons, loading is left to that button's click handler.
	''' </summary>
	Public Sub mskcdAusencia_Leave()
		On Error GoTo TrataErro
		
		If Me.Form.ActiveControl6 Is Me.cmdProximoAusencia Then
			Exit Sub
		End If
		
		If Me.Form.ActiveControl6 Is Me.cmdAusenciaAnterior Then
			Exit Sub
		End If
		
		If Me.Form.ActiveControl6 Is Me.cmdPrimeiroAusencia Then
			Exit Sub
		End If
		
		If Me.Form.ActiveControl6 Is Me.cmdUltimoAusencia Then
			Exit Sub
		End If
		
		If supValidaCampo(mskcdAusencia) = False Then
			Exit Sub
		End If
		If supCampoPreenchido(mskcdAusencia) = False Then
			Exit Sub
		End If
		
		Call Leitura()
		
		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub
	
	''' <summary>
	''' Returns -1 when MovimentoFrequencia has a row for this code starting before glbDtRef, else
	''' 0. A failed query also returns 0.
	''' </summary>
	Private Function ProcuraAusenciaAnterior(ByVal PAusencia As Object) As Short
		Dim Erro As Short
		Dim rs As DAORecordset
		
		Erro = 0
		glbSQL = "SELECT CdAusencia from MovimentoFrequencia where CdAusencia = " & Val(PAusencia)
		glbSQL = glbSQL & " and DtInicio < #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) = 0 Then
			If rs.EOF = False Then
				Erro = -1
			End If
			rs.Close()
		End If
		ProcuraAusenciaAnterior = Erro
	End Function
	
	''' <summary>
	''' Returns -1 when a calendar installation with stCalendario 7 or 10 uses this code as
	''' cdSituacao. The parameter shadows the form field of the same name, so mskcdAusencia here is
	''' the value passed in.
	''' </summary>
	Private Function procuraAusenciaInstalCalendario(ByVal mskcdAusencia As Object) As Short
		Dim Erro As Short
		Dim rs As DAORecordset
		
		Erro = 0
		glbSQL = "SELECT cdSituacao from InstalacaoCalendario "
		glbSQL = glbSQL & " where cdSituacao = " & Val(mskcdAusencia)
		glbSQL = glbSQL & " and ( stCalendario = 7 or stCalendario = 10) "
		
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) = 0 Then
			If rs.EOF = False Then
				Erro = -1
			End If
			rs.Close()
		End If
		procuraAusenciaInstalCalendario = Erro
	End Function
	
	''' <summary>
	''' Unlike the other lookups, it reads the code straight from the form field and returns a
	''' Boolean instead of -1/0.
	''' </summary>
	Private Function procuraAusenciaFaltaAfast() As Boolean
		Dim rs As DAORecordset
		
		procuraAusenciaFaltaAfast = False
		glbSQL = "SELECT * FROM GRUPOFALTAAFASTITEM "
		glbSQL = glbSQL & " WHERE cdItem = " & Val(mskcdAusencia.Text)
		glbSQL = glbSQL & " AND tpItem = 1"

		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) = 0 Then
			If rs.EOF = False Then
				procuraAusenciaFaltaAfast = True
			End If
			rs.Close()
		End If
	End Function
	
	''' <summary>
	''' Returns -1 when any MovimentoFrequencia row uses the code, regardless of date, else 0.
	''' </summary>
	Private Function procuraAusenciaMovimento(ByVal mskcdAusencia As Object) As Short
		Dim Erro As Short
		Dim rs As DAORecordset
		
		Erro = 0
		glbSQL = "SELECT CdAusencia from MovimentoFrequencia where CdAusencia = " & Val(mskcdAusencia)
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) = 0 Then
			If rs.EOF = False Then
				Erro = -1
			End If
			rs.Close()
		End If
		procuraAusenciaMovimento = Erro
	End Function
	
	''' <summary>
	''' Returns -1 when a TipoEfetividade row links to this code with cdTipoIntegracao 2. This
	''' supCreateRecordset call passes no recordset, and the result is read from the shared
	''' glbSnapShot.
	''' </summary>
	Private Function ProcuraFaltaTipoEfetividade(ByVal PcdAusencia As Object) As Short
		
		Dim Retorno As Short
		
		Retorno = 0
		
		glbSQL = "Select * from TipoEfetividade"
		glbSQL = glbSQL & " where cdTipoIntegracao = 2"
		glbSQL = glbSQL & "   and cdIntegracao =" & Val(PcdAusencia)
		If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma) = 0 Then
			If glbSnapShot.EOF = False Then
				Retorno = -1
			End If
			glbSnapShot.Close()
		End If
		
		ProcuraFaltaTipoEfetividade = Retorno
		
	End Function
	
	''' <summary>
	''' Proposes the next code as the highest existing code plus one. Example: codes 1, 2 and 7 give
	''' 8. If the query fails, the field is left unchanged.
	''' </summary>
	Private Sub sequencia()
		Dim rs As DAORecordset = Nothing
		Try
			glbSQL = "Select * from Ausencia order by cdAusencia"
			If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTAR, glbPlataforma, rs) <> 0 Then
				Exit Sub
			End If

			rs.MoveLast(0)
			If Not rs.EOF Then
				mskcdAusencia.Text = CStr(rs.Fields("cdAusencia").Value + 1)
			Else
				mskcdAusencia.Text = "1"
			End If
		Finally
			If Not rs Is Nothing Then
				rs.Close()
			End If
		End Try
	End Sub
	
	''' <summary>
	''' Runs supValidaCampo and supCampoPreenchido on the description; the result of the second is
	''' not used here, and Grava separately blocks an empty description.
	''' </summary>
	Public Sub txtdsAusencia_Leave()
		On Error GoTo TrataErro
		
		If supValidaCampo(txtdsAusencia) = False Then
			Exit Sub
		End If

		Call supCampoPreenchido(txtdsAusencia)

		Exit Sub
		
TrataErro: 
		supTrataErro(Err, vbNullString)
	End Sub

	''' <summary>
	''' Hands the owning form to SUControlador, which exposes it as Me.Form for the handlers above.
	''' </summary>
	Public Sub New(ByVal parForm As ISUForm)
		MyBase.New(parForm)
	End Sub
End Class
