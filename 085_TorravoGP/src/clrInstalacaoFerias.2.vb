' Handles field events and deletion for a form that sets up vacation types. Lookup buttons call
' ConsultaTabela, which leaves the chosen code in glbItemSelect. Each handler copies that code
' into its mask and then loads descriptions or moves focus. Leave handlers first call
' supValidaCampo and stop when it returns False. They then apply their own rules, show a message,
' bring the relevant tab forward and return focus to the field. Deletion refuses while
' ProcuraTipoFeriasFuncionario reports a use of the type; otherwise it removes rows from five
' tables inside one transaction.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class clrInstalacaoFerias
	Inherits SUControlador

#Region "Controls"

    ''' <summary>
    ''' Mask inputs read and written by the handlers below. The two regime fields and the
    ''' prescription-months field are checked when the user leaves them.
    ''' </summary>
    Public WithEvents mskCdTextoObs As ISUMask
    Public WithEvents mskCdTextoCabecalho As ISUMask
    Public WithEvents mskCdTextoDetalhe As ISUMask
    Public WithEvents mskCdTipoMediaPerAberto As ISUMask
    Public WithEvents mskCdTipoMediaPerFechado As ISUMask
    Public WithEvents mskCeletista As ISUMask
    Public WithEvents mskEstatutario As ISUMask
    Public WithEvents mskMesesPrescricao As ISUMask
