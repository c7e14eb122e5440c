' A form that hands its behaviour to a clrAcertoDeCampos controller and keeps only a little layout
' code of its own. The controller is created lazily the first time Controlador is read. It
' receives the form and a reference to each control it drives, so every handler afterwards talks
' to that same instance. Each event handler shown forwards its arguments unchanged to the
' controller method of the same name, including ByRef arguments the controller may overwrite.
' Form_Load centres the notice panel and the cancel button before delegating, and
' InitializeComponents marks the base class as initializing while the designer setup runs.
Partial Public Class frmAcertoDeCampos
    Implements SULibrary.ISUFormControlado(Of clrAcertoDeCampos)

    ''' <summary>
    ''' Cached controller, Nothing until Controlador is first read; no code in this class resets it,
    ''' so one instance serves all later events.
    ''' </summary>
    Private glfControlador As clrAcertoDeCampos

    Public ReadOnly Property Controlador() As clrAcertoDeCampos Implements SULibrary.ISUFormControlado(Of clrAcertoDeCampos).Controlador
        Get
            ' Creating on first use means whichever handler fires first wires the controls in, and
            ' any state the controller keeps between events survives because later reads return
            ' this same object.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrAcertoDeCampos Implements SULibrary.ISUFormControlado(Of clrAcertoDeCampos).CriaAssociaControlador
        ' The controller is given the form's own control instances rather than copies, so anything
        ' it sets on them appears directly on screen.
        Dim Cnt As New clrAcertoDeCampos(Me)
        Cnt.cboTabela = cboTabela
        Cnt.mskCdVerba = mskCdVerba
        Cnt.mskcdFundoPrevidencia = mskcdFundoPrevidencia
        Cnt.trgDataControl = trgDataControl
        Cnt.mskcdCampo = mskcdCampo
        Cnt.lblDsCampo = lblDsCampo
        Cnt.chkNulo = chkNulo
        Cnt.txtValor = txtValor
        Cnt.txtNovoValor = txtNovoValor
        Cnt.chkOriginal = chkOriginal
        Cnt.sbbButtonBar = sbbButtonBar
        Cnt.cmdCancelaProcesso = cmdCancelaProcesso
        Cnt.pnlAviso = pnlAviso
        Cnt.lbllidos = lbllidos
        Cnt.lblConsiderados = lblConsiderados
        Cnt.Label3 = Label3
        Return Cnt
    End Function

    Private Sub cboTabela_Click() Handles cboTabela.Click
        Controlador.cboTabela_Click()
    End Sub

    Private Sub chkNulo_Click() Handles chkNulo.Click
        Controlador.chkNulo_Click()
    End Sub

    Private Sub chkOriginal_Click() Handles chkOriginal.Click
        Controlador.chkOriginal_Click()
    End Sub

    Private Sub mskcdFundoPrevidencia_ButtonClick() Handles mskcdFundoPrevidencia.ButtonClick
        Controlador.mskcdFundoPrevidencia_ButtonClick()
    End Sub

    Private Sub mskcdFundoPrevidencia_Leave() Handles mskcdFundoPrevidencia.Leave
        Controlador.mskcdFundoPrevidencia_Leave()
    End Sub

    ''' <summary>
    ''' The button bar reports its less common buttons by name as a string, and the controller
    ''' decides what each name means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' The ByRef mouse arguments are passed on by reference, so any value the controller assigns
    ''' goes back to the event source.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub mskcdCampo_ButtonClick() Handles mskcdCampo.ButtonClick
        Controlador.mskcdCampo_ButtonClick()
    End Sub

    ''' <summary>
    ''' The grid is unbound, so the controller supplies the cell text for the requested Row and Col
    ''' by assigning the ByRef Value.
    ''' </summary>
    Private Sub trgDataControl_FetchUnBound(ByRef Row As Integer, ByRef Col As Short, ByRef BookMark As Object, ByRef Value As String) Handles trgDataControl.FetchUnBound
        Controlador.trgDataControl_FetchUnBound(Row, Col, BookMark, Value)
    End Sub

    Private Sub txtNovoValor_KeyPress(ByRef KeyAscii As Short) Handles txtNovoValor.KeyPress
        Controlador.txtNovoValor_KeyPress(KeyAscii)
    End Sub

    Private Sub txtValor_ButtonClick() Handles txtValor.ButtonClick
        Controlador.txtValor_ButtonClick()
    End Sub

    Private Sub mskCdVerba_ButtonClick() Handles mskCdVerba.ButtonClick
        Controlador.mskCdVerba_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Centres the notice panel on the form. For example, a form Height of 6000 with a panel Height
    ''' of 1000 gives a Top of 2500. The cancel button is then placed top-aligned against the
    ''' panel's right edge, all before the controller's own load logic runs.
    ''' </summary>
    Private Sub Form_Load()
        pnlAviso.Top = (Me.Height - pnlAviso.Height) / 2
        pnlAviso.Left = (Me.Width - pnlAviso.Width) / 2
        cmdCancelaProcesso.Top = pnlAviso.Top
        cmdCancelaProcesso.Left = pnlAviso.Left + pnlAviso.Width
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference so the controller can set it and stop the form from closing;
    ''' UnloadMode tells it why the close was requested.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdCampo_Enter() Handles mskcdCampo.Enter
        Controlador.mskcdCampo_Enter()
    End Sub

    Private Sub mskcdCampo_Leave() Handles mskcdCampo.Leave
        Controlador.mskcdCampo_Leave()
    End Sub

    Private Sub mskCdVerba_Leave() Handles mskCdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    Private Sub trgDataControl_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles trgDataControl.MouseUp
        Controlador.trgDataControl_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub txtNovoValor_Enter() Handles txtNovoValor.Enter
        Controlador.txtNovoValor_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are forwarded by reference, so the controller can change or clear the key
    ''' before the text box handles it.
    ''' </summary>
    Private Sub txtNovoValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNovoValor.KeyDown
        Controlador.txtNovoValor_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtNovoValor_Leave() Handles txtNovoValor.Leave
        Controlador.txtNovoValor_Leave()
    End Sub

    Private Sub txtValor_Enter() Handles txtValor.Enter
        Controlador.txtValor_Enter()
    End Sub

    Private Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtValor.KeyDown
        Controlador.txtValor_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Setting KeyAscii inside the controller replaces or discards the typed character, because the
    ''' value is passed back through the reference.
    ''' </summary>
    Private Sub txtValor_KeyPress(ByRef KeyAscii As Short) Handles txtValor.KeyPress
        Controlador.txtValor_KeyPress(KeyAscii)
    End Sub

    Private Sub txtValor_Leave() Handles txtValor.Leave
        Controlador.txtValor_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
