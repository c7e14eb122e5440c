' Maintains the OrdenadorDespesa table, which holds one row per expense orderer keyed by a numeric
' code. The user types or looks up a code, the record loads into the form, and the button bar
' either saves it as an update or insert or deletes it. Leaving the code field loads the record
' and enables the buttons, so saving and deleting rely on that handler having run first. Each
' write runs inside supBeginTrans/supCommitTrans together with a supLogAtualizacao entry, and a
' failed step rolls back and clears the form. Required fields and extra columns depend on whether
' the prefeitura's state is SP or RJ.
Imports [AS].Comum
Imports VBLibrary
Imports SULibrary
Imports VBLibrary.VBRUN
Imports VBLibrary.VB6Functions
Imports VBLibrary.Events
Imports VisualBasic6_Support

Public Class frmOrdenadorDespesa

    ''' <summary>
    ''' Holds the record loaded when the code field is left. It stays open until the form unloads.
    ''' </summary>
    Dim snpOrdenador As DAORecordset
    ''' <summary>
    ''' Used only in Exclui to look for Contrato rows that reference the code before a delete is
    ''' allowed.
    ''' </summary>
    Dim snpXRef As DAORecordset
    ''' <summary>
    ''' Set in Form_Load and consumed by the first Form_Paint, so the form is cleared only once. As
    ''' a Short, True is stored as -1.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' Records which statement Grava built, 0 for UPDATE and -1 for INSERT. The log text and the
    ''' confirmation message depend on it.
    ''' </summary>
    Dim locINCLUI As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Opens the generic lookup for this table. The glb values below are set before
    ''' supConsultaTabela2 runs, and the chosen code comes back in glbItemSelect.
    ''' </summary>
    Private Sub mskcdOrdenador_ButtonClick() Handles mskcdOrdenador.ButtonClick
        Try
            VB6Methods.DoEvents6()
            Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbTituloConsulta = "Consulta de Ordenador de Despesa"
            glbNomeTabela = "OrdenadorDespesa"
            glbCampo = "cdOrdenador nmOrdenador nrCPF"
            glbTamanhoColunas = ""
            glbNomeColunas = "[Código] [Nome do Ordenador] [CPF]"
            glbRetorno = "CdOrdenador"
            ' The CPF column is formatted for display. The number is zero-padded to 11 digits and
            ' split as ddd.ddd.ddd-dd. For example, 1234567890 becomes 01234567890 and then
            ' 012.345.678-90.
            glbSQL = "SELECT cdOrdenador, nmOrdenador, "
            glbSQL += " SUBSTRING(REPLICATE('0', 11 - LEN(CAST(NRCPF AS BIGINT))) +"
            glbSQL += "             CAST(ABS(CAST(NRCPF AS BIGINT)) AS VARCHAR(14)), 1, 3)"
            glbSQL += "   + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(NRCPF AS BIGINT))) +"
            glbSQL += "                     CAST (ABS(CAST(NRCPF AS BIGINT)) AS VARCHAR(14)), 4, 3)"
            glbSQL += "    + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(NRCPF AS BIGINT))) +"
            glbSQL += "                      CAST(ABS(CAST(NRCPF AS BIGINT)) AS VARCHAR(14)), 7, 3)"
            glbSQL += "    + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(NRCPF AS BIGINT))) +"
            glbSQL += "                      CAST(ABS(CAST(NRCPF AS BIGINT)) AS VARCHAR(14)), 10, 2)"
            glbSQL += " nrCPF FROM OrdenadorDespesa"
            glbSQL += " ORDER BY nmOrdenador"

            ' The lookup window is widened only when the ConsultaBancoDados temporary property is
            ' null.
            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 7500
            End If

            glbConnect = glbDataBaseODBC.Connect
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' Focus returns to the code field first, so the TAB sent below leaves it and fires
            ' mskcdOrdenador_Leave. That handler loads the chosen record.
            supVoltaCampo(mskcdOrdenador)
            If glbItemSelect <> "" Then
                mskcdOrdenador.Text = glbItemSelect
                ' Clearing the selection means a later lookup that is cancelled will not reuse
                ' this code.
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)

            End If
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            Screen6.MousePointer = MousePointerConstants.vbDefault
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    Private Sub mskDsCargo_Leave() Handles mskDsCargo.Leave
        Try
            Call supValidaCampo(Me.mskDsCargo)
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Under RJ the start of validity is mandatory, so leaving it empty is flagged right away. This
    ''' check reads glbUF rather than glbPrefeitura.sgUF.
    ''' </summary>
    Private Sub mskInicioVigencia_Leave() Handles mskInicioVigencia.Leave

        If supValidaCampo(Me.mskInicioVigencia) Then
            If glbUF.Value = "RJ" Then
                supCampoPreenchido(Me.mskInicioVigencia)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Deletes the loaded orderer only after permission checks and after confirming that no
    ''' Contrato row uses the code. The log entry and the DELETE share one transaction.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        On Error GoTo Trata_Erro

        If Not supPermiteExclusao(Me, False, True) Then
            Exit Sub
        End If

        glbSQL = "SELECT * FROM Contrato WHERE cdOrdenador = " & Me.mskcdOrdenador.Text
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.suSnapshot, glbPlataforma, snpXRef) Then
            Exit Sub
        End If

        ' Any Contrato row blocks the delete. The form is cleared and the recordset closed before
        ' leaving.
        If Not snpXRef.EOF Then
            supSMsgBox("Exclusão não permitida. Existe Cadastro vinculado a este Ordenador de Despesa.", vbExclamation)
            Call supLimpaForm(Me)
            snpXRef.Close()

            Exit Sub
        End If

        snpXRef.Close()

        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
                Exit Sub
            End If

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' From this point on, errors go to the transaction handler instead of the plain
            ' message handler.
            On Error GoTo Trata_Erro_Transacao

            Call supBeginTrans()

            ' The log is written before the DELETE, so a failed log aborts the delete and a failed
            ' delete rolls back the log.
            If Not supLogAtualizacao(sbbButtonBar.Menu, "Exc OrdenadorDespesa - cdOrdenador = " & mskcdOrdenador.Text) Then
                Call supRollback()
                Call supLimpaForm(Me)
                Exit Sub
            End If

            glbSQL = "DELETE FROM OrdenadorDespesa WHERE cdOrdenador = " & Me.mskcdOrdenador.Text
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.suExecute, glbPlataforma) Then
                Call supRollback()
                Call supLimpaForm(Me)
                Exit Sub
            End If

            Call supCommitTrans()

            Call supLimpaForm(Me)
            Exit Sub

Trata_Erro_Transacao:
            ' A lock error (suBloqueio) resumes and retries the failing statement. suErroGeral
            ' falls through to clear the form. Any other result leaves without clearing.
            Select Case supVerificaErro(Err())
                Case SULError.suBloqueio
                    Resume
                Case SULError.suErroGeral
                Case Else
                    Exit Sub
            End Select
            Call supLimpaForm(Me)
        End If

        Exit Sub

' Errors raised before the transaction starts only show the translated message.
Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

    End Sub

    ''' <summary>
    ''' Validates the state-specific required fields and then, in one transaction, updates the row
    ''' if the code exists or inserts it. A blank code receives the next automatic code first.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim snp As DAORecordset

        On Error GoTo Trata_Erro

        If Not supPermiteGravacao(Me, False, True) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(txtNome) Then
            Exit Sub
        End If

        ' SP requires both the professional e-mail and the personal e-mail. RJ requires the
        ' validity start date and the CPF. Other states need only the name.
        If glbPrefeitura.sgUF = "SP" Then
            If Not supCampoPreenchido(txtEmail) Then
                Exit Sub
            End If

            If Trim(txtEmailPessoal.Text) = "" Then
                supSMsgBox("Para prestação de contas da Audesp é obrigatório informar o campo E-mail Pessoal.", vbExclamation)
                supVoltaCampo(txtEmailPessoal)
                Exit Sub
            End If
        ElseIf glbPrefeitura.sgUF = "RJ" Then
            If Not supCampoPreenchido(mskInicioVigencia) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(txtCPF) Then
                Exit Sub
            End If
        End If

        ' Defaults to update mode. The INSERT branch switches it to -1.
        Me.locINCLUI = 0

        Screen6.MousePointer = MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        On Error GoTo Trata_Erro_Transacao

        Call supBeginTrans()

        ' A blank code is filled by ProcuraProximoOrdenador. For example, if the highest code
        ' below 999 is 41, the code becomes 42. A result of 999 means automatic codes are
        ' exhausted, and the user must enter a code manually.
        If Me.mskcdOrdenador.Text = "" Then
            Me.mskcdOrdenador.Text = ProcuraProximoOrdenador()
            If Me.mskcdOrdenador.Text = "" Or Me.mskcdOrdenador.Text = "999" Then
                Call supRollback()
                supSMsgBox("Não existem mais códigos automáticos disponíveis!" & vbCr & vbCr & "Utilize a codificação manual para inserir o registro.", vbExclamation)
                supLimpaForm(Me)
                Exit Sub
            End If
        End If

        ' This existence check runs inside the transaction and decides between UPDATE and INSERT.
        glbSQL = "Select * from OrdenadorDespesa Where cdOrdenador = " & Me.mskcdOrdenador.Text
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.suSnapshot, glbPlataforma, snp) Then
            Call supRollback()
            supLimpaForm(Me)
            Exit Sub
        End If

        If Not snp.EOF Then
            glbSQL = "UPDATE OrdenadorDespesa SET "
            ' Empty text fields are saved as a single space. Values pass through supDuplicaAspas
            ' and are wrapped in double quotes.
            glbSQL = glbSQL & " nmOrdenador = """ & supDuplicaAspas(If(Me.txtNome.Text = "", " ", Me.txtNome.Text)) & """"
            ' Val turns an empty CPF into 0. mskcdOrdenador_Leave shows a stored 0 as an empty
            ' field.
            glbSQL = glbSQL & ", nrCPF = " & Val(txtCPF.Text)
            glbSQL = glbSQL & ", nrIdentidade = """ & supDuplicaAspas(If(Me.txtRG.Text = "", " ", Me.txtRG.Text)) & """"
            glbSQL = glbSQL & ", nrTelefone = """ & supDuplicaAspas(If(Me.txtTelefone.Text = "", " ", Me.txtTelefone.Text)) & """"
            glbSQL = glbSQL & ", nrFax = """ & supDuplicaAspas(If(Me.txtFax.Text = "", " ", Me.txtFax.Text)) & """"
            glbSQL = glbSQL & ", nrCelular = """ & supDuplicaAspas(If(Me.txtCelular.Text = "", " ", Me.txtCelular.Text)) & """"
            glbSQL = glbSQL & ", dsEmail = """ & supDuplicaAspas(If(Me.txtEmail.Text = "", " ", Me.txtEmail.Text)) & """"
            glbSQL = glbSQL & ", dsCargo = """ & supDuplicaAspas(If(Me.mskDsCargo.Text = "", " ", Me.mskDsCargo.Text)) & """"
            ' dsEmailPessoal is written only under SP, so other states leave that column untouched
            ' on update.
            If glbPrefeitura.sgUF = "SP" Then
                glbSQL = glbSQL & ", dsEmailPessoal = """ & supDuplicaAspas(If(Me.txtEmailPessoal.Text = "", " ", Me.txtEmailPessoal.Text)) & """"
            End If
            ' Both validity dates are formatted through fugAjustaCampoSQL as masked dates before
            ' being added to the SQL.
            glbSQL = glbSQL & ", DATA_INICIO_VIGENCIA = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.mskInicioVigencia.Text), enuContainerDataType.suMaskData, False)
            glbSQL = glbSQL & ", DATA_FINAL_VIGENCIA = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.mskFinalVigencia.Text), enuContainerDataType.suMaskData, False)
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "cdOrdenador = " & Me.mskcdOrdenador.Text
        Else
            glbSQL = "INSERT INTO OrdenadorDespesa ("
            glbSQL = glbSQL & "cdOrdenador,"
            glbSQL = glbSQL & "nmOrdenador, "
            glbSQL = glbSQL & "nrCPF, "
            glbSQL = glbSQL & "nrIdentidade, "
            glbSQL = glbSQL & "nrTelefone, "
            glbSQL = glbSQL & "nrFax, "
            glbSQL = glbSQL & "nrCelular, "
            glbSQL = glbSQL & "dsCargo, "

            ' The optional dsEmailPessoal column is added at the same position in the column list
            ' and in the values list below, so the two lists stay aligned.
            If glbPrefeitura.sgUF = "SP" Then
                glbSQL = glbSQL & "dsEmailPessoal, "
            End If

            glbSQL = glbSQL & "dsEmail,"
            glbSQL = glbSQL & "DATA_INICIO_VIGENCIA,"
            glbSQL = glbSQL & "DATA_FINAL_VIGENCIA"
            glbSQL = glbSQL & " ) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & Me.mskcdOrdenador.Text
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Me.txtNome.Text = "", " ", Me.txtNome.Text)) & """"
            glbSQL = glbSQL & ", " & Val(txtCPF.Text)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Me.txtRG.Text = "", " ", Me.txtRG.Text)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Me.txtTelefone.Text = "", " ", Me.txtTelefone.Text)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Me.txtFax.Text = "", " ", Me.txtFax.Text)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Me.txtCelular.Text = "", " ", Me.txtCelular.Text)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Me.mskDsCargo.Text = "", " ", Me.mskDsCargo.Text)) & """"

            If glbPrefeitura.sgUF = "SP" Then
                glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Me.txtEmailPessoal.Text = "", " ", Me.txtEmailPessoal.Text)) & """"
            End If

            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(Me.txtEmail.Text = "", " ", Me.txtEmail.Text)) & """"
            glbSQL = glbSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.mskInicioVigencia.Text), enuContainerDataType.suMaskData, False)
            glbSQL = glbSQL & ", " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.mskFinalVigencia.Text), enuContainerDataType.suMaskData, False)
            glbSQL = glbSQL & ")"

            ' Marks the operation as an insert, which makes the log say "Inc" and triggers the
            ' new-code message after commit.
            Me.locINCLUI = -1
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.suExecute, glbPlataforma) Then
            Call supRollback()
            Call supLimpaForm(Me)
            Exit Sub
        End If

        ' snp is closed only after the write succeeds. The earlier exits leave it as it is.
        snp.Close()


        ' The log entry is prefixed "Alt" for an update and "Inc" for an insert. A failed log
        ' rolls back the data change as well.
        If Not supLogAtualizacao(sbbButtonBar.Menu, If(Me.locINCLUI = 0, "Alt ", "Inc ") & "Ordenador de Despesa - cdOrdenador = " & mskcdOrdenador.Text) Then
            Call supRollback()
            Call supLimpaForm(Me)
            Exit Sub
        End If

        Call supCommitTrans()

        ' Only inserts report the code, because an automatic code is not visible to the user until
        ' this point.
        If Me.locINCLUI = -1 Then
            supSMsgBox("Ordenador de Despesa cadastrado sob o código " & Me.mskcdOrdenador.Text & ".", vbInformation)
        End If

        Call supLimpaForm(Me)

        Exit Sub

Trata_Erro_Transacao:
        ' A lock error (suBloqueio) retries the failing statement. A general error clears the
        ' form. Other results exit and leave the form as it was.
        Select Case supVerificaErro(Err())
            Case SULError.suBloqueio
                Resume
            Case SULError.suErroGeral
                Call supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

    End Sub

    ''' <summary>
    ''' Resets every field and disables Grava and Exclui until a code is left again. It also
    ''' re-enables the code field that mskcdOrdenador_Leave locked.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Me.mskcdOrdenador.Text = ""
            Me.txtNome.Text = ""
            Me.txtRG.Text = ""
            Me.txtTelefone.Text = ""
            Me.txtFax.Text = ""
            Me.txtCelular.Text = ""
            Me.txtEmail.Text = ""
            Me.txtCPF.Text = ""
            Me.txtEmailPessoal.Text = ""
            Me.mskDsCargo.Text = ""
            Me.mskInicioVigencia.Text = ""
            Me.mskFinalVigencia.Text = ""
            Me.sbbButtonBar.ButtonEnabled("Grava") = False
            Me.sbbButtonBar.ButtonEnabled("Exclui") = False

            Me.mskcdOrdenador.Enabled = True
            Call supVoltaCampo(mskcdOrdenador)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Adapts the layout to the state. SP relabels the e-mail field as professional and shows the
    ''' personal e-mail field. Other states move the validity fields up and use a slightly shorter
    ''' form.
    ''' </summary>
    Private Sub Form_Load()
        Try
            Call supTornaLabelTransparente(Me)
            Call supAtribuiPermissaoBotoes(Me)
            Call sbbButtonBar.CenterForm()

            locPrimeiraVez = True
            If glbPrefeitura.sgUF = "SP" Then
                Me.txtEmail.Caption = "E-Mail Profissional"
                Me.txtEmailPessoal.Visible = True
                Me.Height = 5535

            Else
                Me.mskInicioVigencia.Top = 3555
                Me.mskFinalVigencia.Top = 3555
                Me.Height = 5500
            End If
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing and setting help on the first paint, rather than in Form_Load, runs them once the
    ''' form is being shown. locPrimeiraVez prevents them from repeating.
    ''' </summary>
    Private Sub Form_Paint()
        Try
            If Me.locPrimeiraVez = True Then
                Me.locPrimeiraVez = False
                Call supLimpaForm(Me)
                Call funMudaHelp(Me)
            End If
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo Trata_Erro

        ' This replaces the handler above. Closing a recordset that was never opened must not stop
        ' the unload.
        On Error Resume Next
        snpOrdenador.Close()
        snpXRef.Close()

        Exit Sub

Trata_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)

    End Sub


    ''' <summary>
    ''' Looks up the typed code and fills the form when a row exists. Grava is enabled either way,
    ''' and Exclui only when the row exists. The code field is locked so the key cannot change while
    ''' the record is being edited.
    ''' </summary>
    Private Sub mskcdOrdenador_Leave() Handles mskcdOrdenador.Leave
        Try
            If Not supValidaCampo(Me.mskcdOrdenador) Then
                Exit Sub
            End If

            If Me.mskcdOrdenador.Text <> "" Then
                Me.mskcdOrdenador.Enabled = False

                glbSQL = "SELECT * FROM OrdenadorDespesa WHERE cdOrdenador = " & Me.mskcdOrdenador.Text
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.suSnapshot, glbPlataforma, snpOrdenador) Then
                    Call supVoltaCampo(Me.mskcdOrdenador)
                    Exit Sub
                End If

                Me.sbbButtonBar.ButtonEnabled("Grava") = True

                If Not snpOrdenador.EOF Then
                    Me.sbbButtonBar.ButtonEnabled("Exclui") = True
                    Me.txtNome.Text = snpOrdenador("nmOrdenador").Value
                    Me.txtCPF.Text = snpOrdenador("nrcpf").Value
                    ' A CPF stored as 0, which is how an empty CPF is saved, is shown as blank.
                    If Val(Me.txtCPF.Text) = 0 Then
                        Me.txtCPF.Text = ""
                    End If
                    Me.txtRG.Text = snpOrdenador("nrIdentidade").Value
                    Me.txtTelefone.Text = snpOrdenador("nrTelefone").Value
                    Me.txtFax.Text = snpOrdenador("nrFax").Value
                    Me.txtCelular.Text = snpOrdenador("nrCelular").Value
                    Me.txtEmail.Text = snpOrdenador("dsemail").Value
                    Me.mskDsCargo.Text = snpOrdenador("dsCargo").Value
                    ' The personal e-mail column is read only under SP, matching the columns Grava
                    ' writes.
                    If glbPrefeitura.sgUF = "SP" Then
                        Me.txtEmailPessoal.Text = snpOrdenador("dsEmailPessoal").Value
                    End If
                    Me.mskInicioVigencia.Text = snpOrdenador("DATA_INICIO_VIGENCIA").Value
                    Me.mskFinalVigencia.Text = snpOrdenador("DATA_FINAL_VIGENCIA").Value
                Else
                    sbbButtonBar.ButtonEnabled("Grava") = True
                End If
            Else
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one more than the highest code below 999, or 1 when there are none. It returns 0 if
    ''' the query cannot be created or raises an error. A return of 999 means the range is full.
    ''' </summary>
    Private Function ProcuraProximoOrdenador() As Short
        Dim snpTemp As DAORecordset

        ProcuraProximoOrdenador = 0
        Try
            glbSQL = "SELECT cdOrdenador FROM OrdenadorDespesa "
            glbSQL += " WHERE cdOrdenador < 999"
            glbSQL += " ORDER BY cdOrdenador DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.suSnapshot, glbPlataforma, snpTemp) Then
                Exit Function
            End If

            ' The query sorts by descending code, so the first row holds the highest code.
            If snpTemp.RecordCount > 0 Then
                ProcuraProximoOrdenador = snpTemp("cdOrdenador").Value + 1
            Else
                ProcuraProximoOrdenador = 1
            End If

            snpTemp.Close()
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Checks the CPF when the field is left. It is mandatory under RJ and optional elsewhere, and
    ''' a non-empty value must pass supValidaCPF.
    ''' </summary>
    Private Sub txtCPF_Leave() Handles txtCPF.Leave
        Try
            If Not supValidaCampo(Me.txtCPF) Then
                Exit Sub
            End If

            If glbUF.Value = "RJ" Then
                If Not supCampoPreenchido(Me.txtCPF) Then
                    Exit Sub
                End If
            End If

            If Me.txtCPF.Text = "" Then
                Exit Sub
            End If

            If Not supValidaCPF(Me.txtCPF) Then
                supSMsgBox("CPF Inválido.", MsgBoxStyle.Exclamation)
                Call supVoltaCampo(Me.txtCPF)
            End If
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Only under SP is the professional e-mail required and format-checked. In other states it is
    ''' accepted as typed.
    ''' </summary>
    Private Sub txtEmail_Leave() Handles txtEmail.Leave
        Try
            If glbPrefeitura.sgUF = "SP" Then

                If Not supValidaCampo(Me.txtEmail) Then
                    Exit Sub
                End If

                If Not supCampoPreenchido(Me.txtEmail) Then
                    Exit Sub
                End If

                ' A new validator is created for each check. A rejected address keeps the focus in
                ' the field.
                If Not (New clsValidaEmail).fugValidaEmailSP(Me.txtEmail.Text) Then
                    supSMsgBox("O formato do e-mail informado não é válido. De acordo com as regras de validação do coletor de dados Audesp, a prestação de contas somente poderá ser enviada contendo e-mails que sejam aceitos pelo TCE/SP.", vbExclamation)
                    supVoltaCampo(txtEmail)
                End If
            End If
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Under SP the personal e-mail must be non-blank after trimming and must pass the same format
    ''' check as the professional e-mail. Grava repeats the blank check.
    ''' </summary>
    Private Sub txtEmailPessoal_Leave() Handles txtEmailPessoal.Leave
        Try
            If glbPrefeitura.sgUF = "SP" Then

                If Not supValidaCampo(Me.txtEmailPessoal) Then
                    Exit Sub
                End If

                If Trim(txtEmailPessoal.Text) = "" Then
                    supSMsgBox("Para prestação de contas da Audesp é obrigatório informar o campo E-mail Pessoal.", vbExclamation)
                    supVoltaCampo(txtEmailPessoal)
                    Exit Sub
                End If

                If Not (New clsValidaEmail).fugValidaEmailSP(Me.txtEmailPessoal.Text) Then
                    supSMsgBox("O formato do e-mail informado não é válido. De acordo com as regras de validação do coletor de dados Audesp, a prestação de contas somente poderá ser enviada contendo e-mails que sejam aceitos pelo TCE/SP.", vbExclamation)
                    supVoltaCampo(txtEmailPessoal)
                End If
            End If
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Setting KeyAscii to 0 discards Enter, so the name field never receives it.
    ''' </summary>
    Private Sub txtNome_KeyPress(ByRef KeyAscii As Short) Handles txtNome.KeyPress
        Try
            If KeyAscii = Keys.Enter Then
                KeyAscii = 0
            End If
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' The name is mandatory for every state. supCampoPreenchido warns about an empty value here,
    ''' and Grava enforces it.
    ''' </summary>
    Private Sub txtNome_Leave() Handles txtNome.Leave
        Try
            If Not supValidaCampo(Me.txtNome) Then
                Exit Sub
            End If
            Call supCampoPreenchido(txtNome)
        Catch exErro As Exception
            Dim erro As Exception
            erro = exErro
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Shows this form through clsFormModalMdi under the given parent. It returns True once
    ''' ExibeFormulario has returned.
    ''' </summary>
    Public Function funAbreFormulario(ByVal parFormPai As SUControls.SUForm) As Boolean
        Dim frmModal As New clsFormModalMdi
        funAbreFormulario = False
        Call frmModal.ExibeFormulario(parFormPai, Me, Nothing, Nothing, Nothing)
        funAbreFormulario = True
    End Function
End Class
