' Edits records of the PPAProjetoAtividade table, keyed by destination, project/activity code, an
' optional sub-code and a change date. The key fields are filled in order: destination, then
' project/activity code, then sub-code. Leaving each key field validates it, locks it and unlocks
' the next field or the detail fields. funCarregarDados reads the row for one date through
' funSQLProjetoAtividade and fills the detail controls. It sets glfProjetoAtividadeID and
' glfExisteRegistroProjetoAtividade, and if no row exists it can reload from an earlier date.
' txtTipoOpcao switches between action mode ("ProjetoAtividade") and sub-action mode, and the mode
' decides whether the sub-code is visible and so whether queries filter on it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports System.Linq
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPPAProjetoAtividade2010
	Inherits SUControls.SUForm
	
	''' <summary>
	''' Skipped while glfPrimeiraVez is set. Odd destinations 1, 3, 5, 7 and 9 are labelled
	''' "Projeto" and the others "Atividade". When glbPortaria42 = 2, zero is also accepted and
	''' labelled "Operações Especiais".
	''' </summary>
	Private Sub mskcdDestino_Leave() Handles mskcdDestino.Leave
        If Not glfPrimeiraVez Then
            If supValidaCampo(mskcdDestino) Then
                ' With glbPortaria42 = 2 the check runs even on an empty field, because Val("") is
                ' 0. An empty field therefore takes the next branch.
                If glbPortaria42 = 2 OrElse supCampoPreenchido(mskcdDestino) Then
                    If glbPortaria42 = 2 And Val(Me.mskcdDestino.Text) = 0 Then
                        ' Rewrites the text as its numeric value, so an empty field becomes "0".
                        mskcdDestino.Text = CStr(Val(mskcdDestino.Text))
                        lbldsDestino.Caption = "Operações Especiais"
                    Else
                        If mskcdDestino.Text = "" Then
                            supSMsgBox("Informe um Destino!", 48)
                            lbldsDestino.Caption = ""
                            supVoltaCampo(mskcdDestino)
                            Exit Sub
                        ElseIf mskcdDestino.Text = "1" Or mskcdDestino.Text = "3" Or mskcdDestino.Text = "5" Or mskcdDestino.Text = "7" Or mskcdDestino.Text = "9" Then
                            lbldsDestino.Caption = "Projeto"
                        Else
                            lbldsDestino.Caption = "Atividade"
                        End If
                        ' After a valid destination, focus moves on to the project/activity code.
                        supVoltaCampo(mskcdProjAtividade)
                    End If
                End If
            End If
        End If

    End Sub

    Private Sub mskcdProjAtividade_Leave() Handles mskcdProjAtividade.Leave
        If supValidaCampo(mskcdProjAtividade) Then
            If supCampoPreenchido(mskcdProjAtividade) Then
                mskcdProjAtividade.Text = mskcdProjAtividade.Text
                If txtTipoOpcao.Text = "ProjetoAtividade" Then           'Sugere a data de alteração do Projetoatividade
                    subSugereMaiorData()
                Else
                    mskcdSubProjeto.Enabled = True
                    ' Shows the parent description as of 1 January of glbExercicio. Day and month
                    ' are both 01, so the string reads the same in day-first and month-first
                    ' cultures.
                    lbldaProjAtividade.Caption = funPreencheDescricaoProjeto(CDate("01/01/" & glbExercicio))
                End If

                ' The key fields are locked and the detail fields unlocked, so the key cannot
                ' change while details are edited.
                mskcdProjAtividade.Enabled = False
                mskcdDestino.Enabled = False
                lbldsDestino.Enabled = False
                lbldaProjAtividade.Enabled = False
                cboVinculadoFundef.Enabled = True
                txtdsProjAtividade.Enabled = True
                txtdsObjetivo.Enabled = True
                txtdsDetalhamento.Enabled = True
                mskcdProduto.Enabled = True
                cboSituacao.Enabled = True
                cboAvaliarSituacaoLiquidacaoEmp.Enabled = True
                lblUnidade.Enabled = True
                lblSituacao.Enabled = True
                lblVinculadoFundef.Enabled = True
                mskTipoAcaoGoverno.Enabled = True
            End If
        End If

    End Sub

	''' <summary>
	''' Returns the description of the top-level row (sub-code 0) whose dtAlteracao is the latest
	''' one not after pardtAlteracao. The rows are sorted newest first and only the first is read.
	''' Example: with versions dated 2009-03-01 and 2010-05-01 and pardtAlteracao 2010-01-01, the
	''' 2009 description is returned.
	''' </summary>
	Private Function funPreencheDescricaoProjeto(Optional pardtAlteracao As Date = #12/30/1899#) As String
		Dim sql As String
		Dim snf As DAORecordset
	
		sql = " SELECT dsProjetoAtividade FROM PPAProjetoAtividade " & "WHERE cdChavePrimaria = 0"
		sql = sql & " AND cdDestino = " & VB.Val(Me.mskcdDestino.Text)
		sql = sql & " And cdProjetoAtividade = " & VB.Val(Me.mskcdProjAtividade.Text)
		sql = sql & " And cdSubprojetoSubatividade = 0"
		sql = sql & " And dtAlteracao <= " & supRetornaDataSQL(CStr(pardtAlteracao))
		sql = sql & " Order by dtAlteracao desc "
		
		' If the recordset cannot be opened, the result stays Nothing, which callers comparing
		' with "" treat as not found.
		If Not supCreateRecordset(sql, 0, glbDataBasePA, glbDataBasePAODBC, educRSSomenteAbre, glbPlataforma, snf) Then Exit Function
		
		If Not snf.EOF Then
			funPreencheDescricaoProjeto = snf("dsProjetoAtividade").Value
		End If
		
		snf.Close()
		Exit Function
	
	End Function
	
	''' <summary>
	''' Converts the code typed in mskTipoAcaoGoverno into the ID held by the DAO's DTO.
	''' </summary>
	Private Function funRetornaIDTipoAcao() As Short
		
		Dim objTipoAcaoGovernoDTO As New TipoAcaoGovernoDTO
		Dim objTipoAcaoGovernoDAO As New TipoAcaoGovernoDAO
		
		objTipoAcaoGovernoDTO = objTipoAcaoGovernoDAO.ObterTipoAcaoPorCodigo(Val(mskTipoAcaoGoverno.Text))
		
		funRetornaIDTipoAcao = objTipoAcaoGovernoDTO.ID
		
	End Function
	
	''' <summary>
	''' Looks the action type up by ID or by code and writes its code and description into
	''' mskTipoAcaoGoverno. It returns False when the description is empty, but the field is still
	''' overwritten with the DTO's values.
	''' </summary>
	Private Function funCarregaTipoAcaoGoverno(parPesquisaID As Boolean, parTipoAcaoGoverno As Short) As Boolean
		
		Dim objTipoAcaoGovernoDTO As New TipoAcaoGovernoDTO
		Dim objTipoAcaoGovernoDAO As New TipoAcaoGovernoDAO
		
		If parPesquisaID = True Then
			objTipoAcaoGovernoDTO = objTipoAcaoGovernoDAO.ObterTipoAcaoPorID(parTipoAcaoGoverno)
		Else
			objTipoAcaoGovernoDTO = objTipoAcaoGovernoDAO.ObterTipoAcaoPorCodigo(parTipoAcaoGoverno)
		End If
		
		
		If objTipoAcaoGovernoDTO.DESCRICAO = "" Then
			funCarregaTipoAcaoGoverno = False
		Else
			funCarregaTipoAcaoGoverno = True
		End If
		
		mskTipoAcaoGoverno.Text = CInt(objTipoAcaoGovernoDTO.CODIGO)
		mskTipoAcaoGoverno.Description = objTipoAcaoGovernoDTO.DESCRICAO
		
	End Function
	
	
	Private Function funCarregarDados(pardtAlteracao As DateTime) As Boolean
		' Carga das informações da tela para possíveis validações
		
		funCarregarDados = False
		Dim snf As VBLibrary.DAORecordset
		
		' Both flags are cleared first, so any early exit leaves the form marked as having no
		' loaded row.
		glfExisteRegistroProjetoAtividade = False
		glfProjetoAtividadeID = 0
		
		' In sub-action mode the parent must exist as of the requested date. Otherwise the key
		' fields are cleared and reopened for a new entry.
		If txtTipoOpcao.Text <> "ProjetoAtividade" Then
			lbldaProjAtividade.Caption = funPreencheDescricaoProjeto(pardtAlteracao)
			If lbldaProjAtividade.Caption = "" Then
				supSMsgBox("M1032 - Projeto/Atividade não cadastrado!", 48)
				mskcdProjAtividade.Clear()
				mskcdSubProjeto.Clear()
				mskcdSubProjeto.Enabled = True
				mskcdProjAtividade.Enabled = True
				lbldaProjAtividade.Enabled = True
				mskdtAlteracao.Clear()
				supVoltaCampo(mskcdProjAtividade)
				Exit Function
			End If
		End If
		' The recordset is kept in the form-level snfProjetoAtividade and closed in both branches
		' below.
		snfProjetoAtividade = funSQLProjetoAtividade(pardtAlteracao)
		
		If Not snfProjetoAtividade.EOF Then
			
			glfProjetoAtividadeID = snfProjetoAtividade("Id").Value
			glfExisteRegistroProjetoAtividade = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
            txtdsProjAtividade.Text = snfProjetoAtividade("dsProjetoAtividade").Value
            ' For PR from 2004 on, stored links of 2 or more move down one combo index and 0 and 1
            ' map directly. Example: stored 3 becomes index 2, while stored 1 and 2 both become
            ' index 1.
            If (glbUFPrefeitura = "PR") And Year(VariaveisGlobais.glbDtMovimento) >= 2004 Then
                If snfProjetoAtividade("cdvinculacao").Value >= 2 Then
                    cboVinculadoFundef.ListIndex = snfProjetoAtividade("cdvinculacao").Value - 1
                Else
                    cboVinculadoFundef.ListIndex = snfProjetoAtividade("cdvinculacao").Value
                End If
            End If
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
            txtdsProjAtividade.Text = snfProjetoAtividade("dsProjetoAtividade").Value
            ' A null objective or detail is shown as a single space rather than left empty.
            txtdsObjetivo.Text = If(IsNull(snfProjetoAtividade("dsObjetivo").Value), " ", snfProjetoAtividade("dsObjetivo").Value)
            txtdsDetalhamento.Text = If(IsNull(snfProjetoAtividade("dsDetAcao").Value), " ", snfProjetoAtividade("dsDetAcao").Value)
            mskcdProduto.Text = snfProjetoAtividade("cdProduto").Value
			If Val(mskcdProduto.Text) <> 0 Then
				' funBuscaDescricaoPadrao takes the key field names and their values joined by "@"
				' in the same order, here product code, primary key 0 and version 0.
				mskcdProduto.Description = modPROJCORP.funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAProdutos", "cdProduto@cdChavePrimaria@nrVersao", mskcdProduto.Text & "@0@0", "dsProduto")
			End If
			txtdsDetalhamento.Text = If(IsNull(snfProjetoAtividade("dsDetAcao").Value), " ", snfProjetoAtividade("dsDetAcao").Value)
            Dim p As Object
            ' The product's unit code is read as a number. A missing unit gives Val("") = 0, so no
            ' unit label is shown.
            p = Val(modPROJCORP.funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAProdutos", "cdProduto@cdChavePrimaria@nrVersao", mskcdProduto.Text & "@0@0", "cdUnidade"))
            If p > 0 Then
				lblUnidade.Caption = "Unidade de Medida: " & modPROJCORP.funBuscaDescricaoPadrao(glbDataBasePA, glbDataBasePAODBC, "PPAUnidadesMedida", "cdCodigo", CStr(p), "dsSimbolo")
			End If
			' A null situation leaves the combo with no selection (-1).
			cboSituacao.ListIndex = If(IsNull(snfProjetoAtividade("inSituacao").Value), -1, snfProjetoAtividade("inSituacao").Value)
			' "N" selects the first entry and any other stored value selects the second.
			cboAvaliarSituacaoLiquidacaoEmp.ListIndex = If(snfProjetoAtividade("AVALIA_LIQUIDACAO").Value = "N", 0, 1)
			
			If Not IsNull(snfProjetoAtividade("cdProduto").Value) Then
				mskcdProduto.Text = snfProjetoAtividade("cdProduto").Value
			End If
			If UtilizaCadastroDeRegiao() Then
				PreencheTreeViewLocalizacaoGastos()
			End If
			
			mskTipoAcaoGoverno.Clear()
			' If the action type lookup fails, the function returns with funCarregarDados still
			' False.
			If Not IsNull(snfProjetoAtividade("ID_TIPO_ACAO_GOVERNO").Value) Then
				If funCarregaTipoAcaoGoverno(True, CShort(snfProjetoAtividade("ID_TIPO_ACAO_GOVERNO").Value)) = False Then
					Exit Function
				End If
			End If
			
			funCarregarDados = True
			
			snfProjetoAtividade.Close()
		Else
            ' No row exists for this date, so delete is disabled and save enabled, letting a new
            ' dated version be recorded.
            sbbButtonBar.ButtonEnabled("Exclui") = False
            sbbButtonBar.ButtonEnabled("Grava") = True
			snfProjetoAtividade.Close()
			
			Dim pvar As Date = funVerificaDataAnterior(pardtAlteracao, True, False)
			' #12/30/1899# is the zero date and means no earlier date. On a Yes answer (6), the
			' form is reloaded recursively from that date, the recursive result is ignored, and
			' this call still ends True.
			If pvar > #12/30/1899# And pvar <> pardtAlteracao Then
				If supFMsgBox("Deseja carregar os dados existentes referentes a última alteração, efetuada em " & pvar & "?", 36, 0) = 6 Then
					funCarregarDados(pvar)
				End If
			End If
			
			' In sub-action mode the product code comes from the top-level row at the date
			' returned by funVerificaDataAnterior. A null product gives "0", and no row leaves the
			' field unchanged.
			If txtTipoOpcao.Text <> "ProjetoAtividade" Then
				glbSQL = " SELECT cdProduto FROM PPAProjetoAtividade"
				glbSQL = glbSQL & " WHERE cdChavePrimaria = 0"
				glbSQL = glbSQL & " AND cdDestino = " & Val(mskcdDestino.Text)
				glbSQL = glbSQL & " AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
				glbSQL = glbSQL & " AND cdSubprojetoSubatividade = 0"
				glbSQL = glbSQL & " AND dtAlteracao = " & supRetornaDataSQL(CStr(funVerificaDataAnterior(CDate(mskdtAlteracao.Text), False, True)))
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, educRSSomenteAbre, glbPlataforma, snf) Then Exit Function
				
				If Not snf.EOF Then
					If Not IsNull(snf("cdProduto").Value) Then
						mskcdProduto.Text = snf("cdProduto").Value
					Else
						mskcdProduto.Text = CStr(0)
					End If
				End If
				snf.Close()
			End If
			
			funCarregarDados = True
			
		End If
	End Function

	''' <summary>
	''' A filled sub-code is locked before subSugereMaiorData is called, so the key stays fixed from
	''' then on.
	''' </summary>
	Private Sub mskcdSubProjeto_Leave() Handles mskcdSubProjeto.Leave
        If supValidaCampo(mskcdSubProjeto) Then
            If supCampoPreenchido(mskcdSubProjeto) Then
                If glbPortaria42 = 2 OrElse supCampoPreenchido(mskcdDestino) Then
                    If supCampoPreenchido(mskcdSubProjeto) Then
                        mskcdSubProjeto.Text = mskcdSubProjeto.Text
                        mskcdSubProjeto.Enabled = False
                        subSugereMaiorData()
                    End If
                End If
            End If
        End If
    End Sub	

    ''' <summary>
    ''' The region button opens the region form, and every other button goes to the shared
    ''' button-bar handler.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Select Case parEvento
            Case BOTAO_CADASTRAR_REGIAO
                PLGeral.frmCadastroDeRegiao.Show(0, Nothing)
            Case Else
                subExecutaOpcaoBarraBotoesTela(parEvento)
        End Select
    End Sub

    ''' <summary>
    ''' Steps the destination down by one. The floor is 0 when glbPortaria42 = 2 and 1 otherwise.
    ''' Example: with another setting, 1 stays 1 and 9 becomes 8. The label is then recomputed with
    ''' the same odd/even rule used on leaving the field.
    ''' </summary>
    Private Sub SpncdDestino_DownClick() Handles SpncdDestino.DownClick

        If mskcdDestino.Enabled = True Then
            If Val(mskcdDestino.Text) = 9 Then
                mskcdDestino.Text = Val(mskcdDestino.Text) - 1
                supVoltaCampo(mskcdDestino)
            Else
                If glbPortaria42 = 2 Then
                    If Val(mskcdDestino.Text) > 0 Then
                        mskcdDestino.Text = Val(mskcdDestino.Text) - 1
                        supVoltaCampo(mskcdDestino)
                    Else
                        mskcdDestino.Text = Val(mskcdDestino.Text)
                    End If
                Else
                    If Val(mskcdDestino.Text) > 1 Then
                        mskcdDestino.Text = Val(mskcdDestino.Text) - 1
                        supVoltaCampo(mskcdDestino)
                    Else
                        mskcdDestino.Text = Val(mskcdDestino.Text)
                    End If
                End If
            End If
            If glbPortaria42 = 2 And Val(Me.mskcdDestino.Text) = 0 Then
                lbldsDestino.Caption = "Operações Especiais"
            Else
                If mskcdDestino.Text = "1" Or mskcdDestino.Text = "3" Or mskcdDestino.Text = "5" Or mskcdDestino.Text = "7" Or mskcdDestino.Text = "9" Then
                    lbldsDestino.Caption = "Projeto"
                Else
                    lbldsDestino.Caption = "Atividade"
                End If
            End If
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Steps the destination up with a ceiling of 9. An empty field counts as 0 and becomes 1, and
    ''' 9 stays 9.
    ''' </summary>
    Private Sub SpncdDestino_UpClick() Handles SpncdDestino.UpClick

        If mskcdDestino.Enabled = True Then
            If Val(mskcdDestino.Text) = 9 Then
                mskcdDestino.Text = "9"
                supVoltaCampo(mskcdDestino)
            Else
                If Val(mskcdDestino.Text) < 9 Then
                    mskcdDestino.Text = Val(mskcdDestino.Text) + 1
                    supVoltaCampo(mskcdDestino)
                End If
            End If
            If glbPortaria42 = 2 And Val(Me.mskcdDestino.Text) = 0 Then
                lbldsDestino.Caption = "Operações Especiais"
            Else
                If mskcdDestino.Text = "1" Or mskcdDestino.Text = "3" Or mskcdDestino.Text = "5" Or mskcdDestino.Text = "7" Or mskcdDestino.Text = "9" Then
                    lbldsDestino.Caption = "Projeto"
                Else
                    lbldsDestino.Caption = "Atividade"
                End If
            End If
        Else
            Exit Sub
        End If

    End Sub

    Private Sub txtdsObjetivo_KeyPress(ByRef KeyAscii As Short) Handles txtdsObjetivo.KeyPress
    End Sub

    Private Sub txtdsObjetivo_Leave() Handles txtdsObjetivo.Leave
        If supValidaCampo(txtdsObjetivo) Then
        End If
    End Sub

    Private Sub txtdsProjAtividade_KeyPress(ByRef KeyAscii As Short) Handles txtdsProjAtividade.KeyPress
        ' Enter (13) and line feed (10) are discarded so the description stays on one line.
        If KeyAscii = 13 Or KeyAscii = 10 Then
            KeyAscii = 0
        End If
    End Sub

    Private Sub txtdsProjAtividade_Leave() Handles txtdsProjAtividade.Leave
        If supValidaCampo(txtdsProjAtividade) Then
            If supCampoPreenchido(txtdsProjAtividade) Then
                ' Enter characters are removed, the text is trimmed and only its first letter is
                ' upper-cased. Example: " obra nova" becomes "Obra nova".
                txtdsProjAtividade.Text = funExcluiCaracterEnterDeString((txtdsProjAtividade.Text))
                txtdsProjAtividade.Text = UCase(VB.Left(Trim(txtdsProjAtividade.Text), 1)) & CStr(Mid(Trim(txtdsProjAtividade.Text), 2))
                ' An objective shorter than 3 characters after trimming is replaced by the
                ' description.
                If VBLibrary.VB6Methods.Len6(Trim(txtdsObjetivo.Text)) < 3 Then
                    txtdsObjetivo.Text = txtdsProjAtividade.Text
                End If
            End If
        End If
    End Sub

    Private Sub txtTipoOpcao_Change() Handles txtTipoOpcao.Change
		' Loads the form before laying it out. The region tab and button are hidden first and
		' shown again only in action mode when regions are in use.
		VBLibrary.VB6Methods.Load6(Me)

        tabGeral.TabVisible(1) = False
        tabGeral.Tab = 0
        sbbButtonBar.ButtonVisible(BOTAO_CADASTRAR_REGIAO) = False

		If txtTipoOpcao.Text = "ProjetoAtividade" Then
			If (glbUFPrefeitura = "PR") And Year(VariaveisGlobais.glbDtMovimento) >= 2004 Then
				lblVinculadoFundef.Visible = True
				cboVinculadoFundef.Visible = True
				lblVinculadoFundef.Top = 1660
				cboVinculadoFundef.Top = 1660
			Else
				lblVinculadoFundef.Visible = False
				cboVinculadoFundef.Visible = False
			End If
            Me.Caption = "Ação de Governo"
            ' In action mode the sub-code is forced to "0" and hidden, so queries built from its
            ' visibility leave it out of the filter.
            mskcdSubProjeto.Text = "0"
			mskcdSubProjeto.Visible = False
			mskcdProduto.Visible = True
			lblUnidade.Visible = True
			lblSituacao.Visible = True
			cboSituacao.Visible = True
            tabGeral.Caption = "&Ações"
            If UtilizaCadastroDeRegiao() Then
                tabGeral.TabVisible(1) = True
                sbbButtonBar.ButtonVisible(BOTAO_CADASTRAR_REGIAO) = True
            End If
		Else
            Me.Caption = "Subação de Governo"
			mskcdSubProjeto.Visible = True
			mskcdProduto.Visible = False
			lblUnidade.Visible = False
			lblSituacao.Visible = False
			cboSituacao.Visible = False
            tabGeral.Caption = "Subações"
		End If
	End Sub
	
	''' <summary>
	''' Matches dtAlteracao exactly, unlike funPreencheDescricaoProjeto which takes the latest date
	''' not after the given one. The sub-code filter is added only while its field is visible.
	''' </summary>
	Private Function funSQLProjetoAtividade(pardtAlteracao As Date) As DAORecordset
		Dim sql As String
		Dim snf As DAORecordset
		
		On Error GoTo funSQLProjetoAtividade_Error
		
		sql = vbNullString
		sql = sql & " SELECT * FROM PPAProjetoAtividade "
		sql = sql & "  WHERE cdChavePrimaria = 0"
		sql = sql & "        AND cdDestino = " & Val(mskcdDestino.Text)
		sql = sql & "        AND cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
		If mskcdSubProjeto.Visible = True Then
			sql = sql & "        AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
		End If
		sql = sql & "        AND dtAlteracao = " & supRetornaDataSQL(CStr(pardtAlteracao))
		sql = sql & " ORDER BY dtAlteracao DESC "
		
		' Executa o select no banco de dados
		If supConsultaSQL(sql, 0, glbDataBasePAODBC, snf) Then
			funSQLProjetoAtividade = snf
			Exit Function
		End If
		
' Reached both on a runtime error and when supConsultaSQL returns False. It shows the translated
' error and returns Nothing.
funSQLProjetoAtividade_Error: 
		supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
	End Function
	
	Private Function funExisteRegistroProjetoAtividade() As Boolean
		Dim snf As VBLibrary.DAORecordset
		
		' The masked date text is converted to Date implicitly under Option Strict Off.
		snf = funSQLProjetoAtividade(mskdtAlteracao.Text)
		
		funExisteRegistroProjetoAtividade = Not snf.EOF
		
	End Function
	
	''' <summary>
	''' Returns the first free project/activity code from 1 to 999 within the same destination and,
	''' in sub-action mode, the same sub-code. Codes of 999 and above are left out of the search
	''' criteria.
	''' </summary>
	Private Function funProximaSequenciaProjetoAtividade() As Short
		Dim criteria As String = ""
		
		Try
			' Mascara WhereCriteria para excluir chave primária (sempre zero em PPA)
			criteria = "cdChavePrimaria = 0"
			criteria = criteria & " AND cdDestino = " & Val(mskcdDestino.Text)
			If mskcdSubProjeto.Visible Then
				criteria = criteria & " AND cdSubprojetoSubatividade = " & Val(mskcdSubProjeto.Text)
			End If
			criteria = criteria & " AND cdProjetoAtividade < 999"
			
			' Obtém valor entre 1 e 999
			funProximaSequenciaProjetoAtividade = fugRetornaProximoCodigoDisponivel("PPAProjetoAtividade", "cdProjetoAtividade", enuBancoFinanceira.educCP, criteria, 1, 999)
			
		Catch ex As Exception
			' On an exception the mouse pointer is reset before the message, and the function
			' returns 0.
			VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
			supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
			
		End Try
		
		Exit Function
	End Function
	
End Class
