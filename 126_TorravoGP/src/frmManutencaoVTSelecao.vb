''' <summary>
''' A Windows form that delegates all of its behaviour to a clrManutencaoVTSelecao controller, which
''' it creates lazily through the Controlador property and reuses for the rest of the form's life.
''' When it builds the controller, the form passes itself and hands over its check boxes, quantity
''' text boxes, masked code and date fields, frames, label and button bar. Each event handler
''' forwards its event to the same-named controller method, passing arguments unchanged. Any state
''' therefore lives in that one controller instance, not in the form. InitializeComponents raises
''' the base ObjectIsInitializing flag while the designer code runs and clears it afterwards.
''' </summary>
Public Class frmManutencaoVTSelecao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrManutencaoVTSelecao)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and is then kept so that every later event
    ''' reaches the same controller.
    ''' </summary>
    Dim glfControlador As clrManutencaoVTSelecao

    'default property implementation
    Public ReadOnly Property Controlador As clrManutencaoVTSelecao Implements SULibrary.ISUFormControlado(Of clrManutencaoVTSelecao).Controlador
        Get
            ' Any handler can trigger the first read, so the controller is built on the first
            ' event rather than in the constructor. After that it is never rebuilt.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrManutencaoVTSelecao Implements SULibrary.ISUFormControlado(Of clrManutencaoVTSelecao).CriaAssociaControlador
        ' Each control reference is copied when the controller is built. If Controlador were first
        ' read before InitializeComponent had created the controls, the cached controller would
        ' hold Nothing for them and keep it, because the cache is never refreshed.
        Return New clrManutencaoVTSelecao(Me) With {
                                .chkEmpRes = chkEmpRes,
                                 .chkMensal = chkMensal,
                                 .txtqtEmpRes = txtqtEmpRes,
                                 .chkResEmp = chkResEmp,
                                 .chkEmpResInfo = chkEmpResInfo,
                                 .chkMensalInfo = chkMensalInfo,
                                 .txtqtEmpResInfo = txtqtEmpResInfo,
                                 .chkResEmpInfo = chkResEmpInfo,
                                 .chkExtra = chkExtra,
                                 .txtQtExtra = txtQtExtra,
                                 .chkExtraInfo = chkExtraInfo,
                                 .txtqtExtraInfo = txtqtExtraInfo,
                                 .txtqtMensal = txtqtMensal,
                                 .txtqtMensalInfo = txtqtMensalInfo,
                                 .chkMovto = chkMovto,
                                 .frmMovimento = frmMovimento,
                                 .mskDtRefDesconto = mskDtRefDesconto,
                                 .txtqtResEmpInfo = txtqtResEmpInfo,
                                 .txtqtResEmp = txtqtResEmp,
                                 .chkUsuario = chkUsuario,
                                 .frmUsuario = frmUsuario,
                                 .sbbButtonBar = sbbButtonBar,
                                 .txtCdLotacao = txtCdLotacao,
                                 .mskCdEmpresaTransp = mskCdEmpresaTransp,
                                 .mskCdLinhaTransp = mskCdLinhaTransp,
                                 .lblFuncionario = lblFuncionario
                                }
    End Function


    ''' <summary>
    ''' The Click and Leave handlers for each check box, down to chkUsuario, come in pairs and only
    ''' forward the event. The rules for toggling each option and checking it when focus leaves
    ''' belong to the controller.
    ''' </summary>
    Private Sub chkEmpRes_Click() Handles chkEmpRes.Click
        Controlador.chkEmpRes_Click()
    End Sub

    Private Sub chkEmpRes_Leave() Handles chkEmpRes.Leave
        Controlador.chkEmpRes_Leave()
    End Sub

    Private Sub chkEmpResInfo_Click() Handles chkEmpResInfo.Click
        Controlador.chkEmpResInfo_Click()
    End Sub

    Private Sub chkEmpResInfo_Leave() Handles chkEmpResInfo.Leave
        Controlador.chkEmpResInfo_Leave()
    End Sub

    Private Sub chkExtra_Click() Handles chkExtra.Click
        Controlador.chkExtra_Click()
    End Sub

    Private Sub chkExtra_Leave() Handles chkExtra.Leave
        Controlador.chkExtra_Leave()
    End Sub


    Private Sub chkExtraInfo_Click() Handles chkExtraInfo.Click
        Controlador.chkExtraInfo_Click()
    End Sub
    Private Sub chkExtraInfo_Leave() Handles chkExtraInfo.Leave
        Controlador.chkExtraInfo_Leave()
    End Sub

    Private Sub chkMensal_Click() Handles chkMensal.Click
        Controlador.chkMensal_Click()
    End Sub

    Private Sub chkMensal_Leave() Handles chkMensal.Leave
        Controlador.chkMensal_Leave()
    End Sub
    Private Sub chkMensalInfo_Click() Handles chkMensalInfo.Click
        Controlador.chkMensalInfo_Click()
    End Sub

    Private Sub chkMensalInfo_Leave() Handles chkMensalInfo.Leave
        Controlador.chkMensalInfo_Leave()
    End Sub

    Private Sub chkMovto_Click() Handles chkMovto.Click
        Controlador.chkMovto_Click()
    End Sub
    Private Sub chkMovto_Leave() Handles chkMovto.Leave
        Controlador.chkMovto_Leave()
    End Sub

    Private Sub chkResEmp_Click() Handles chkResEmp.Click
        Controlador.chkResEmp_Click()
    End Sub

    Private Sub chkResEmp_Leave() Handles chkResEmp.Leave
        Controlador.chkResEmp_Leave()
    End Sub


    Private Sub chkResEmpInfo_Click() Handles chkResEmpInfo.Click
        Controlador.chkResEmpInfo_Click()
    End Sub
    Private Sub chkResEmpInfo_Leave() Handles chkResEmpInfo.Leave
        Controlador.chkResEmpInfo_Leave()
    End Sub


    Private Sub chkUsuario_Click() Handles chkUsuario.Click
        Controlador.chkUsuario_Click()
    End Sub
    Private Sub chkUsuario_Leave() Handles chkUsuario.Leave
        Controlador.chkUsuario_Leave()
    End Sub

    ''' <summary>
    ''' The event name from the button bar is passed on as a string, and the controller decides
    ''' which action it stands for.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' Button clicks on the masked code fields and on txtCdLotacao are forwarded so the controller
    ''' can handle the field's button action.
    ''' </summary>
    Private Sub mskCdEmpresaTransp_ButtonClick() Handles mskCdEmpresaTransp.ButtonClick
        Controlador.mskCdEmpresaTransp_ButtonClick()
    End Sub

    Private Sub mskCdLinhaTransp_ButtonClick() Handles mskCdLinhaTransp.ButtonClick
        Controlador.mskCdLinhaTransp_ButtonClick()
    End Sub

    Private Sub txtCdLotacao_ButtonClick() Handles txtCdLotacao.ButtonClick
        Controlador.txtCdLotacao_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar's Limpa event goes to the controller, which owns the state that would be
    ''' reset.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef here. If the controller's method also takes them ByRef, any
    ''' change it makes is seen by whoever raised the event.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Controlador.Form_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Load and Paint are forwarded in the same way, so any setup or drawing is done by the
    ''' controller on the controls it was given.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub


    Private Sub mskCdEmpresaTransp_Leave() Handles mskCdEmpresaTransp.Leave
        Controlador.mskCdEmpresaTransp_Leave()
    End Sub

    Private Sub mskCdLinhaTransp_Leave() Handles mskCdLinhaTransp.Leave
        Controlador.mskCdLinhaTransp_Leave()
    End Sub


    ''' <summary>
    ''' Both Enter and Leave on the reference date field are forwarded, so the controller can
    ''' prepare the field when focus arrives and process the value when focus goes.
    ''' </summary>
    Private Sub mskDtRefDesconto_Enter() Handles mskDtRefDesconto.Enter
        Controlador.mskDtRefDesconto_Enter()
    End Sub


    Private Sub mskDtRefDesconto_Leave() Handles mskDtRefDesconto.Leave
        Controlador.mskDtRefDesconto_Leave()
    End Sub
    ''' <summary>
    ''' KeyDown and KeyPress on the lotação field are routed separately because they carry different
    ''' arguments: a key code and shift state, or a single character code.
    ''' </summary>
    Private Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdLotacao.KeyDown
        Controlador.txtCdLotacao_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' keyascii is ByRef, so the controller can change or clear the character before the text box
    ''' uses it, provided its own parameter is also ByRef.
    ''' </summary>
    Private Sub txtCdLotacao_KeyPress(ByRef keyascii As Short) Handles txtCdLotacao.KeyPress
        Controlador.txtCdLotacao_KeyPress(keyascii)
    End Sub

    Private Sub txtCdLotacao_Leave() Handles txtCdLotacao.Leave
        Controlador.txtCdLotacao_Leave()
    End Sub

    ''' <summary>
    ''' From here on, each quantity text box forwards KeyDown, for key filtering, and Leave, for
    ''' checking the entered amount, to its matching controller method.
    ''' </summary>
    Private Sub txtqtEmpRes_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtqtEmpRes.KeyDown
        Controlador.txtqtEmpRes_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtqtEmpRes_Leave() Handles txtqtEmpRes.Leave
        Controlador.txtqtEmpRes_Leave()
    End Sub

    Private Sub txtqtEmpResInfo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtqtEmpResInfo.KeyDown
        Controlador.txtqtEmpResInfo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtqtEmpResInfo_Leave() Handles txtqtEmpResInfo.Leave
        Controlador.txtqtEmpResInfo_Leave()
    End Sub

    Private Sub txtQtExtra_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtQtExtra.KeyDown
        Controlador.txtQtExtra_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtQtExtra_Leave() Handles txtQtExtra.Leave
        Controlador.txtQtExtra_Leave()
    End Sub

    ''' <summary>
    ''' Visual Basic names are case-insensitive, so txtQtMensal in the method name and txtqtMensal
    ''' in the Handles clause are the same control.
    ''' </summary>
    Private Sub txtQtMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtqtMensal.KeyDown
        Controlador.txtQtMensal_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtQtMensal_Leave() Handles txtqtMensal.Leave
        Controlador.txtQtMensal_Leave()
    End Sub

    Private Sub txtqtResEmp_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtqtResEmp.KeyDown
        Controlador.txtqtResEmp_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtqtResEmp_Leave() Handles txtqtResEmp.Leave
        Controlador.txtqtResEmp_Leave()
    End Sub

    Private Sub txtqtResEmpInfo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtqtResEmpInfo.KeyDown
        Controlador.txtqtResEmpInfo_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtqtResEmpInfo_Leave() Handles txtqtResEmpInfo.Leave
        Controlador.txtqtResEmpInfo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
