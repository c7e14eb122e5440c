' Handles the events of a form that shows contract events as a tree and filters them by supplier
' and by a date range. The Visualizar menu moves the shared glfInstrumentosContratuais record to
' the selected tree node, then opens the matching routine phase through
' AbreFuncionalidadeRoteiro_Fase, with a parameter string built from that record's fields. The
' supplier field's lookup depends on the shared glfProcesso record. The two date fields are
' checked against each other as a start and end of one period. The button bar applies the filter
' options, reloads the tree or restores the window.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports [AS].Comum
Imports [AS].Comum.modXLIB

Partial Public Class frmLinhaTempo

	Inherits SUControls.SUForm
	
#Region "Constantes"
	
#End Region
	
#Region "Declaração de Variáveis"
	
#End Region

#Region "Controles"

#End Region
	
#Region "Ações dos Controles - Menu"
	
	''' <summary>
	''' Opens the phase screen for the event under the selected node. The node's Tag gives the
	''' record position and the record's TpEvento chooses the screen and the parameters. Every
	''' key/value string sent to AbreFuncionalidadeRoteiro_Fase is built from fields of the same
	''' current record, so it must be positioned before any field is read.
	''' </summary>
	Private Sub mnuVisualizar_Click() Handles mnuVisualizar.Click
		
		'--------------------------------------------------------------------------------------
		' Função.....: mnuVisualizar_Click
		' Objetivo...: Chamada click mnuVisualizar
		' Data.......: 16/02/2010
		' Aplicação..: tr23_Licita
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
    
		Dim lngIndex As Short
		Dim strComando As String
		Dim strParametros As String
		Dim strDescricao As String
		
		' The selected node's index is kept so that the Nodes collection can be read again below
		' for its Tag and Key.
		lngIndex = tvwInstrumentoContratual.SelectedItem.Index
		
		strComando = String.Empty
		strParametros = String.Empty
		strDescricao = String.Empty
		
		Try
			
			' The Tag holds the position that is assigned to the record cursor below. A node with
			' an empty Tag cannot be matched to a record, so the click does nothing.
			If Len(CStr(Me.tvwInstrumentoContratual.Nodes(lngIndex).Tag)) = 0 Then
				Exit Sub
			End If
			
			' Nodes with these three keys are skipped even when they carry a Tag, so no screen
			' opens for them.
			Select Case Me.tvwInstrumentoContratual.Nodes(lngIndex).Key
				Case "A#", "B#", "C#"
					Exit Sub
			End Select
			
			' Moving the shared cursor is what makes every FieldByName call below read this node's
			' event. It has to come before the Select, or the fields would come from whatever
			' record was current before.
			glfInstrumentosContratuais.Index = Me.tvwInstrumentoContratual.Nodes(lngIndex).Tag
			
			' Event types that have no Case here fall through, and the click does nothing.
			Select Case glfInstrumentosContratuais.FieldByName("TpEvento").AsInteger
				Case enuTipoEvento.EventoAtaRegistroPreco
					
					' Most branches send pipe-delimited name/value pairs wrapped in pipes. For
					' example, an ata number of 3 gives "|dtAnoAta|<year>|nrAta|3|".
					Call AbreFuncionalidadeRoteiro_Fase("Ata de Registro de Preços", enuFaseRoteiro.FaseExterna, "|dtAnoAta|" & glfInstrumentosContratuais.FieldByName("DtAnoAta").AsInteger & "|nrAta|" & glfInstrumentosContratuais.FieldByName("NRATA").AsInteger & "|")
					
				Case enuTipoEvento.EventoPedidoEmpenho, enuTipoEvento.EventoComplementar
					
					Try
						
						' The shared caller reference is set to this form before the phase is
						' opened.
						glbFormChamador = Me
						
						' This branch builds a comma-separated string with a leading comma, not
						' the pipe-delimited pairs used elsewhere. The year and number come first,
						' then a class name and a method name. For example, a number of 7 gives
						' ",<year>,7,TORRAVO.LC.clsClasseAcessoPEPainel,Executa2".
						strParametros = "," & glfInstrumentosContratuais.FieldByName("dtAnoEmpenho").AsInteger & "," & glfInstrumentosContratuais.FieldByName("nrEmpenho").AsInteger & "," & "TORRAVO.LC.clsClasseAcessoPEPainel,Executa2"
						
						' TpEvento is read again to choose the label. The outer Case only lets
						' these two types through, so one of them always matches here.
						Select Case glfInstrumentosContratuais.FieldByName("TpEvento").AsInteger
							
							Case enuTipoEvento.EventoPedidoEmpenho
								strDescricao = "Pedido de Empenho"
								
							Case enuTipoEvento.EventoComplementar
								strDescricao = "Complementar"
								
						End Select
						
						' The call is made only when a label was chosen above, so the phase never
						' opens with an empty description.
						If strDescricao <> String.Empty Then
							
							Call AbreFuncionalidadeRoteiro_Fase(strDescricao, enuFaseRoteiro.PedidoEmpenho, strParametros)
							
						End If
						
					Catch ex As Exception
						' Errors in this branch are handled here and never reach the outer
						' handler. Either way the user sees the translated error message.
						supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
					Finally
						' The mouse pointer is reset whether or not the phase opened.
						VisualBasic6_Support.Screen6.MousePointer = vbDefault
					End Try
					
				Case enuTipoEvento.EventoInstrumentoContratual
					
					' A contract is keyed by year, management unit and number, and the label comes
					' from the CNT_CONTRATO constant.
					Call AbreFuncionalidadeRoteiro_Fase(CNT_CONTRATO, enuFaseRoteiro.Contrato, "|dtAnoInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("dtAnoInstrumentoContratual").AsInteger & "|cdUnidadeGestora|" & glfInstrumentosContratuais.FieldByName("CdUnidadeGestora").AsInteger & "|nrInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("nrInstrumentoContratual").AsInteger & "|")
					
				Case enuTipoEvento.EventoCartaContrato
					
					Call AbreFuncionalidadeRoteiro_Fase("Carta Contrato", enuFaseRoteiro.Contrato, "|dtAnoInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("dtAnoInstrumentoContratual").AsInteger & "|cdUnidadeGestora|" & glfInstrumentosContratuais.FieldByName("CdUnidadeGestora").AsInteger & "|nrInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("nrInstrumentoContratual").AsInteger & "|")
					
				Case enuTipoEvento.EventoTermoAditivo
					
					' The label depends on the shared prefeitura's UF. One specific UF value gets
					' "Termo Aditivo do Contrato" and every other value gets "Termo Aditivo".
					Select Case glbPrefeitura.UF
						Case CType(16, enuUF)
							strComando = "Termo Aditivo do Contrato"
						Case Else
							strComando = "Termo Aditivo"
					End Select
					
					' This sends the same three contract keys as a plain contract, plus the
					' amendment number.
					Call AbreFuncionalidadeRoteiro_Fase(strComando, enuFaseRoteiro.Contrato, "|dtAnoInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("dtAnoInstrumentoContratual").AsInteger & "|cdUnidadeGestora|" & glfInstrumentosContratuais.FieldByName("CdUnidadeGestora").AsInteger & "|nrInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("nrInstrumentoContratual").AsInteger & "|nrTermoAditivo|" & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsInteger & "|")
					
				Case enuTipoEvento.EventoReajuste
					
					' For a process that is a chamamento público/credenciamento, a Reajuste node
					' opens nothing. Otherwise the keys are the authorization year and number, not
					' the contract fields.
					If Not glfProcesso.IsChamamentoPublicoCredenciamento Then
						Call AbreFuncionalidadeRoteiro_Fase("Reajuste", enuFaseRoteiro.Contrato, "|dtAnoAutorizacao|" & glfInstrumentosContratuais.FieldByName("DTANOAUTORIZACAO").AsInteger & "|nrAutorizacao|" & glfInstrumentosContratuais.FieldByName("AUTORIZACAO").AsInteger & "|")
					End If
					
				Case enuTipoEvento.EventoRescisao
					
					' The contract year and number are sent under the names dtAnoContrato and
					' nrContrato, together with the management unit.
					Call AbreFuncionalidadeRoteiro_Fase("Rescisão", enuFaseRoteiro.Contrato, "|dtAnoContrato|" & glfInstrumentosContratuais.FieldByName("dtAnoInstrumentoContratual").AsInteger & "|cdUnidadeGestora|" & glfInstrumentosContratuais.FieldByName("CdUnidadeGestora").AsInteger & "|nrContrato|" & glfInstrumentosContratuais.FieldByName("nrInstrumentoContratual").AsInteger & "|")
					
				' These three publication types share one call. The TipoPublicacao value from
				' TPDIVULGACAO is what tells them apart on the opened screen.
				Case enuTipoEvento.EventoPublicacaoExtratoAta, enuTipoEvento.EventoPublicacaoExtratoContrato, enuTipoEvento.EventoPublicacaoInstrumentoExtrato
					
					Call AbreFuncionalidadeRoteiro_Fase("Publicação", enuFaseRoteiro.Contrato, "|TipoPublicacao|" & glfInstrumentosContratuais.FieldByName("TPDIVULGACAO").AsInteger & "|dtAnoContrato|" & glfInstrumentosContratuais.FieldByName("dtAnoInstrumentoContratual").AsInteger & "|nrContrato|" & glfInstrumentosContratuais.FieldByName("nrInstrumentoContratual").AsInteger & "|")
					
				Case enuTipoEvento.EventoPublicacaoInstrumentoTa
					
					' The ata year and number are sent under the dtAnoContrato and nrContrato
					' names.
					Call AbreFuncionalidadeRoteiro_Fase("Publicação", enuFaseRoteiro.Contrato, "|TipoPublicacao|" & glfInstrumentosContratuais.FieldByName("TPDIVULGACAO").AsInteger & "|dtAnoContrato|" & glfInstrumentosContratuais.FieldByName("dtAnoATA").AsInteger & "|nrContrato|" & glfInstrumentosContratuais.FieldByName("nrATA").AsInteger & "|")
					
				Case enuTipoEvento.EventoPublicacaoExtratoTa
					
					' This is the same as the branch above, with the amendment number added.
					Call AbreFuncionalidadeRoteiro_Fase("Publicação", enuFaseRoteiro.Contrato, "|TipoPublicacao|" & glfInstrumentosContratuais.FieldByName("TPDIVULGACAO").AsInteger & "|dtAnoContrato|" & glfInstrumentosContratuais.FieldByName("dtAnoATA").AsInteger & "|nrContrato|" & glfInstrumentosContratuais.FieldByName("nrATA").AsInteger & "|nrTermoAditivo|" & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsInteger & "|")
					
				Case enuTipoEvento.EventoPublicacaoInstrumentoTam
					
					' This takes the contract year and number instead of the ata fields, plus the
					' amendment number.
					Call AbreFuncionalidadeRoteiro_Fase("Publicação", enuFaseRoteiro.Contrato, "|TipoPublicacao|" & glfInstrumentosContratuais.FieldByName("TPDIVULGACAO").AsInteger & "|dtAnoContrato|" & glfInstrumentosContratuais.FieldByName("dtAnoInstrumentoContratual").AsInteger & "|nrContrato|" & glfInstrumentosContratuais.FieldByName("nrInstrumentoContratual").AsInteger & "|nrTermoAditivo|" & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsInteger & "|")
					
				Case enuTipoEvento.EventoSuspensaoContratual, enuTipoEvento.EventoCancelamentoContratual
					
					' Suspension and cancellation share one parameter string. It has no leading
					' pipe and reads underscore-named columns. With instrument 12, unit 1 and
					' suspension 2 it gives
					' "dtAnoInstrumentoContratual|<year>|nrInstrumentoContratual|12|cdUnidadeGestora|1|NR_SUSPENSAO|2|".
					strParametros = "dtAnoInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("DT_ANO_INSTRUMENTO_CONTRATUAL").AsInteger & "|nrInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("NR_INSTRUMENTO_CONTRATUAL").AsInteger & "|cdUnidadeGestora|" & glfInstrumentosContratuais.FieldByName("CD_UG").AsInteger & "|NR_SUSPENSAO|" & glfInstrumentosContratuais.FieldByName("NR_SUSPENSAO").AsInteger & "|"
					
					' The same parameters go to both screens. Only the label, chosen from
					' TpEvento, differs.
					If glfInstrumentosContratuais.FieldByName("TpEvento").AsInteger = enuTipoEvento.EventoCancelamentoContratual Then
						Call AbreFuncionalidadeRoteiro_Fase("Cancelamento de Contratos", enuFaseRoteiro.SuspensaoCancelamento, strParametros)
					Else
						Call AbreFuncionalidadeRoteiro_Fase("Suspensão de Contratos", enuFaseRoteiro.SuspensaoCancelamento, strParametros)
					End If
					
				Case enuTipoEvento.EventoAutorizacaoCompra, enuTipoEvento.EventoOrdemExecucaoServicos
					
					' Purchase authorizations and service orders share this pipe-wrapped string,
					' read from column names without separators.
					strParametros = "|dtAnoInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("DTANOINSTRUMENTOCONTRATUAL").AsInteger & "|cdUnidadeGestora|" & glfInstrumentosContratuais.FieldByName("CDUNIDADEGESTORA").AsInteger & "|nrInstrumentoContratual|" & glfInstrumentosContratuais.FieldByName("NRINSTRUMENTOCONTRATUAL").AsInteger & "|"
					
					' The label is chosen by TpEvento. Any type other than purchase authorization
					' that reaches this branch is treated as a service order.
					If glfInstrumentosContratuais.FieldByName("TpEvento").AsInteger = enuTipoEvento.EventoAutorizacaoCompra Then
						Call AbreFuncionalidadeRoteiro_Fase("Autorização de Compras", enuFaseRoteiro.Autorizacoes, strParametros)
					Else
						Call AbreFuncionalidadeRoteiro_Fase("Ordem de Execução de Serviços", enuFaseRoteiro.Autorizacoes, strParametros)
					End If
					
				Case enuTipoEvento.EventoTermoAditivoAta
					
					' An ata amendment is keyed by ata year, ata number and amendment number.
					Call AbreFuncionalidadeRoteiro_Fase("Termo Aditivo da Ata", enuFaseRoteiro.Contrato, "|dtAnoAta|" & glfInstrumentosContratuais.FieldByName("dtAnoAta").AsInteger & "|nrAta|" & glfInstrumentosContratuais.FieldByName("nrAta").AsInteger & "|nrTermoAditivo|" & glfInstrumentosContratuais.FieldByName("nrTermoAditivo").AsInteger & "|")
					
			End Select
			
		Catch ex As Exception
			' Errors from the node lookup, the record positioning or any branch except the empenho
			' one end up here as a translated message.
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
		
	End Sub
	
