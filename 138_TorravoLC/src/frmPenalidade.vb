' Maintenance form for penalty records, with a code field and a description field. The code
' field's lookup button and Leave handler load an existing record into glfPenalidade. Grava saves
' that object inside a transaction, Exclui deletes it unless a contract uses it, and Limpa resets
' the fields, the buttons and the object. Lookup results pass through the global glbItemSelect.
' Grava becomes enabled only after leaving the code field, and Exclui only when that code matches
' a stored record.
Imports [AS].Comum
Imports SULibrary

Public Class frmPenalidade
    ''' <summary>
    ''' Short flag set on load, so that the first Paint clears the form only once.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' The record being edited; every handler reads or writes its Codigo and Descricao.
    ''' </summary>
    Private glfPenalidade As clsPenalidade

    Private Sub mskCdPenalidade_ButtonClick() Handles mskcdPenalidade.ButtonClick
    Try

        Call glfPenalidade.Prepara_Consulta()


        ' A null "ConsultaBancoDados" property means the lookup reads a disk table, so that window
        ' is widened before it opens.
        If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then 'Tabela em Disco
            frmConsultaTabela.Width = 9000

        End If

        Call supConsultaTabela("", Nothing)
        Call supVoltaCampo(mskcdPenalidade)
        If glbItemSelect <> "" Then
            mskcdPenalidade.Text = glbItemSelect

            If glfPenalidade.ProcuraporCodigo(Val(mskcdPenalidade.Text)) Then
                txtdsPenalidade.Text = glfPenalidade.Descricao
            End If
            ' The selection is reset so a cancelled later lookup leaves the field alone.
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
        Exit Sub


    Catch ex As Exception
         VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Try
End Sub
    Private Sub mskCdPenalidade_Leave() Handles mskcdPenalidade.Leave
        Try
            If Not supValidaCampo(mskcdPenalidade) Then Exit Sub

            If mskcdPenalidade.Text <> vbNullString Then
                ' Locking the code keeps the record key fixed while editing; Limpa re-enables it.
                mskcdPenalidade.Enabled = False
                If glfPenalidade.ProcuraporCodigo(Val(mskcdPenalidade.Text)) Then
                    sbbButtonBar.ButtonEnabled("Exclui") = True
                    txtdsPenalidade.Text = glfPenalidade.Descricao
                End If
                ' The code is kept even when no record matches, so Grava stores a new record under
                ' it; non-numeric text gives Val = 0, which makes Grava generate the next code.
                glfPenalidade.Codigo = Val(mskcdPenalidade.Text)
            End If
            sbbButtonBar.ButtonEnabled("Grava") = True
            Exit Sub
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    On Error GoTo Erro
    If Not supPermiteExclusao(Me, False, True) Then Exit Sub

        ' A penalty linked to a contract cannot be deleted; the form is cleared and nothing is
        ' changed.
        If glfPenalidade.PossuiContrato() Then
              Call supSMsgBox("Exclusão não permitida. Existe Contrato com esta Penalidade Relacionada.", vbExclamation + vbOKOnly)
            Call supLimpaForm(Me)
             Exit Sub
        End If

        If Not supConfirmaExclusao() Then Exit Sub
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' The transaction is committed only when Exclui returns True; any other outcome continues
        ' into Erro, which rolls back.
        supBeginTrans()
        If glfPenalidade.Exclui(sbbButtonBar.Menu) Then
            supCommitTrans()
            Call supLimpaForm(Me)
            Exit Sub
        End If

Erro:
    supRollback()
    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
End Sub
Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.grava
    On Error GoTo Erro
    If Not supPermiteGravacao(Me, False, True) Then Exit Sub

    ' Zero means no code was typed, e.g. a blank field; the next free code is generated and shown
    ' before saving.
    If glfPenalidade.Codigo = 0 Then
        glfPenalidade.GeraProximoCodigo()
        mskcdPenalidade.Text = CStr(glfPenalidade.Codigo)
    End If

    If Not supCampoPreenchido(txtdsPenalidade) Then Exit Sub

    If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then Exit Sub

    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
    supBeginTrans()

    ' The object is refilled from the fields just before saving, so it holds what the user sees.
    glfPenalidade.Codigo = Val(mskcdPenalidade.Text)
    glfPenalidade.Descricao = txtdsPenalidade.Text

    If glfPenalidade.Grava(sbbButtonBar.Menu) Then
        mskcdPenalidade.Text = CStr(glfPenalidade.Codigo)

        supCommitTrans()
       Call supLimpaForm(Me)
       VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
    End If


' Reached on any runtime error or a False result from Grava; the open transaction is rolled back.
Erro:
    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    supRollback()
    Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
End Sub
Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.limpa
    Try

    mskcdPenalidade.Text = vbNullString
    txtdsPenalidade.Text = vbNullString

    sbbButtonBar.ButtonEnabled("Grava") = False
    sbbButtonBar.ButtonEnabled("Exclui") = False

    mskcdPenalidade.Enabled = True
    Call supVoltaCampo(mskcdPenalidade)

    glfPenalidade.Limpa

    Catch ex As Exception
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Try
End Sub

    Private Sub Form_Load()
    Try

        Call subInicializaForm(Me)
        locPrimeiraVez = True
        Exit Sub

    Catch ex As Exception
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Try
End Sub

Private Sub Form_Paint()
    Try


        ' Clearing is delayed to the first Paint, after subInicializaForm has run in Form_Load.
        If locPrimeiraVez = True Then
            locPrimeiraVez = False
            Call supLimpaForm(Me)
        End If

    Catch ex As Exception
         Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Try
End Sub

Private Sub Form_Unload(ByRef Cancel As Short)
End Sub

Private Sub txtdsPenalidade_Leave() Handles txtdsPenalidade.Leave
    Try

        ' Only validates the description; saving still requires the Grava button.
        If Not supValidaCampo(txtdsPenalidade) Then Exit Sub

        If Not supCampoPreenchido(txtdsPenalidade) Then Exit Sub
        Exit Sub

       
    Catch ex As Exception
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
    End Try
End Sub


End Class
