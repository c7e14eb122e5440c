' Builds and prints a monthly expense report. Each field's Leave handler checks the value, fills
' its description label and moves focus back on failure; the Imprime handler checks the whole form
' again before printing. Codes 99, 999 and 9999, which depend on the mask size, stand for "all"
' órgãos, unidades, departamentos or UGs. Lookup buttons and the print path communicate through
' shared globals such as glbItemSelect, glbWhere, glbSQL and glbSnapShot. Órgão and UG must be
' filled before unidade and departamento lookups work, because those lookups are scoped by them.
' funWordWrapString wraps text to a width and either prints the lines or only counts them.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmRelacaoDespesa
	Inherits SUControls.SUForm
	'FINALIDADE.....: Relação Consolidada da Despesa Registrada
	'                 no Sistema Financeiro
	
    Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave
        mskcdDepartamento.Text = mskcdDepartamento.Text

        'testa se o campo requer validacao
        If Not supValidaCampo(mskcdDepartamento) = True Then Exit Sub

        ' Checks run only when both órgão and departamento hold values, so an empty field is let
        ' through here and caught at print time.
        If supCampoPreenchido(mskcdOrgao) AndAlso supCampoPreenchido(mskcdDepartamento) Then
            ' The "all" departamento code depends on mask size: 99 for size 2, 999 for size 3,
            ' 9999 otherwise. With órgão 99 and a size 3 mask, only 999 passes, so entering 5 is
            ' rejected.
            If (Val(mskcdOrgao.Text) = 99) And Not (Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) Then
                ' The field name comes from the label caption with its last character removed.
                supSMsgBox(Trim(Strings.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1)) & " deve ser " & CStr(If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999))) & "!", vbExclamation)
                supVoltaCampo(mskcdDepartamento)
            Else
                If Val(mskcdDepartamento.Text) = If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    lbldsDepartamento.Caption = "Todas"
                Else
                    ' The lookup is scoped by órgão, unidade and UG, so those fields must already
                    ' hold numeric text for the conversions to succeed.
                    lbldsDepartamento.Caption = funBuscaDepartamento(CShort(mskcdOrgao.Text), CShort(mskCdUnidade.Text), CShort(mskcdDepartamento.Text), CInt(mskcdUG.Text), False)
                    ' An empty description means no departamento matches the given órgão, unidade
                    ' and UG.
                    If lbldsDepartamento.Caption = "" Then
                        supSMsgBox(Trim(Strings.Left(lblmskDepartamento.Caption, VBLibrary.VB6Methods.Len6(lblmskDepartamento.Caption) - 1)) & " não cadastrada!", vbExclamation)
                        supVoltaCampo(mskcdDepartamento)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskcdFonteRecurso.ButtonClick
        'abre consulta de Fonte de Recursos
        Dim tabvarre As String = "FonteRecurso"
        ' The lookup dialog returns the chosen code in the global glbItemSelect, which stays empty
        ' when nothing was picked.
        funConsultaTabela(tabvarre, True)

        'caso tenha selecionado alguma coisa na consulta
        If glbItemSelect <> "" Then
            mskcdFonteRecurso.Text = glbItemSelect
            ' Clearing the global keeps a later lookup from reusing this selection.
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            ' The Tab moves focus out of the field, so its Leave validation runs on the chosen
            ' code.
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskcdFonteRecurso_Leave() Handles mskcdFonteRecurso.Leave
        'testa se o campo requer validacao
        If Not supValidaCampo(mskcdFonteRecurso) = True Then Exit Sub

        mskcdFonteRecurso.Text = mskcdFonteRecurso.Text

        ' When listing by fonte de recurso is unchecked, the field is forced to the "all sources"
        ' code whatever was typed.
        If chkListaFonteRecurso.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
            mskcdFonteRecurso.Text = CStr(locTodasFonteRecurso)
            mskcdFonteRecurso.Description = "Todas"
            Me.Refresh()
        Else

            ' Only the "all sources" code enables the two optOpcao choices and selects the first.
            ' A specific source clears and disables both.
            If Val(mskcdFonteRecurso.Text) = locTodasFonteRecurso Then
                mskcdFonteRecurso.Description = "Todas"
                optOpcao(0).Value = True
                optOpcao(1).Value = False
                optOpcao(0).Enabled = True
                optOpcao(1).Enabled = True
            Else
                'se o campo estiver nulo
                If mskcdFonteRecurso.Text = "" Then
                    supSMsgBox("Informe a Fonte de Recursos!", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdFonteRecurso)
                    Exit Sub
                End If

                'pega o texto descrevendo o codigo informado
                mskcdFonteRecurso.Description = funBuscaFonteRecurso(CInt(mskcdFonteRecurso.Text), True, False, 0, "")

                'se o codigo nao possuir descricao
                If mskcdFonteRecurso.Description = "" Then
                    ' A code with no description sends focus back without a message of its own.
                    supVoltaCampo(mskcdFonteRecurso)
                Else
                    optOpcao(0).Value = False
                    optOpcao(1).Value = False
                    optOpcao(0).Enabled = False
                    optOpcao(1).Enabled = False
                End If
            End If
        End If

    End Sub

	Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
		'abre consulta de Orgao
		Dim tabvarre As String = "Orgao"
		funConsultaTabela(tabvarre, True)

		'caso tenha selecionado alguma coisa na consulta
		If glbItemSelect <> "" Then
			mskcdOrgao.Text = glbItemSelect
			glbItemSelect = VBLibrary.VB6VariantMethods.Null6
			modRotinas.SendKeys("{TAB}", False)
		End If
		
	End Sub
	
	''' <summary>
	''' Re-enables unidade and, when departamentos are used, departamento, because choosing órgão 99
	''' in Leave disables them.
	''' </summary>
	Private Sub mskCdOrgao_Enter() Handles mskcdOrgao.Enter
		mskCdUnidade.Enabled = True
		lblDsUnidade.Enabled = True
		
		If glbUsaDepartamento Then
			mskcdDepartamento.Enabled = True
			lbldsDepartamento.Enabled = True
			lblmskDepartamento.Enabled = True
		End If
	End Sub
	
    Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
        mskcdOrgao.Text = mskcdOrgao.Text

        'testa se o campo requer validacao
        If Not supValidaCampo(mskcdOrgao) = True Then Exit Sub

        If supCampoPreenchido(mskcdOrgao) Then
            'verifica se tem permissao para acessar o orgao
            If funVerificaPermissaoNegadaOrgao(CShort(Val(mskcdOrgao.Text))) = True Then
                supVoltaCampo(mskcdOrgao)
                Exit Sub
            End If
			
            ' Órgão 99 means all órgãos. Unidade is set to its own "all" code (99 for a size 2
            ' mask, otherwise 999), departamento likewise, and both are locked.
            If mskcdOrgao.Text = "99" Then
                lblDsOrgao.Caption = "Todos"
                mskCdUnidade.Text = CStr(If(glbTamMascaraUnidade = 2, 99, 999))
                lblDsUnidade.Caption = "Todas"
                sugDesabilitaDepois(mskCdUnidade)
                lblDsUnidade.Enabled = False
				
                If glbUsaDepartamento Then
                    mskcdDepartamento.Text = CStr(If(glbTamMascaraDepartamento = 2, 99, If(glbTamMascaraDepartamento = 3, 999, 9999)))
                    lbldsDepartamento.Caption = "Todas"
                    sugDesabilitaDepois(mskcdDepartamento)
                    lbldsDepartamento.Enabled = False
                    lblmskDepartamento.Enabled = False
                End If
            Else
                ' The órgão is looked up with unidade 0 and UG 9999.
                lblDsOrgao.Caption = funBuscaOrgaoUnidade(CInt(Val(mskcdOrgao.Text)), 0, 9999, False)
                'caso o Orgao nao estiver cadastrado faca
                If lblDsOrgao.Caption = "" Then
                    supSMsgBox("Órgão não cadastrado!", MsgBoxStyle.Exclamation)
                    ' The text is cleared so an unregistered code is not left in the field.
                    mskcdOrgao.Text = ""
                    supVoltaCampo(mskcdOrgao)
                End If
            End If
        End If
    End Sub
	
	Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
		clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
	End Sub
	
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        ' Continues only when the UG group passes its check.
        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False) = True Then
            'verifica se existe registro
            glbSQL = "SELECT * FROM QueryDespesaDespesaSecundaria"
			
            ' If the group is not consolidated, the query is limited to the group's UGs through an
            ' IN list. The query is used only to test whether any expense row exists.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " WHERE QueryDespesaDespesaSecundaria.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
			
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSnapshot, glbPlataforma) = True Then
                If glbSnapShot.EOF Then
                    supSMsgBox("Não existe nenhuma Despesa cadastrada para esta Unidade Gestora.", MsgBoxStyle.Information)
                    ' glbSnapShot is a shared global, so it is closed on both branches before
                    ' going on.
                    glbSnapShot.Close()
                    supVoltaCampo(mskcdUG)
                Else
                    glbSnapShot.Close()
                    'desabilita os campos de Orgao/Unidade para opcao DIVERSOS MOV.AUTOMATICOS
                    If Val(mskcdUG.Text) = 9998 Then
                        fraOrgaoUnidade.Enabled = False
                        mskcdOrgao.Enabled = False
                        lblDsOrgao.Enabled = False
                        mskCdUnidade.Enabled = False
                        lblDsUnidade.Enabled = False
                        mskcdDepartamento.Enabled = False
                        lbldsDepartamento.Enabled = False
                        lblmskDepartamento.Enabled = False
                    Else
                        fraOrgaoUnidade.Enabled = True
                        mskcdOrgao.Enabled = True
                        lblDsOrgao.Enabled = True
                        mskCdUnidade.Enabled = True
                        lblDsUnidade.Enabled = True
                        mskcdDepartamento.Enabled = True
                        lbldsDepartamento.Enabled = True
                        lblmskDepartamento.Enabled = True
                    End If
                    'Caso o usuario tenha restricao de Unidade Gestora
                    'Nao aceitando, passa o controle para o campo mskcdUG
                    If glbPermissaoUG <> 9999 Then
                        If Not (Val(mskcdUG.Text) = glbPermissaoUG) Then
                            supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", MsgBoxStyle.Information)
                            supVoltaCampo(mskcdUG)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

	Private Sub mskCdUnidade_ButtonClick() Handles mskCdUnidade.ButtonClick
		
		' The unidade lookup needs an órgão. glbWhere hands the órgão code to the lookup so it
		' lists only that órgão's unidades.
		If supCampoPreenchido(mskcdOrgao) Then
			'monta a condicao para trazer apenas as unidades a ele vinculadas
		 	glbWhere = mskcdOrgao.Text
			
			'abre consulta Unidade padrao
			Dim tabvarre As String = "Unidade"
			funConsultaTabela(tabvarre, True)
			
			'caso tenha selecionado alguma coisa na consulta
			If glbItemSelect <> "" Then 
				mskCdUnidade.Text = glbItemSelect
				glbItemSelect = VBLibrary.VB6VariantMethods.Null6
				modRotinas.SendKeys("{TAB}", False)
			End If
			
			'trata D-Base executavel
			If SISTEMA_ENTRADA = "CPcetil" Then 
				glbNomeDatabase = glbCaminhoDiretorio & "\CPC" & ".MDB"
			ElseIf SISTEMA_ENTRADA = "STcetil" Then 
				glbNomeDatabase = glbCaminhoDiretorio & "\CPT" & ".MDB"
			ElseIf SISTEMA_ENTRADA = "ORcetil" Then 
				glbNomeDatabase = glbCaminhoDiretorio & "\CPO" & ".MDB"
			End If
		End If
		
	End Sub
	
    Private Sub mskCdUnidade_Leave() Handles mskCdUnidade.Leave

        mskCdUnidade.Text = mskCdUnidade.Text

        'testa se o campo requer validacao
        If Not supValidaCampo(mskCdUnidade) = True Then Exit Sub

        If supCampoPreenchido(mskcdOrgao) AndAlso supCampoPreenchido(mskCdUnidade) Then
            ' With a size 2 mask and órgão 99, only unidade 99 passes. With a size 3 mask, only
            ' 999 passes.
            If (Val(mskcdOrgao.Text) = 99) And Not (Val(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999)) Then
                supSMsgBox("Unidade deve ser " & CStr(If(glbTamMascaraUnidade = 2, 99, 999)) & "!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskCdUnidade)
                Exit Sub
            End If

            'verifica se tem permissao para acessar a unidade deste orgao
            If funVerificaPermissaoNegadaUnidade(CShort(Val(mskcdOrgao.Text)), CShort(Val(mskCdUnidade.Text))) = True Then
                supVoltaCampo(mskCdUnidade)
                Exit Sub
            End If

            If Val(mskCdUnidade.Text) = If(glbTamMascaraUnidade = 2, 99, 999) Then
                lblDsUnidade.Caption = "Todas"
            Else
                ' An empty result means the unidade does not exist for this órgão and UG.
                lblDsUnidade.Caption = funBuscaOrgaoUnidade(CInt(mskcdOrgao.Text), CInt(mskCdUnidade.Text), CInt(mskcdUG.Text), False)
                If lblDsUnidade.Caption = "" Then
                    supSMsgBox("Unidade não cadastrada!", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskCdUnidade)
                    Exit Sub
                End If
            End If

            ' The three-way cross-check runs only when órgão and UG are both specific. A blank
            ' result sends focus to the UG field, not to unidade.
            If (Val(mskcdOrgao.Text) <> 99) And (Val(mskcdUG.Text) <> 9999) Then
                locExisteUG.Value = funVerificaUG(CInt(mskcdOrgao.Text), CInt(mskCdUnidade.Text), CInt(mskcdUG.Text))
                If Trim(locExisteUG.Value) = "" Then
                    supSMsgBox("Dados incorretos para a Unidade Gestora informada!", MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdUG)
                End If
            End If
        End If
    End Sub
	
    Private Sub mskdtMes_Leave() Handles mskDtMes.Leave
        'testa se o campo requer validacao
        If Not supValidaCampo(mskDtMes) = True Then Exit Sub

        If supCampoPreenchido(mskDtMes) Then
            'o mes nao pode ser maior que 12 nem menor que 1
            If (Val(mskDtMes.Text) < 1) Or (Val(mskDtMes.Text) > 12) Then
                supSMsgBox("Mês Inválido!", MsgBoxStyle.Exclamation)
                supVoltaCampo(mskDtMes)
                Exit Sub
            End If
            ' The label shows the month name, a slash and the year of glbDtMovimento. locExercicio
            ' keeps the same month and year joined by " de " for later use.
            lblDsMesExtenso.Caption = Trim(modCalendario.funMesExtenso(CShort(Val(mskDtMes.Text)))) & "/" & CStr(Year(VariaveisGlobais.glbDtMovimento))
            locExercicio = modCalendario.funMesExtenso(CShort(Val(mskDtMes.Text))) & " de " & CStr(Year(VariaveisGlobais.glbDtMovimento))
        End If
    End Sub

	Private Sub optOpcao_Leave(ByRef Index As Short)
		'testa se o campo requer validacao
		If Not supValidaCampo(optOpcao(Index)) = True Then Exit Sub
	End Sub

	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		' Pending window messages are processed before the required fields are read.
		VBLibrary.VB6Methods.DoEvents6()
		If supCampoPreenchido(mskDtMes) And supCampoPreenchido(mskcdOrgao) And supCampoPreenchido(mskCdUnidade) Then
			' Departamento is required only when glbUsaDepartamento is set.
			If Not (glbUsaDepartamento) Or supCampoPreenchido(mskcdDepartamento) Then
				
				' An empty UG defaults to glbCdUgCriacao before the cross-check.
				If mskcdUG.Text = "" Then mskcdUG.Text = glbCdUgCriacao
				' The unidade/UG cross-check is repeated so printing does not depend on the Leave
				' handler having run.
				If (Val(mskcdOrgao.Text) <> 99) And (Val(mskcdUG.Text) <> 9999) Then
					locExisteUG.Value = funVerificaUG(CInt(mskcdOrgao.Text), CInt(mskCdUnidade.Text), CInt(mskcdUG.Text))
					If Trim(locExisteUG.Value) = "" Then
						supSMsgBox("Dados incorretos para a Unidade Gestora informada!", MsgBoxStyle.Exclamation)
						supVoltaCampo(mskcdUG)
                        Exit Sub
					End If
				End If
				
				' When a listing checkbox is ticked, its code field must not be blank.
				If (chkListaFonteRecurso.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked) And Trim(mskcdFonteRecurso.Text) = "" Then
					supSMsgBox("Informe a Fonte de Recursos!", MsgBoxStyle.Exclamation)
					supVoltaCampo(mskcdFonteRecurso)
					Exit Sub
				End If
				
				If chkListaCodigoAplicacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked And Trim(mskcdAplicacao.Text) = "" Then
					supSMsgBox("Informe o Código de Aplicação!", MsgBoxStyle.Exclamation)
					supVoltaCampo(mskcdAplicacao)
					Exit Sub
				End If
				
				' The print button is disabled before the report runs, so a second click cannot
				' start another print.
				sbbButtonBar.ButtonEnabled("Imprime") = False
				
				' Each flag is reset and then set from its checkbox, so a value from an earlier
				' print never carries over.
				PorFonteRecurso = False
				If chkListaFonteRecurso.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
					PorFonteRecurso = True
				End If
				
				PorCodigoAplicacao = False
				If chkListaCodigoAplicacao.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then
					PorCodigoAplicacao = True
				End If
				
				glbFuncao = Me.Caption
				glbServico = "Relatório: mês " & mskDtMes.Text & ", órgão " & mskcdOrgao.Text & ", unidade " & mskCdUnidade.Text
				' The report runs only if the query log entry is written. If logging fails,
				' nothing prints and the form is not cleared.
				If funIncluiLogConsulta(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") = True Then
                    ' The report configuration for loccdRelatorio is loaded before printing, and
                    ' the form is cleared afterwards.
                    Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)
                    ImprimeDespesas()
                    supLimpaForm(Me)
				End If
				
			End If
		End If
    End Sub
	
	''' <summary>
	''' Splits text into lines of at most parTamanho characters, breaking at spaces where possible.
	''' It optionally prints each line with a left margin and bold tag, and returns the line count,
	''' so passing parDeveImprimir False only measures the text.
	''' </summary>
	Private Function funWordWrapString(ByVal parString As String, ByVal parTamanho As Short, ByVal parMargemEsquerda As Short, ByVal parDeveImprimir As Boolean, ByVal parNegrito As Boolean) As Short
		Dim locLinha As String
		Dim locLinhaImprimir As String
		
		Dim locPosicaoEspaco As Short
		Dim loci As Short
		
		Dim locContaLinha As Short
		
		locLinha = ""
		locLinhaImprimir = ""
		
		locContaLinha = 0
		
		' The outer loop takes one carriage-return-delimited paragraph at a time.
		Do While parString <> ""
			
			'verifica retorno de carro
			If InStr(parString, Chr(13)) > 0 Then
				' A leading carriage return becomes a single space, so an empty paragraph still
				' yields one counted line.
				If InStr(parString, Chr(13)) = 1 Then
					locLinha = " "
				Else
					locLinha = Strings.Left(parString, InStr(parString, Chr(13)) - 1)
				End If
				' Drops the paragraph, its CR and the next character, expected to be LF. For
				' "AB"+CR+LF+"CD", InStr is 3 and Len is 6, so Right keeps 2 characters, "CD".
				parString = Strings.Right(parString, VBLibrary.VB6Methods.Len6(parString) - (InStr(parString, Chr(13)) + 1))
			Else
				locLinha = parString
				parString = ""
			End If
			
			Do While locLinha <> ""
				If VBLibrary.VB6Methods.Len6(locLinha) > parTamanho Then
					'quebra a linha
					'Localiza o 1o espaco a partir do TAMANHO
					locPosicaoEspaco = 0
					If InStr(locLinha, " ") > 0 Then
						' Scans backwards and stops at the first space at or before the width. For
						' "aaa bbb ccc" with width 8, spaces sit at 8 and 4; 8 is found first and
						' ends the loop, giving "aaa bbb " and the rest "ccc".
						For loci = VBLibrary.VB6Methods.Len6(locLinha) To 1 Step -1
							If Mid(locLinha, loci, 1) = " " Then
								locPosicaoEspaco = loci
								If loci <= parTamanho Then Exit For
							End If
						Next 
					End If
					
					' If every space lies past the width, the scan ends holding the lowest such
					' position, so it is reset to force a hard cut.
					If locPosicaoEspaco > parTamanho Then
						locPosicaoEspaco = 0
					End If
					
					If locPosicaoEspaco > 0 Then
						locLinhaImprimir = Strings.Left(locLinha, locPosicaoEspaco)
						locLinha = Strings.Right(locLinha, VBLibrary.VB6Methods.Len6(locLinha) - locPosicaoEspaco)
						
						'completa com espacos
						locLinhaImprimir = fugWordWrapCompletaBrancos(locLinhaImprimir, parTamanho)
					Else
						' With no usable space, the line is cut at exactly parTamanho characters.
						locLinhaImprimir = Strings.Left(locLinha, parTamanho)
						locLinha = Strings.Right(locLinha, VBLibrary.VB6Methods.Len6(locLinha) - parTamanho)
					End If
				Else
					locLinhaImprimir = locLinha
					locLinha = ""
				End If
				
				' Trimming the remainder keeps trailing spaces from producing an extra blank line.
				locLinha = RTrim(locLinha)
				
				If parDeveImprimir Then
					If parNegrito Then
						' Passing "<N>" prints the line in bold.
						supImprimeLinha(VBLibrary.VB6Methods.String6(parMargemEsquerda, " ") & locLinhaImprimir, "<N>")
					Else
						supImprimeLinha(VBLibrary.VB6Methods.String6(parMargemEsquerda, " ") & locLinhaImprimir, "")
					End If
				End If
				
				' Lines are counted whether or not they are printed.
				locContaLinha = locContaLinha + 1
				
			Loop 
			
		Loop 
		
		funWordWrapString = locContaLinha
		
	End Function
End Class