#End Region

#Region "Ações dos Controles"
	
	''' <summary>
	''' Opens the supplier lookup for the current process and, when the user picks one, puts its
	''' code in the field. It then moves focus on so that the Leave handler validates the code and
	''' shows the supplier's name.
	''' </summary>
	Private Sub mskcdFornecedor_ButtonClick() Handles mskcdFornecedor.ButtonClick
		
		'--------------------------------------------------------------------------------------
		' Função.....: mskcdFornecedor_ButtonClick
		' Objetivo...: Chamada click botão mskcdFornecedor
		' Data.......: 24/11/2009
		' Aplicação..: tr23_Licita
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
    
		Dim objFornecedor As clsFornecedor
		
		Try
			
			' A new lookup object is created on each click, so no filter carries over from an
			' earlier search.
			objFornecedor = New clsFornecedor
			
			'-- Adiciona o relacionamento do processo licitatório ao objeto
			objFornecedor.AdicionaRelacionamento(glfProcesso)
			
			' For every modality except the one with value 8, only suppliers whose inHabilitacao
			' is 'S' or 'P' are listed. Modality 8 gets no such restriction.
			If glfProcesso.cdTipoModalidade <> CType(8, modEnuProcessoLC.enuTipoModalidade) Then
				objFornecedor.Where = "PRO.inHabilitacao In ('S', 'P')"
			End If
			
			' The lookup starts from the text already in the field. On a confirmed choice the
			' field takes the chosen supplier's code.
			If objFornecedor.Consulta(Me, Me.mskcdFornecedor.Text, True, Nothing) Then
				Call supVoltaCampo(Me.mskcdFornecedor)
				Me.mskcdFornecedor.Text = objFornecedor.cdFornecedor
				' The TAB keystroke moves focus out of the field, which raises its Leave event and
				' loads the supplier's name.
				Call modRotinas.SendKeys("{TAB}", False)
			Else
				Call supVoltaCampo(Me.mskcdFornecedor)
			End If
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		Finally
			' The lookup object is released whether or not the lookup succeeded.
			If Not IsNothing(objFornecedor) Then
				objFornecedor = Nothing
			End If
		End Try
		
	End Sub
	
	''' <summary>
	''' Checks the typed supplier code when focus leaves the field. A known code shows the
	''' supplier's name as the field description. An unknown code shows a message and clears the
	''' description.
	''' </summary>
	Private Sub mskcdFornecedor_Leave() Handles mskcdFornecedor.Leave
		
		'--------------------------------------------------------------------------------------
		' Função.....: mskcdFornecedor_Leave
		' Objetivo...: Chamada função sai mskcdFornecedor
		' Data.......: 24/11/2009
		' Aplicação..: tr23_Licita
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
    
		Dim objFornecedor As New clsFornecedor
		
		Try
			
			' Each check stops the handler at the first failure. The field's own validation runs
			' first, and an empty field is accepted without a lookup.
			If Not supValidaCampo(Me.mskcdFornecedor) Then Exit Sub
			
			If Len(Me.mskcdFornecedor.Text) = 0 Then Exit Sub
			
			' The text is converted with Val before the lookup by supplier code. If initialization
			' fails, the handler returns silently and leaves the description as it was.
			If Not objFornecedor.InicializaClasse(Val(Me.mskcdFornecedor.Text), Enu_CampoBusca.ENU_cdFornecedor) Then Exit Sub
			
			' EOF after initialization means no supplier has that code.
			If Not objFornecedor.EOF Then
				Me.mskcdFornecedor.Description = objFornecedor.nmFornecedor
			Else
				supSMsgBox("Fornecedor não cadastrado.", vbExclamation)
				Call supVoltaCampo(Me.mskcdFornecedor)
				Me.mskcdFornecedor.Description = String.Empty
			End If
			
			objFornecedor = Nothing
			
		Catch ex As Exception
			If Not objFornecedor Is Nothing Then
				objFornecedor = Nothing
			End If
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
		
	End Sub
	
	''' <summary>
	''' Opens the calendar picker for the start date.
	''' </summary>
	Private Sub mskdt_ButtonClick() Handles mskdt.ButtonClick
		
		'--------------------------------------------------------------------------------------
		' Função.....: mskdt_ButtonClick
		' Objetivo...: Chamada click botão mskdt
		' Data.......: 18/02/2011
		' Aplicação..: tr23_Licita
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
		
		Try
			
			Call funAbreCalendario(Me.mskdt)
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
		
	End Sub
	
	''' <summary>
	''' Validates the start date when focus leaves it. It is compared with the end date only when
	''' both hold valid dates, so an empty or partial end date never blocks the start date.
	''' </summary>
	Private Sub mskdt_Leave() Handles mskdt.Leave
		
		'--------------------------------------------------------------------------------------
		' Função.....: mskdt_Leave
		' Objetivo...: Chamada função sai mskdt
		' Data.......: 18/02/2011
		' Aplicação..: tr23_Licita
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
		
		Try
			
			' The control's own validation and an empty field both end the handler before any date
			' parsing is done.
			If Not supValidaCampo(Me.mskdt) Then Exit Sub
			
			If Len(Me.mskdt.Text) = 0 Then Exit Sub
			
			If Not supValidaDataEx(Me.mskdt, "(Missing Value)" & Chr(11) & Chr(12), "") Then Exit Sub
			
			' The start date may equal the end date. Only a start later than the end is rejected,
			' with a message.
			If fugDataValida(Me.mskdt.FormattedText) And fugDataValida(Me.mskdtAte.FormattedText) Then
				If CDate(Me.mskdt.FormattedText) > CDate(Me.mskdtAte.FormattedText) Then
					Call supSMsgBox("O Período Inicial deve ser menor ou igual ao Período Final.", vbExclamation)
					Call supVoltaCampo(Me.mskdt)
				End If
			End If
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
		
	End Sub
	
	''' <summary>
	''' Opens the calendar picker for the end date.
	''' </summary>
	Private Sub mskdtAte_ButtonClick() Handles mskdtAte.ButtonClick
		
		'--------------------------------------------------------------------------------------
		' Função.....: mskdtAte_ButtonClick
		' Objetivo...: Chamada click botão mskdtAte
		' Data.......: 18/02/2011
		' Aplicação..: tr23_Licita
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
		
		Try
			
			Call funAbreCalendario(Me.mskdtAte)
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
		
	End Sub
	
	''' <summary>
	''' Validates the end date when focus leaves it. It mirrors the start-date check: the order is
	''' compared only when both dates are valid, and equal dates are allowed.
	''' </summary>
	Private Sub mskdtAte_Leave() Handles mskdtAte.Leave
		
		'--------------------------------------------------------------------------------------
		' Função.....: mskdtAte_Leave
		' Objetivo...: Chamada função sai mskdtAte
		' Data.......: 18/02/2011
		' Aplicação..: tr23_Licita
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
		
		Try
			
			If Not supValidaCampo(Me.mskdtAte) Then Exit Sub
			
			If Len(Me.mskdtAte.Text) = 0 Then Exit Sub
			
			If Not supValidaDataEx(Me.mskdtAte, "(Missing Value)" & Chr(11) & Chr(12), "") Then Exit Sub
			
			' A message is shown only when the end date is earlier than the start date.
			If fugDataValida(Me.mskdtAte.FormattedText) And fugDataValida(Me.mskdt.Text) Then
				If CDate(Me.mskdtAte.Text) < CDate(Me.mskdt.Text) Then
					Call supSMsgBox("O Período Final deve ser maior ou igual ao Período Inicial.", vbExclamation)
					Call supVoltaCampo(Me.mskdtAte)
				End If
			End If
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
		
	End Sub
	
	''' <summary>
	''' Both filter flags are applied again with the current values of both options, so the filter
	''' matches the pair whichever option changed.
	''' </summary>
	Private Sub optDataAssinatura_Validate(ByRef Cancel As Boolean) Handles optDataAssinatura.Validate
		
		'--------------------------------------------------------------------------------------
		' Função.....: optDataAssinatura_Validate
		' Objetivo...: Chamada validate optDataAssinatura
		' Data.......: 07/12/2009
		' Aplicação..: tr23_Licita
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
		
		Try
			
			' The signature-date option is applied first, then the validity-date option.
			Call subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_ASSINATURA, Me.optDataAssinatura.Value)
			Call subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_VIGENCIA, Me.optDataVigencia.Value)
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
		
	End Sub
	
	''' <summary>
	''' This is the mirror of the signature-date handler. It applies the validity-date option first
	''' and then the signature-date one, so both flags always follow the options.
	''' </summary>
	Private Sub optDataVigencia_Validate(ByRef Cancel As Boolean) Handles optDataVigencia.Validate
		
		'--------------------------------------------------------------------------------------
		' Função.....: optDataVigencia_Validate
		' Objetivo...: Chamada validate optDataVigencia
		' Data.......: 07/12/2009
		' Aplicação..: tr23_Licita
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
		
		Try
			
			Call subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_VIGENCIA, Me.optDataVigencia.Value)
			Call subMarcaDesmarcaOpcoesFiltro(CNT_EXIBE_DATA_ASSINATURA, Me.optDataAssinatura.Value)
			
		Catch ex As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
		
	End Sub
	
	''' <summary>
	''' Routes the button bar's extra events by name. The name is uppercased before matching, so
	''' case does not matter, and names not listed here are ignored.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		
		'--------------------------------------------------------------------------------------
		' Função.....: sbbButtonBar_OutrosEventos
		' Objetivo...: Chamada outros eventos sbbButtonBar
		' Data.......: 07/12/2009
		' Aplicação..: tr23_Assinaturas
		'--------------------------------------------------------------------------------------
		' ALTERAÇÕES NESTA FUNÇÃO DEVEM SER PREVIAMENTE DISCUTIDAS COM O ANALISTA RESPONSÁVEL.
		'--------------------------------------------------------------------------------------
		
		Select Case UCase(parEvento)
			
			Case "FILTRAR"
				
				' The checkbox state is applied before the configuration frame is shown.
				Call subControlaCheckBox(enuTipoAcao.enuAplicar)
				
				Me.FraConfiguracao.Visible = True
				
			Case "ATUALIZAR"
				
				' Reloads the form's data through subCarrega.
				Call subCarrega()
				
			Case "RESTAURAR"
				
				' Only returns the window to its normal size. No data is reloaded.
				Me.WindowState = FormWindowState.Normal
				
		End Select
		
	End Sub
	
#End Region
	
End Class
