' Maintains the TORSATECTipoCargo table of cargo type codes, descriptions and process numbers for
' a form: it loads a typed or looked-up code, browses to the first, previous, next or last record,
' saves and deletes. Each browse handler runs its query into the shared glbSnapShot, clones it
' into snpWk, and TestaLido copies snpWk's columns into the fields before the handler closes
' snpWk. Saving checks whether the code exists and then runs an INSERT or an UPDATE inside a
' transaction; saving and deleting both clear the form afterwards. Clearing, on load and from the
' button bar, empties the fields and proposes the highest stored code plus one. Codes 20, 21 and
' 40 need a process number, which is checked when that field is left and again before saving.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.DAO
Imports VBLibrary.VB6.Global
Imports GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.DBMSType
Imports SUControls
Imports SULibrary

Public Class clrTORSATECTipoCargo
	Inherits SUControlador
	
	''' <summary>
	''' Form_Load sets this to -1 and the first Form_Paint resets it to 0, so the paint-time
	''' clearing runs only once.
	''' </summary>
	Private locPrimeiraVez As Short
	''' <summary>
	''' Set to -1 by TestaLido once the fields hold a stored row, and to 0 when a browse finishes, a
	''' lookup finds nothing or a new code is entered.
	''' </summary>
	Private locTopicoExiste As Short
	Private x As Short 'variaveis para geração da secuencia
	''' <summary>
	''' Working recordset read by TestaLido. The browse handlers fill it by cloning glbSnapShot,
	''' Leitura has supCreateRecordset fill it, and each caller closes it once the fields are
	''' filled.
	''' </summary>
	Private snpWk As DAORecordset
	
	''' <summary>
	''' Moves to the record whose code is the largest one below the code now in the field.
	''' </summary>
	Public Sub cmdAnterior_Click()
		Try
            ' Acts only when the button itself holds focus, so the handler does nothing if it is
            ' raised while another control is active.
            If Not Me.Form.ActiveControl6 Is cmdAnterior Then Exit Sub
			'Disable o botao anterior
			cmdAnterior.Enabled = False
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			'Monta SQL para encontrar topico e cadastro
			glbSQL = "SELECT * FROM TORSATECTipoCargo WHERE cdTpCargo in"
			' The subquery picks the nearest lower code. For example, with codes 3, 7 and 12
			' stored and 12 in the field, MAX(cdTpCargo) < 12 gives 7. An empty field gives Val =
			' 0, so a row is found only if a code below 0 exists.
			glbSQL = glbSQL & " (SELECT max(cdTpCargo) FROM TORSATECTipoCargo WHERE cdTpCargo < " & CInt(Val(mskcd.Text)) & ")"
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
			End If
			' No lower code: the handler closes the snapshot, enables the button again and puts
			' focus on the code field if it is still editable, otherwise on the description.
			If glbSnapShot.EOF Then
				glbSnapShot.Close()
				Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				'Habilita o botao anterior
				cmdAnterior.Enabled = True
				If mskcd.Enabled Then
					supVoltaCampo(Me.mskcd)
				Else
                    supVoltaCampo(Me.txtDs)
				End If
				Exit Sub
			End If
			'Grava em uma posicao auxiliar
			snpWk = glbSnapShot.Clone
			glbSnapShot.Close()
			TestaLido()
			
            ' Button states are worked out again now that a stored row is shown; Limpa is always
            ' enabled.
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
			
			'Disable o campo codigo
			mskcd.Enabled = False
			supVoltaCampo(Me.txtDs)
			'Habilita o botao anterior
			cmdAnterior.Enabled = True
			snpWk.Close()
			locTopicoExiste = 0
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Opens the generic lookup screen by setting the glb* values that supConsultaTabela reads. A
	''' chosen code is written to the field and loaded through Leitura; otherwise focus goes back to
	''' the code field.
	''' </summary>
	Public Sub mskcd_ButtonClick()
		Try
			DoEvents6()
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			'Chama a Tela de Consulta
			glbTituloConsulta = "Tipo Espécie Cargo"
			glbNomeTabela = "TORSATECTipoCargo"
			glbCampo = "[cdTpCargo]@[dsTpCargo]"
			' Columns, widths and headers are listed in the same order: code with width 7, then
			' description with width 120.
			glbTamanhoColunas = "7 120"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdTpCargo"
			
			glbSQL = "SELECT * FROM TORSATECTipoCargo"
			glbSQL = glbSQL & " ORDER BY dsTpCargo"
			
			' Platform 1 passes the database by name with an empty connect string; other platforms
			' pass the ODBC connect string and an empty name.
			If glbPlataforma = 1 Then
				glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
			
			supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means the lookup closed without a choice.
            If CBool(glbItemSelect <> "") Then
                mskcd.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(Me.mskcd)
            End If
			
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch e As Exception
			supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Applies the process-number rule as soon as the field is left. Val compares the values as
	''' numbers, so "020" also counts as 20.
	''' </summary>
	Public Sub mskNrProcesso_Leave()
        Try
            If Not supValidaCampo(mskNrProcesso) Then Exit Sub
            'Consiste se todos os campos obrigatórios estão preenchidos.
            If Val(mskcd.Text) = 20 Or Val(mskcd.Text) = 21 Or Val(mskcd.Text) = 40 Then
                ' Trim makes a field that holds only spaces count as empty.
                If Trim(mskNrProcesso.Text) = "" Then
                    supSMsgBox("Nr. do Processo obrigatório para os tipos 20,21 e 40!", vbCritical)
                    supVoltaCampo(Me.mskNrProcesso)
                    Exit Sub
                End If
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, checks the user's right to delete, deletes the row by code inside a
    ''' transaction and clears the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim Mens As String = ""

        ' The prompt text is set only when the code is above 0.
        If Val(Me.mskcd.Text) > 0 Then
            Mens = String.Concat("M0002", " - ", "Confirma a exclusão?")
        End If

        If supFMsgBox(Mens, vbQuestion + vbYesNo, 0) <> vbYes Then
            Exit Sub
        End If
        ' Error trapping starts after the confirmation, so errors from the authorization check
        ' onward go to L0.
        On Error GoTo L0

        'Faz a verificação da autorização para usar a opção Exclui
        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        'Exclui o Registro
        glbSQL = "DELETE FROM  TORSATECTipoCargo"
        glbSQL = glbSQL & " WHERE cdTpCargo = " & Val(Me.mskcd.Text)

        ' A failed delete is rolled back and jumps to L1, which still clears the form.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteUpdate, glbPlataforma) Then
            supRollback()
            GoTo L1
        End If

        supCommitTrans()

        supLimpaForm(Me.Form)
        Exit Sub