#End Region
	
	''' <summary>
	''' An empty code becomes "0", which means no absence: no lookup is done and the description
	''' stays blank. Any other code must exist in MotivoAfastamento. For example, a code that is not
	''' found gives an empty description, which shows the invalid-code message and sends focus back
	''' to the field.
	''' </summary>
	Sub mskcdAfastamento_Leave()
		Try
			If Not supValidaCampo(mskcdAfastamento) Then
				Exit Sub
			End If

			' Cleared first so the description of a previous code does not remain when the field
			' becomes 0 or invalid.
			mskcdAfastamento.Description = ""

			If mskcdAfastamento.Text = "" Then mskcdAfastamento.Text = "0"

			If mskcdAfastamento.Text = "0" Then Exit Sub

			mskcdAfastamento.Description = BuscaDescricao("MotivoAfastamento", mskcdAfastamento.Text, "CdAfastamento", "DsAfastamento", "")

			If mskcdAfastamento.Description = "" Then
				supSMsgBox("Código do afastamento inválido.", 48)
				' Switches to tab 0 only when another tab is showing, before supVoltaCampo returns
				' focus to the field.
				If tabParametrizaFerias.Tab <> 0 Then TrocaTab(tabParametrizaFerias, 0)
				supVoltaCampo(mskcdAfastamento)
			End If


		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	
	''' <summary>
	''' Entering the observation-text field brings tab 4 forward.
	''' </summary>
	Public Sub mskCdTextoObs_Enter()
		Try
			TrocaTab(tabParametrizaFerias, 4)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' A chosen type is loaded in full by Leitura. The code field is then disabled so the key
	''' cannot change while the record is edited. Grava and Exclui are enabled according to the
	''' user's permissions. A cancelled lookup only returns focus to the code field.
	''' </summary>
	Public Sub mskCdTipoFerias_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

			Call ConsultaTabela("InstalacaoFerias", "")
			If glbItemSelect <> "" Then
				mskCdTipoFerias.Text = glbItemSelect
				Leitura()
				supVoltaCampo(txtDsTipoFerias)
				mskCdTipoFerias.Enabled = False
				sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
				sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			Else
				supVoltaCampo(mskCdTipoFerias)
			End If

			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Stores two values for the chosen text: its description on the mask, from ProcuraTexto, and
	''' the text itself in LocDsTextoCabecalho, from BuscaTexto.
	''' </summary>
	Public Sub mskCdTextoCabecalho_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			Call ConsultaTabela("Texto", "")
			If glbItemSelect <> "" Then
				mskCdTextoCabecalho.Text = glbItemSelect
				mskCdTextoCabecalho.Description = ProcuraTexto(mskCdTextoCabecalho.Text)
				LocDsTextoCabecalho = BuscaTexto(mskCdTextoCabecalho.Text)
			Else
				supVoltaCampo(mskCdTextoCabecalho)
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

			End If
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Same pattern as the header text, filling LocDsTextoDetalhe.
	''' </summary>
	Public Sub mskCdTextoDetalhe_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			Call ConsultaTabela("Texto", "")
			If glbItemSelect <> "" Then
				mskCdTextoDetalhe.Text = glbItemSelect
				mskCdTextoDetalhe.Description = ProcuraTexto(mskCdTextoDetalhe.Text)
				LocDsTextoDetalhe = BuscaTexto(mskCdTextoDetalhe.Text)
			Else
				supVoltaCampo(mskCdTextoDetalhe)
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
			End If
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' Same pattern as the header text, filling LocDsTextoObs.
	''' </summary>
	Public Sub mskCdTextoObs_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			Call ConsultaTabela("Texto", "")
			If glbItemSelect <> "" Then
				mskCdTextoObs.Text = glbItemSelect
				mskCdTextoObs.Description = ProcuraTexto(mskCdTextoObs.Text)
				LocDsTextoObs = BuscaTexto(mskCdTextoObs.Text)
			Else
				supVoltaCampo(mskCdTextoObs)
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
			End If
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub

	''' <summary>
	''' After a code is chosen, focus moves to whichever of the two transit options is selected. The
	''' Finally block resets the cursor even on the early Exit Sub.
	''' </summary>
	Public Sub mskCdTipoMediaPerAberto_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			Call ConsultaTabela("Tipo de Media", "")
			If glbItemSelect <> "" Then
				mskCdTipoMediaPerAberto.Text = glbItemSelect
			Else
				supVoltaCampo(mskCdTipoMediaPerAberto)
				Exit Sub
			End If
			If optTransitaVerbasInicio.Value = True Then
				supVoltaCampo(optTransitaVerbasInicio)
			Else
				supVoltaCampo(optTransitaVerbasPgto)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Mirrors the open-period handler for the closed-period averaging type.
	''' </summary>
	Public Sub mskCdTipoMediaPerFechado_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			Call ConsultaTabela("Tipo de Media", "")
			If glbItemSelect <> "" Then
				mskCdTipoMediaPerFechado.Text = glbItemSelect
			Else
				supVoltaCampo(mskCdTipoMediaPerFechado)
				Exit Sub
			End If
			If optTransitaVerbasInicio.Value = True Then
				supVoltaCampo(optTransitaVerbasInicio)
			Else
				supVoltaCampo(optTransitaVerbasPgto)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		Finally
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		End Try
	End Sub

	''' <summary>
	''' Entering this field brings tab 0 forward.
	''' </summary>
	Public Sub mskCdTipoMediaPerFechado_Enter()
		Try
			TrocaTab(tabParametrizaFerias, 0)
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The field is required and must lie from 1 to 30 by Val. For example, "45" gives Val 45,
	''' which is above 30, so the message ends with "(45)".
	''' </summary>
	Sub mskCeletista_Leave()
		Try
			If Not supValidaCampo(mskCeletista) Then
				Exit Sub
			End If

			If mskCeletista.Text = "" Then
				supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
				TrocaTab(tabParametrizaFerias, 0)
				' Focus returns only if the tab switch actually left tab 0 showing.
				If tabParametrizaFerias.Tab = 0 Then supVoltaCampo(mskCeletista)
				Exit Sub
			ElseIf Val(mskCeletista.Text) > 30 Or Val(mskCeletista.Text) < 1 Then 
				supSMsgBox("O Regime Celetista deve ser entre 1 e 30 dias (" & mskCeletista.Text & ").", 48)
				TrocaTab(tabParametrizaFerias, 0)
				supVoltaCampo(mskCeletista)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Same rules as the Celetista field: required, from 1 to 30.
	''' </summary>
	Sub mskEstatutario_Leave()
		Try
			If Not supValidaCampo(mskEstatutario) Then
				Exit Sub
			End If

			If mskEstatutario.Text = "" Then
				supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
				TrocaTab(tabParametrizaFerias, 0)
				If tabParametrizaFerias.Tab = 0 Then supVoltaCampo(mskEstatutario)
				Exit Sub
			ElseIf Val(mskEstatutario.Text) > 30 Or Val(mskEstatutario.Text) < 1 Then 
				supSMsgBox("O Regime Estatutário deve ser entre 1 e 30 dias (" & mskEstatutario.Text & ").", 48)
				TrocaTab(tabParametrizaFerias, 0)
				supVoltaCampo(mskEstatutario)
			End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' An empty value becomes "0"; no range is checked here.
	''' </summary>
	Sub mskMesesPrescricao_Leave()
		Try
            If Not supValidaCampo(mskMesesPrescricao) Then
                Exit Sub
            End If
            If mskMesesPrescricao.Text = "" Then
                mskMesesPrescricao.Text = "0"
            End If
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Deletion runs in this order: a usage check, confirmation, authorization, five deletes in one
	''' transaction, a log entry, the commit, filter clean-up and clearing the form.
	''' </summary>
	Sub sbbButtonBar_Exclui()
		
		On Error GoTo TrataErro
		
		' A non-empty result names what still uses this type and blocks the deletion.
		glbParametro = ProcuraTipoFeriasFuncionario(mskCdTipoFerias.Text)
		
		If glbParametro <> "" Then
			supSMsgBox("Existe " & glbParametro & " cadastrado com este tipo de férias.", 48)
			supVoltaCampo(txtDsTipoFerias)
			Exit Sub
		Else
			If supConfirmaExclusao() Then
				
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
				' Authorization is checked after the user confirms and before the transaction
				' begins.
				If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
				supBeginTrans()
				
				' Val turns the code into a number, so the SQL compares it as a numeric value.
				' Every delete that fails rolls back the earlier ones and closes
				' snpInstalacaoFerias.
				glbSQL = "Delete * from InstalacaoAusenciaFerias where cdTipoFerias =" & Val(mskCdTipoFerias.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenDynaset, glbPlataforma) Then
					supRollback()
					snpInstalacaoFerias.Close()
					Exit Sub
				End If
				
				glbSQL = "Delete * from InstalacaoAfastamentoFerias where cdTipoFerias =" & Val(mskCdTipoFerias.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenDynaset, glbPlataforma) Then
					supRollback()
					snpInstalacaoFerias.Close()
					Exit Sub
				End If
				
				glbSQL = "Delete * from InstalacaoFerias where cdTipoFerias =" & Val(mskCdTipoFerias.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenDynaset, glbPlataforma) Then
					supRollback()
					snpInstalacaoFerias.Close()
					Exit Sub
				End If
				
				glbSQL = "Delete * from InstalacaoFeriasGrupoFaltas where cdTipoFerias =" & Val(mskCdTipoFerias.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenDynaset, glbPlataforma) Then
					supRollback()
					snpInstalacaoFerias.Close()
					Exit Sub
				End If
				
				glbSQL = "Delete * from InstalacaoFeriasGrupoAfast where cdTipoFerias =" & Val(mskCdTipoFerias.Text)
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DbOpenDynaset, glbPlataforma) Then
					supRollback()
					snpInstalacaoFerias.Close()
					Exit Sub
				End If
				
				' The log entry is written before the commit, inside the same transaction.
				supLogAtualizacao(sbbButtonBar.Menu, "EXC INSTALACAOFERIAS-Tipo:" & mskCdTipoFerias.Text)
				
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				supCommitTrans()
				
				' Calls DeletaFiltroResultadoCod with codes 16 and 36 after the commit.
				DeletaFiltroResultadoCod(0, 0, 16)
				DeletaFiltroResultadoCod(0, 0, 36)
				
				supLimpaForm(Form)
				
			End If
		End If
		Exit Sub
		
' Error 3167 resumes at the next statement. Otherwise a result of 1 from supVerificaErro also
' resumes, and 2 clears the form and resets the cursor.
TrataErro: 
		If Err.Number = 3167 Then Resume Next
		Select Case supVerificaErro(Err)
			Case 1
				Resume Next
			Case 2
				supLimpaForm(Form)
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		End Select
	End Sub
	 
End Class
