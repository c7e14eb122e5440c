' Loads and saves the e-mail templates for the portal instance, which are held in the
' PORTAL_PARAMETROS table. Form_Load creates glfPortalSevidorInstancia, and Leitura and
' sbbButtonBar_Grava both key their SQL on its InstanciaID, so Form_Load must run first. Leitura
' fills the four text fields. Grava checks that each title and body is filled as a pair, then
' inserts or updates a single row inside a transaction. Limpa re-enables saving and reloads the
' fields, because a successful save clears the form and disables Grava.
Imports SULibrary
Imports SUControls
Imports VBLibrary


Partial Public Class clrPortalAtualizaCadastroParametrosEmail 'Controlador - Migrado VB6
    Inherits SUControlador

    ''' <summary>
    ''' Portal instance for the current company. It is set once in Form_Load and holds the
    ''' InstanciaID used as the row key by every query in this class.
    ''' </summary>
    Private glfPortalSevidorInstancia As clsPortalServidorBLL

    Public Sub Form_Load()
        On Error GoTo trata

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


        ajustaPropriedadesPadrao(Me.Form)
        supLimpaForm((Me.Form))

        glfPortalSevidorInstancia = New clsPortalServidorBLL

        ' When Inicializa fails, the user is warned but loading continues, so Leitura still runs
        ' with whatever InstanciaID the object holds.
        If Not glfPortalSevidorInstancia.Inicializa(glbCdEmpresa) Then
            Call supSMsgBox("O Portal do Servidor não está instalado para esta empresa.", 16 + 48)
        End If

        Call Leitura()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