' supVerificaErro decides what happens: 1 retries the failing statement with Resume, 2 falls
' through to L1 and clears the form, and any other value leaves the form as it is.
L0:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        'Verifica qual o erro ocorrido
        Select Case supVerificaErro(Err)
            Case 1 'erro sem tratamento
                Resume
            Case 2

            Case Else
                Exit Sub
        End Select
L1:

        supLimpaForm(Me.Form)


    End Sub
 
    ''' <summary>
    ''' Saves the current record after checking save permission, the required fields and the
    ''' process-number rule, in that order.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        If Not supPermiteGravacao(Me.Form, False, True) Then Exit Sub

        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub

        'Consiste se todos os campos obrigatórios estão preenchidos.
        If Val(mskcd.Text) = 20 Or Val(mskcd.Text) = 21 Or Val(mskcd.Text) = 40 Then
            If Trim(mskNrProcesso.Text) = "" Then
                supSMsgBox("Nr. do Processo obrigatório para os tipos 20,21 e 40!", vbCritical)
                supVoltaCampo(Me.mskNrProcesso)
                Exit Sub
            End If
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Faz a verificação da autorização para usar a opção Grava

        On Error GoTo L2
        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The transaction is opened before the existence check, so the check and the write are in
        ' the same transaction.
        supBeginTrans()

        'Verifica se cadastra esta cadastrado
        glbSQL = "SELECT TOP 1 * FROM TORSATECTipoCargo "
        glbSQL = glbSQL & " where   cdTpCargo = " & Val(Me.mskcd.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' EOF means no row has this code, so an INSERT is built. The code goes in as a number. The
        ' text values have their quotes doubled by supDuplicaAspas and are wrapped in double
        ' quotes, so a description such as 12" pipe becomes "12"" pipe".
        If snpWork.EOF Then
            'Se o código do cadastro não for encontrado, deve ser gerado um
            '         'incluir.
            glbSQL = "INSERT INTO TORSATECTipoCargo ("
            glbSQL = glbSQL & "cdTpCargo, "
            glbSQL = glbSQL & "dsTpCargo,"
            glbSQL = glbSQL & "NrProcesso"


            glbSQL = glbSQL & ") VALUES ("

            glbSQL = glbSQL & Val(Me.mskcd.Text) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Me.txtDs.Text) & """" & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Me.mskNrProcesso.Text) & """" & ")"

        Else
            'Monta um sql com update
            glbSQL = "UPDATE TORSATECTipoCargo SET "
            glbSQL = glbSQL & "dsTpCargo = """ & supDuplicaAspas(Me.txtDs.Text) & """"
            glbSQL = glbSQL & ", NrProcesso = """ & supDuplicaAspas(Me.mskNrProcesso.Text) & """"
            glbSQL = glbSQL & "WHERE cdTpCargo = " & Val(Me.mskcd.Text)
        End If

        'Executa o SQL para gravar as informacoes
        snpWork.Close()
        ' The transaction is committed only if the write succeeds; the form is cleared in either
        ' case.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteUpdate, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If

        supLimpaForm(Me.Form)
        Exit Sub
' Error branch: 1 retries the failing statement with Resume, 2 clears the form, and any other
' value leaves it untouched.
L2:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        'Verifica qual o erro ocorrido
        Select Case supVerificaErro(Err)
            Case 1 'erro sem tratamento
                Resume
            Case 2
                supLimpaForm(Me.Form)
               
        End Select

    End Sub

    ''' <summary>
    ''' Clears the fields, proposes the next free code and puts focus on the code field, ready for a
    ''' new entry.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()


        Try
            Limpa_form()
            sequencia()
            supVoltaCampo(Me.mskcd)

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Shows the record with the lowest code. On an empty table only the button is enabled again;
    ''' focus does not change.
    ''' </summary>
    Public Sub cmdPrimeiro_Click()
        Try
            If Not Me.Form.ActiveControl6 Is cmdPrimeiro Then Exit Sub

            'Disable o botao primeiro
            cmdPrimeiro.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Monta SQL para encontrar o primeiro cadastro
            glbSQL = "SELECT TOP 1 * FROM TORSATECTipoCargo ORDER BY cdTpCargo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                'Habilita o botao primeiro
                cmdPrimeiro.Enabled = True
                Exit Sub
            End If
            'Grava em uma posicao auxiliar
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()

            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            'Disable o campo codigo
            mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            'Habilita o botao primeiro
            cmdPrimeiro.Enabled = True
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locTopicoExiste = 0
            snpWk.Close()
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the record with the smallest code above the current one. For example, with codes 3, 7
    ''' and 12 stored and 7 in the field, it shows 12; an empty field (0) gives the lowest code
    ''' above 0.
    ''' </summary>
    Public Sub cmdProximo_Click()
        Try
            If Not Me.Form.ActiveControl6 Is cmdProximo Then Exit Sub

            'Disable o botao proximo
            cmdProximo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Monta SQL para encontrar o proximo cadastro
            glbSQL = "SELECT TOP 1 * FROM TORSATECTipoCargo WHERE cdTpCargo > " & CInt(Val(mskcd.Text)) & " ORDER BY cdTpCargo "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                'Habilita o botao proximo
                cmdProximo.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(Me.mskcd)
                Else
                    supVoltaCampo(Me.txtDs)
                End If
                Exit Sub
            End If
            'Grava em uma posicao auxiliar
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True

            'Disable o campo codigo
            mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            'Habilita o botao proximo
            cmdProximo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub
    ''' <summary>
    ''' Shows the record with the highest code, using a descending sort with TOP 1.
    ''' </summary>
    Public Sub cmdUltimo_Click()
        Try
            If Not Me.Form.ActiveControl6 Is cmdUltimo Then Exit Sub

            'Disable o botao ultimo
            cmdUltimo.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Monta SQL para encontrar o ultimo cadastro
            glbSQL = "SELECT TOP 1 * FROM TORSATECTipoCargo ORDER BY cdTpCargo DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                'Habilita o botao ultimo
                cmdUltimo.Enabled = True
                Exit Sub
            End If

            'Grava em uma posicao auxiliar
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True


            'Disable o campo codigo
            mskcd.Enabled = False
            supVoltaCampo(Me.txtDs)
            'Habilita o botao ultimo
            cmdUltimo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	''' <summary>
	''' Applies the standard form properties, marks the first paint still to come, then clears the
	''' fields and proposes a code.
	''' </summary>
	Public Sub Form_Load()
		Try
			ajustaPropriedadesPadrao(CType(Me.Form, VB6Form))
			locPrimeiraVez = -1

            Limpa_form()
            sequencia()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
	End Sub
	
    Public Sub Form_Paint()
        Try
            'Inicializa o form na primeira vez que for carregado
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                supLimpaForm(Me.Form)
                
            End If
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	''' <summary>
	''' Loads the row whose code is in mskcd into the fields. Save is enabled before the query, so a
	''' code that is not found can still be saved as a new record under that code.
	''' </summary>
	Private Sub Leitura()

        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

		'Disable o campo codigo
		mskcd.Enabled = False
        ' The description is emptied first so that a code that is not found does not keep the
        ' previous record's text.
        txtDs.Clear()

		glbSQL = "SELECT * FROM TORSATECTipoCargo where cdTpCargo = " & Val(mskcd.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWk) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		' No row: locTopicoExiste returns to 0 and Exclui is left as it was, since delete is
		' enabled only further down, when a row is found.
		If snpWk.EOF Then
			locTopicoExiste = 0
			snpWk.Close()
            Exit Sub
		End If
		
		TestaLido()
		snpWk.Close()

        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
		supVoltaCampo(Me.txtDs)
		' DoEvents6 gives the interface a chance to handle pending events after the focus change.
		DoEvents6()

	End Sub

    ''' <summary>
    ''' Empties the three fields, unlocks the code field and disables Grava and Exclui until a code
    ''' is entered or loaded.
    ''' </summary>
    Private Sub Limpa_form()

        Try
            mskcd.Clear()
            txtDs.Clear()
            mskNrProcesso.Clear()
            mskcd.Enabled = True

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


