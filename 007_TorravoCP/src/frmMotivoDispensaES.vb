' Records a dispensation reason against an existing commitment (Empenho) by storing the reason
' code as qtItem of a marker row with nrItem 200000 in ItensEmpenho. The user first picks a
' management unit, which is checked against UnidadeGestora and the user's unit permission. Next
' comes the commitment number, which is zero-padded to six characters and must exist for the
' movement year with a licitação type of 4 or less. Any reason already stored is then loaded, and
' the reason code is checked against ES_MotivoDispensa in the TC database. Grava is enabled only
' after a commitment is accepted and writes inside a transaction. The handlers pass SQL, lookup
' settings and the chosen lookup value through shared globals such as glbSQL, glbWhere and
' glbItemSelect.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGrid
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmMotivoDispensaES
	Inherits SUControls.SUForm
	
	Private Sub Form_Load() Handles MyBase.Load
        '------------------------------------------------------------------------------------------------------
        '       Rotina de inicialização do Form
        '------------------------------------------------------------------------------------------------------		
        subPoeHelpContexIdObjetos(Me)
        supTornaLabelTransparente(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        ' Paint fires many times, so this marker lets the clearing block in Form_Paint run only on
        ' the first paint after Load.
        Me.Tag = "#LIMPAR#"
		
	End Sub
	
	Private Sub Form_Paint() Handles MyBase.Paint
        '----------------------------------------------------------------------------------------------------------
        '               Rotina de inicialização do Form
        '----------------------------------------------------------------------------------------------------------
        If Me.Tag = "#LIMPAR#" Then
            ' Resetting the marker here keeps later repaints from wiping what the user has typed.
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
		
	End Sub

    '-------------------------------------------------------------------------------
    '--------------------- máscara de Unidade Gestora

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        ' Under IAcetil, or for users whose glbPermissaoUG is 9999, institution type 1 limits the
        ' lookup to type-1 units and to other units with idFormaContabilizacao = 1. Codes 9990 and
        ' above are excluded in every case. Any other user only sees their own unit; for example,
        ' a permission of 12 gives " cdUnidadeGestora = 12 ".
        If SISTEMA_ENTRADA = "IAcetil" Then
            If glbTipoInstituicao = 1 Then
                glbWhere = " (idTipoInstituicao = 1 "
                glbWhere = glbWhere & "OR (idTipoInstituicao <> 1 AND idFormaContabilizacao = 1)) "
                glbWhere = glbWhere & "AND cdUnidadeGestora < 9990 "
            Else
                glbWhere = " cdUnidadeGestora < 9990 "
            End If
        Else
            If glbPermissaoUG = 9999 Then
                If glbTipoInstituicao = 1 Then
                    glbWhere = " (idTipoInstituicao = 1 "
                    glbWhere = glbWhere & "OR (idTipoInstituicao <> 1 AND idFormaContabilizacao = 1)) "
                    glbWhere = glbWhere & "AND cdUnidadeGestora < 9990 "
                Else
                    glbWhere = " cdUnidadeGestora < 9990 "
                End If
            Else
                glbWhere = " cdUnidadeGestora = " & glbPermissaoUG & " "
            End If
        End If

        ' The lookup returns the picked code through glbItemSelect, and an empty value means
        ' nothing was chosen.
        Call funConsultaTabela("UnidadeGestora", True)

        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            ' Pads the code to four digits, so "7" becomes "0007".
            mskcdUG.Text = VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)

            ' Clearing the shared selection stops the next lookup on the form from picking up this
            ' value.
            glbItemSelect = VB6VariantMethods.Null6

            ' The TAB moves focus out of the field, so the Leave handler validates the chosen
            ' unit.
            Call modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

	Private Sub mskcdUG_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdUG.KeyDown
		Select Case KeyCode
			
		End Select
	End Sub
	
	Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
		'--------------------------------------------------------------------------------------------------------
		' Rotina de "Leave" do control
		'--------------------------------------------------------------------------------------------------------
		Dim rsSQLTemp As DAORecordset
		
		If supValidaCampo(mskcdUG) Then
			' A blank field falls back to the unit the user was created under.
			If Trim(mskcdUG.Text) = "" Then
				mskcdUG.Text = glbCdUgCriacao
			End If
			
			' Val turns non-numeric text into 0, so "abc" becomes "0000" and "12" becomes "0012"
			' before the code is placed in the SQL.
			mskcdUG.Text = VB6Methods.Format6(Val(mskcdUG.Text), "0000", 0, 0)
			
			glbSQL = "SELECT cdUnidadeGestora, dsUnidadeGestora, idFormaContabilizacao"
			glbSQL = glbSQL & " FROM UnidadeGestora"
			glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & mskcdUG.Text
            ' Applies the same institution-type and below-9990 filter as the lookup, so a typed
            ' code cannot reach a unit the lookup would hide.
            If glbTipoInstituicao = 1 Then
                glbSQL = glbSQL & " AND (idTipoInstituicao = 1"
                glbSQL = glbSQL & " OR  (idTipoInstituicao <> 1 AND idFormaContabilizacao = 1))"
                glbSQL = glbSQL & " AND cdUnidadeGestora < 9990"
            Else
                glbSQL = glbSQL & " AND cdUnidadeGestora < 9990"
            End If
			
			' When the query helper fails, the handler leaves without a message and the field
			' keeps its value.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseMvto, glbDataBaseMvtoODBC, 2, glbPlataforma, rsSQLTemp) Then
				Exit Sub
			End If
			
			If rsSQLTemp.EOF Then
				Call supSMsgBox("Unidade Gestora não cadastrada!", 64)
				rsSQLTemp.Close()
				Call supVoltaCampo(mskcdUG)
				Exit Sub
			Else
				lbldsUnidadeGestora.Caption = CStr(rsSQLTemp("dsUnidadeGestora").Value)
			End If
			rsSQLTemp.Close()
			
			' The permission check runs after the existence check, so the description label is
			' already updated even when the unit is then refused.
			If SISTEMA_ENTRADA <> "IAcetil" Then
				If glbPermissaoUG <> 9999 Then
					If Val(mskcdUG.Text) <> glbPermissaoUG Then
						Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", 64)
						Call supVoltaCampo(mskcdUG)
						Exit Sub
					End If
				End If
			End If
		End If
	End Sub
	
	Private Sub mskMotivoDispensa_ButtonClick() Handles mskMotivoDispensa.ButtonClick
        '-------------------------------------------------------------------------------------------------------
        '           Rotina associada ao botão da Máscara de Pesquisa
        '-------------------------------------------------------------------------------------------------------		

        If glbPlataforma <> 1 Then
            ' Motivo de Dispensa lives in the TC database, unlike UnidadeGestora and Empenho.
            ' Platform 1 passes the database name, and other platforms pass the ODBC connect
            ' string.
            glbConnect = glbDataBaseTCODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseTC
        End If


        glbTituloConsulta = "Motivo de Dispensa"
        glbNomeTabela = "ES_MotivoDispensa"
        ' glbCampo, glbNomeColunas and glbTamanhoColunas are parallel space-separated lists with
        ' one entry per grid column, two here.
        glbCampo = "@EScdMotivoDispensa ESdsMotivoDispensa"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "6 105"
        glbRetorno = "EscdMotivoDispensa"

        glbSQL = "SELECT * FROM ES_MotivoDispensa"
        sugConsultaTabela(glbSQL)

        ' On a pick, the code goes into the field and TAB sends focus on so the Leave handler
        ' loads its description.
        If glbItemSelect <> "" Then
            mskMotivoDispensa.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

	Private Sub mskMotivoDispensa_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskMotivoDispensa.KeyDown
		Select Case KeyCode			
		End Select
	End Sub
	
	Private Sub mskMotivoDispensa_Leave() Handles mskMotivoDispensa.Leave
		'--------------------------------------------------------------------------------------------------------
		' Rotina de "Leave" do control
		'--------------------------------------------------------------------------------------------------------
		Dim rsSQL As DAORecordset
		
		If supValidaCampo(mskMotivoDispensa) Then
			If supCampoPreenchido(mskMotivoDispensa) Then
				mskMotivoDispensa.Text = mskMotivoDispensa.Text
				
				glbSQL = "SELECT * FROM ES_MotivoDispensa"
				' Val makes non-numeric text look for code 0.
				glbSQL = glbSQL & " WHERE EScdMotivoDispensa = " & Val(mskMotivoDispensa.Text)
				
				If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, 2, glbPlataforma, rsSQL) Then
					Exit Sub
				Else
					If Not rsSQL.EOF Then
						lbldsDispensa.Caption = CStr(rsSQL("EsdsMotivoDispensa").Value)
					Else
                        ' An unknown code clears the field instead of returning focus to it.
                        Call supSMsgBox("Motivo de Dispensa não cadastrado!", 64)
						rsSQL.Close()
						mskMotivoDispensa.Text = ""
						Exit Sub
					End If
					rsSQL.Close()
				End If
			End If
		End If
	End Sub
	
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    	'----------------------------------------------------------------------------------------------------
		'  Rotina de Gravação
		'----------------------------------------------------------------------------------------------------
		Dim rsTempGrava As DAORecordset
		
		' This permission check runs before the error handler is installed, so a refusal leaves
		' with nothing started.
		If supPermiteGravacao(Me, False, True) = False Then
			Exit Sub
		End If
		
		On Error GoTo TrataErro
		
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
		
		If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
			Exit Sub
		End If
		
		' The ItensEmpenho read and the following INSERT or UPDATE run inside one transaction,
		' which is either committed or rolled back.
		Call sugBeginTrans()
		
		Call SugBloqueiaAcessoMultiUsuario()
		
		' A blank or zero reason writes nothing; the transaction is committed empty and the form
		' is cleared.
		If Val(mskMotivoDispensa.Text) <> 0 Then
			
			' The row is keyed by marker item 200000, idEmpenho 1, the year of glbDtMovimento, the
			' zero-padded commitment number and the unit. For example, commitment "45" in unit 12
			' matches nrEmpenho '000045' and cdUnidadeGestora 12.
			glbSQL = "Select qtItem From ItensEmpenho"
			glbSQL = glbSQL & " Where nrItem = " & 200000
			glbSQL = glbSQL & " And idEmpenho = 1"
			glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(glbDtMovimento) & " And nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
			glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
			
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rsTempGrava) Then
				Exit Sub
			End If
			
			If rsTempGrava.EOF Then
				' With no marker row yet, a new one is inserted with zero sequences and value, a
				' single space for unit and description, and the reason code in qtItem.
				glbSQL = "INSERT INTO ItensEmpenho ("
				glbSQL = glbSQL & "cdUnidadeGestora, "
				glbSQL = glbSQL & "dtAnoEmissao, "
				glbSQL = glbSQL & "idEmpenho, "
				glbSQL = glbSQL & "nrEmpenho, "
				glbSQL = glbSQL & "nrSequenciaSubempenho, "
				glbSQL = glbSQL & "nrSequenciaItens, "
				glbSQL = glbSQL & "idItem, "
				glbSQL = glbSQL & "nrItem, "
				glbSQL = glbSQL & "qtItem, "
				glbSQL = glbSQL & "unItem, "
				glbSQL = glbSQL & "dsItem, "
				glbSQL = glbSQL & "vlUnitarioItem, "
				glbSQL = glbSQL & "nrSequenciaMovimento) "
				glbSQL = glbSQL & "VALUES ("
				glbSQL = glbSQL & Val(mskcdUG.Text)
				glbSQL = glbSQL & ", " & Year(glbDtMovimento)
                glbSQL = glbSQL & ", 1 "
                glbSQL = glbSQL & ", """ & supDuplicaAspas(txtnrEmpenho.Text) & """"
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ",  " & 200000
				glbSQL = glbSQL & ", " & Val(mskMotivoDispensa.Text)
				glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
				glbSQL = glbSQL & ", """ & supDuplicaAspas(" ") & """"
				glbSQL = glbSQL & ", 0 "
				glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ")"
			Else
				' When the marker row exists, only qtItem is overwritten with the new reason code,
				' using the same key as the SELECT above.
				glbSQL = "UPDATE ItensEmpenho SET "
				glbSQL = glbSQL & "qtItem = " & Val(mskMotivoDispensa.Text)
				glbSQL = glbSQL & " Where nrItem = " & 200000
                glbSQL = glbSQL & " And idEmpenho = 1"
                glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(glbDtMovimento) & " And nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
				glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
			End If
			rsTempGrava.Close()
			' The same helper runs the INSERT or UPDATE when called with mode 4 and no recordset.
			If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 4, glbPlataforma) Then
				Call sugRollback()
				GoTo TrataErro
			End If
		End If
		
		' The form is cleared only after a successful commit, so a new commitment must be entered
		' for the next record.
		Call sugCommitTrans()
		
		VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		
		Call supLimpaForm(Me)
		Exit Sub
		
' Any runtime error after On Error lands here, where the transaction is rolled back, the system
' message shown and the form cleared.
TrataErro: 
		Call sugRollback()
		Call sugTrataMensagensSistema()
		Call supLimpaForm(Me)
		Exit Sub
		
	End Sub
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		txtnrEmpenho.Text = ""
		mskMotivoDispensa.Text = ""
		lbldsDispensa.Caption = ""
		lbldsLicitacao.Caption = ""
		
        ' The default unit follows the same rule as the lookup filter: IAcetil users and users
        ' with permission 9999 start on their creation unit, and any other user starts on their
        ' own permitted unit.
        If SISTEMA_ENTRADA = "IAcetil" Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            '----------------------------------------------------------------------------------------------------------------
            '       Se o Usuários foi autorizado a ver todas as UG Permite alterar
            '----------------------------------------------------------------------------------------------------------------
            If glbPermissaoUG = 9999 Then
                mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
                lbldsUnidadeGestora.Caption = glbdsUGCriacao
            Else
                mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
                lbldsUnidadeGestora.Caption = glbdsPermissaoUG
            End If
        End If
		
		' Grava stays disabled until txtNrEmpenho_Leave accepts a commitment.
		sbbButtonBar.ButtonEnabled("Grava") = False
		
		Call supVoltaCampo(mskcdUG)
		
	End Sub
	
	Private Sub txtNrEmpenho_ButtonClick() Handles txtnrEmpenho.ButtonClick

        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If

        glbTituloConsulta = "Empenho"
        glbNomeTabela = "Empenho"
        glbCampo = "dtAnoEmissao @nrEmpenho cdTipoLicitacao "
        glbNomeColunas = "[Ano] [Empenho] [Licitação]"
        glbTamanhoColunas = "6 10 10"
        glbRetorno = "nrEmpenho"

        glbSQL = "SELECT dtAnoEmissao, nrEmpenho, cdTipoLicitacao "
        glbSQL = glbSQL & "FROM Empenho "
        ' Only types below 5 are listed, the same limit that txtNrEmpenho_Leave enforces, and only
        ' for the movement year and the current unit.
        glbSQL = glbSQL & "WHERE cdTipoLicitacao < 5 AND dtAnoEmissao = " & Year(glbDtMovimento) & " "
        glbSQL = glbSQL & "AND cdUnidadeGestora = " & Val(mskcdUG.Text) & " "

        sugConsultaTabela(glbSQL)

        If glbItemSelect <> "" Then
            txtnrEmpenho.Text = supRetiraRetorno()
            ' TAB moves focus out of the field so txtNrEmpenho_Leave validates the pick and loads
            ' the stored reason.
            Call modRotinas.SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If
    End Sub
	
	Private Sub txtNrEmpenho_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtnrEmpenho.KeyDown
        Select Case KeyCode
        End Select

    End Sub
	
	Private Sub txtnrEmpenho_KeyPress(ByRef KeyAscii As Short) Handles txtnrEmpenho.KeyPress
		' Both quote characters are dropped as they are typed, because the commitment number is
		' placed inside SQL string literals.
		If VB6VariantMethods.Chr6(KeyAscii) = """" Then
			KeyAscii = 0
		End If
		If VB6VariantMethods.Chr6(KeyAscii) = "'" Then
			KeyAscii = 0
		End If
	End Sub
	
	Private Sub txtNrEmpenho_Leave() Handles txtnrEmpenho.Leave
    	'--------------------------------------------------------------------------------------------------------
		' Rotina de "Leave" do control
		'--------------------------------------------------------------------------------------------------------
		Dim rsTEMP As DAORecordset
		Dim rsTemp1 As DAORecordset
		
		If supValidaCampo(txtnrEmpenho) Then
			If supCampoPreenchido(txtnrEmpenho) Then
				
				txtnrEmpenho.Text = txtnrEmpenho.Text
				' Left-pads with zeros to six characters, so "45" becomes "000045", which is the
				' stored form of nrEmpenho.
				txtnrEmpenho.Text = VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Trim(txtnrEmpenho.Text)
				
				glbSQL = "Select * FROM Empenho"
				glbSQL = glbSQL & " WHERE dtAnoEmissao = " & Year(glbDtMovimento)
				glbSQL = glbSQL & " AND nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
				glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
				
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rsTemp1) Then
					Exit Sub
				End If
				
				If rsTemp1.EOF Then
					Call supSMsgBox("Empenho não Cadastrado!", 64)
					Call supVoltaCampo(txtnrEmpenho)
					rsTemp1.Close()
					Exit Sub
				End If
				
				' The licitação description is filled in before the type check, so a rejected
				' commitment still shows its type.
				lbldsLicitacao.Caption = funbuscaTipoLicitacao(CShort(rsTemp1("cdTipoLicitacao").Value), False)
				
				'Tipo Inválido --- Devem ser somente Dispensa/Inexigibilidade
				If rsTemp1("cdTipoLicitacao").Value > 4 Then
					Call supSMsgBox("Tipo de Licitação não é Dispensa/Inexigibilidade", 64)
					Call supVoltaCampo(txtnrEmpenho)
					rsTemp1.Close()
					Exit Sub
				End If
				
				glbSQL = "Select qtItem From ItensEmpenho"
				glbSQL = glbSQL & " Where nrItem = " & 200000
                glbSQL = glbSQL & " And idEmpenho = 1"
                glbSQL = glbSQL & " AND dtAnoEmissao = " & Year(glbDtMovimento) & " And nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
				glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
				
				If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, 2, glbPlataforma, rsTEMP) Then
					Exit Sub
				End If
				
				' A reason saved earlier is loaded into the field; with no marker row, the field
				' keeps its current text.
				If Not rsTEMP.EOF Then
					mskMotivoDispensa.Text = CStr(rsTEMP("qtItem").Value)
				End If
				rsTEMP.Close()
				rsTemp1.Close()
				
				' From here on Grava is allowed, because the unit and commitment have both been
				' checked.
				sbbButtonBar.ButtonEnabled("Grava") = True
				
			End If
		End If
	End Sub
End Class