trata:
        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Copies the four template columns of the instance's row into the text fields. Each value
    ''' passes through TrataNulo and is then trimmed. If there is no row, the fields keep their
    ''' current text.
    ''' </summary>
    Private Sub Leitura()
        Dim rs As DAORecordset

        If Not supCreateRecordset("Select DS_EMAIL_TITULO_APROVADO, DS_EMAIL_CORPO_APROVADO, " & _
                                        " DS_EMAIL_TITULO_REPROVADO,DS_EMAIL_CORPO_REPROVADO " & _
                                " From PORTAL_PARAMETROS" & _
                                " Where ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID, _
                                  0, Nothing, glbDataBaseODBC, TipoRecordset.tpBDL, glbPlataforma, rs) Then

            If Not rs.EOF Then
                mskTituloAprovado.Text = Trim(TrataNulo(rs("DS_EMAIL_TITULO_APROVADO").Value, "S"))
                mskTituloReprovado.Text = Trim(TrataNulo(rs("DS_EMAIL_TITULO_REPROVADO").Value, "S"))
                mskMensagemAprovado.Text = Trim(TrataNulo(rs("DS_EMAIL_CORPO_APROVADO").Value, "S"))
                mskMensagemReprovado.Text = Trim(TrataNulo(rs("DS_EMAIL_CORPO_REPROVADO").Value, "S"))
            End If
            ' An InstanciaID of 0 disables Grava, so nothing can be saved against an instance that
            ' was not resolved.
            If glfPortalSevidorInstancia.InstanciaID = 0 Then
                sbbButtonBar.Buttons("Grava").Enabled = False
            End If

            rs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Each Leave handler validates only its own field through supValidaCampo. Any runtime error
    ''' goes to supTrataErro instead of escaping the event.
    ''' </summary>
    Public Sub mskMensagemAprovado_Leave()
        On Error GoTo trata

        Call supValidaCampo(mskMensagemAprovado)

        Exit Sub

trata:

        Call supTrataErro(Err, Nothing)


    End Sub
    Public Sub mskMensagemReprovado_Leave()
        On Error GoTo trata

        Call supValidaCampo(mskMensagemReprovado)

        Exit Sub

trata:

        Call supTrataErro(Err, Nothing)


    End Sub

    Public Sub mskTituloAprovado_Leave()
        On Error GoTo trata

        Call supValidaCampo(mskTituloAprovado)

        Exit Sub

trata:

        Call supTrataErro(Err, Nothing)


    End Sub
    Public Sub mskTituloReprovado_Leave()
        On Error GoTo trata

        Call supValidaCampo(mskTituloReprovado)

        Exit Sub

trata:

        Call supTrataErro(Err, Nothing)


    End Sub
    'Rotinas da ButtonBar
    Public Sub sbbButtonBar_Grava()
        Dim rs As DAORecordset
        Dim strSQL As String

        strSQL = ""

        On Error GoTo trata

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        ' A title and its body must be filled together or left empty together. For example, a
        ' title of "Aprovado" with a blank body shows a message, returns focus to the body field
        ' and aborts the save before any transaction starts.
        If Trim(mskTituloAprovado.Text) <> "" Then
            If Trim(mskMensagemAprovado.Text) = "" Then

                Call supSMsgBox("Informe a Descrição para a aprovação da atualização cadastral.", 16 + 32)
                Call supVoltaCampo(mskMensagemAprovado)

                Exit Sub

            End If
        Else
            If Trim(mskMensagemAprovado.Text) <> "" Then

                Call supSMsgBox("Informe o Título para a aprovação da atualização cadastral.", 16 + 32)
                Call supVoltaCampo(mskTituloAprovado)

                Exit Sub

            End If
        End If

        ' The same pairing rule is applied to the rejection title and body.
        If Trim(mskTituloReprovado.Text) <> "" Then
            If Trim(mskMensagemReprovado.Text) = "" Then

                Call supSMsgBox("Informe a Descrição para a reprovação da atualização cadastral.", 16 + 32)
                Call supVoltaCampo(mskMensagemReprovado)

                Exit Sub

            End If
        Else
            If Trim(mskMensagemReprovado.Text) <> "" Then

                Call supSMsgBox("Informe o Título para a reprovação da atualização cadastral.", 16 + 32)
                Call supVoltaCampo(mskTituloReprovado)

                Exit Sub

            End If
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' The transaction begins before the existence check, so the check and the INSERT or UPDATE
        ' are committed or rolled back as one unit.
        Call supBeginTrans()

        strSQL = "Select * From PORTAL_PARAMETROS"
        strSQL = strSQL & " Where ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

        If supCreateRecordset(strSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.tpBDL, glbPlataforma, rs) <> SU_SUCESSO Then
            GoTo trata
        End If

        ' With no row for this instance a new row is inserted; otherwise the existing row is
        ' overwritten. The instance therefore keeps exactly one row from this screen.
        If rs.EOF Then

            strSQL = "INSERT INTO PORTAL_PARAMETROS ("
            strSQL = strSQL & "ID_INSTANCIA"
            strSQL = strSQL & ",DS_EMAIL_TITULO_APROVADO"
            strSQL = strSQL & ",DS_EMAIL_CORPO_APROVADO"
            strSQL = strSQL & ",DS_EMAIL_TITULO_REPROVADO"
            strSQL = strSQL & ",DS_EMAIL_CORPO_REPROVADO"
            strSQL = strSQL & ") VALUES ("
            strSQL = strSQL & glfPortalSevidorInstancia.InstanciaID
            ' Each text is wrapped in double quotes after supDuplicaAspas is applied, and the
            ' untrimmed field text is stored.
            strSQL = strSQL & ",""" & supDuplicaAspas(mskTituloAprovado.Text) & """"
            strSQL = strSQL & ",""" & supDuplicaAspas(mskMensagemAprovado.Text) & """"
            strSQL = strSQL & ",""" & supDuplicaAspas(mskTituloReprovado.Text) & """"
            strSQL = strSQL & ",""" & supDuplicaAspas(mskMensagemReprovado.Text) & """"
            strSQL = strSQL & ")"

        Else
            strSQL = "UPDATE PORTAL_PARAMETROS SET "
            strSQL = strSQL & " DS_EMAIL_TITULO_APROVADO = """ & supDuplicaAspas(mskTituloAprovado.Text) & """"
            strSQL = strSQL & " ,DS_EMAIL_CORPO_APROVADO = """ & supDuplicaAspas(mskMensagemAprovado.Text) & """"
            strSQL = strSQL & " ,DS_EMAIL_TITULO_REPROVADO = """ & supDuplicaAspas(mskTituloReprovado.Text) & """"
            strSQL = strSQL & " ,DS_EMAIL_CORPO_REPROVADO = """ & supDuplicaAspas(mskMensagemReprovado.Text) & """"
            strSQL = strSQL & " Where ID_INSTANCIA = " & glfPortalSevidorInstancia.InstanciaID

        End If

        ' The INSERT or UPDATE runs as a separate statement of type tpSOL. The rs opened by the
        ' existence check is closed only after it succeeds.
        If supCreateRecordset(strSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.tpSOL, glbPlataforma) <> SU_SUCESSO Then
            GoTo trata
        End If

        rs.Close()

        Call supCommitTrans()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call supSMsgBox("Parâmetros gravados com sucesso.", 16 + 32)

        ' After saving, the form is cleared and Grava disabled; the user must press Limpa to
        ' reload the values and enable saving again.
        Call supLimpaForm((Me.Form))
        sbbButtonBar.Buttons("Grava").Enabled = False

        Exit Sub
trata:
        ' Every error path rolls back first. supVerificaErro then decides whether Resume retries
        ' the failing statement or the form is cleared and the pointer reset.
        Call supRollback()

        Select Case supVerificaErro(Err)
            Case SU_RESUMIR
                Resume
            Case SU_TERMINAR

                Call supLimpaForm((Me.Form))
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                rs = Nothing
        End Select

    End Sub
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo trata


        ' Clears the fields and re-enables Grava before calling Leitura, which can disable Grava
        ' again when InstanciaID is 0. Focus is then returned to the approval title.
        Me.mskTituloAprovado.Clear()
        Me.mskTituloReprovado.Clear()
        Me.mskMensagemAprovado.Clear()
        Me.mskMensagemReprovado.Clear()
        sbbButtonBar.Buttons("Grava").Enabled = True
        Call Leitura()
        Call supVoltaCampo(mskTituloAprovado)


        Exit Sub
trata:
        Call supTrataErro(Err, Nothing)

    End Sub

End Class