#Region " INICIO DO HOME "
	
	''' <summary>
	''' When the code field is left with a valid, filled value, the matching row is looked up
	''' through Leitura; an empty code keeps focus in the field.
	''' </summary>
	Public Sub mskcd_Leave()
		Try
			If Not supValidaCampo(mskcd) Then Exit Sub
			'Consiste se todos os campos obrigatórios estão preenchidos.
			
			If Not supCampoPreenchido(Me.mskcd) Then
				supVoltaCampo(Me.mskcd)
				Exit Sub
			End If
			
			locTopicoExiste = 0
			Leitura()
		Catch e As Exception
            supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Proposes the next code as the highest stored code plus 1. For example, a maximum of 15 gives
	''' "16"; an empty table returns NULL, which gives "1".
	''' </summary>
	Private Sub sequencia() 'Gera o campo codigo conforme a sequencia
		
		glbSQL = "SELECT MAX(cdTpCargo) as Ultimo FROM TORSATECTipoCargo "
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then
			Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		
		
		If Not (IsNull(glbSnapShot("Ultimo").Value)) Then
            mskcd.Text = CStr(glbSnapShot("Ultimo").Value + 1)
		Else
            mskcd.Text = "1"
		End If

		' The global snapshot is closed so the next query can use it.
		glbSnapShot.Close()
		
	End Sub
	
	'Testa se o valor e nulo caso seja atribui o valor vazio.
	Private Sub TestaLido()
		
        ' Copies the current snpWk row into the fields; snpWk must already be on a row.
        mskcd.Text = snpWk("cdTpCargo").Value

        ' A NULL value and a single space are both shown as an empty field.
        If IsNull(snpWk("dsTpCargo").Value) Then
            txtDs.Clear()
        Else
            If snpWk("dsTpCargo").Value = " " Then
                txtDs.Clear()
            Else
                txtDs.Text = snpWk("dsTpCargo").Value
            End If
        End If

        If IsNull(snpWk("NrProcesso").Value) Then
            mskNrProcesso.Clear()
        Else
            If snpWk("NrProcesso").Value = " " Then
                mskNrProcesso.Clear()
            Else
                mskNrProcesso.Text = snpWk("NrProcesso").Value
            End If
        End If

        ' Marks that the fields now hold a stored row.
        locTopicoExiste = -1

    End Sub

    Public Sub txtDs_Leave()
        Try
            ' The result of the validation is not checked, so leaving the description is never
            ' blocked here.
            supValidaCampo(txtDs)
            
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region
	
    ''' <summary>
    ''' Hands the form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
    ''' <summary>
    ''' Form controls used by the handlers above, declared WithEvents so their events can be handled
    ''' in this class.
    ''' </summary>
    Public WithEvents cmdAnterior As ISUCommandButton
    Public WithEvents mskcd As ISUMask
    Public WithEvents txtDs As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskNrProcesso As ISUMask
    Public WithEvents cmdPrimeiro As ISUCommandButton
    Public WithEvents cmdProximo As ISUCommandButton
    Public WithEvents cmdUltimo As ISUCommandButton
End Class
