' Connects this form's on-screen controls to a clrRelReceitaCorLiqLRF controller and hands every
' user event to it, so the form itself holds no business logic. The controller is created the
' first time the Controlador property is read. At that point CriaAssociaControlador passes the
' form to the controller's constructor and copies each control reference into it. Each event
' handler below only calls the controller method of the same name. Whichever handler fires first
' therefore causes the controller to be built and wired.
Partial Public Class frmRelReceitaCorLiqLRF

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Controles de Browser"
    ''' <summary>
    ''' All event handlers reach the controller through this property, never through the field, so
    ''' they always get the same single instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrRelReceitaCorLiqLRF Implements SULibrary.ISUFormControlado(Of clrRelReceitaCorLiqLRF).Controlador
        Get
            ' Builds the controller lazily on first read and caches it in glfControlador. Every
            ' later read returns the cached instance unchanged.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrRelReceitaCorLiqLRF
    ''' <summary>
    ''' Each call makes a new controller and does not store it. Calling this directly, instead of
    ''' going through Controlador, gives a second instance whose state is separate from the cached
    ''' one.
    ''' </summary>
    Function CriaAssociaControlador() As clrRelReceitaCorLiqLRF Implements SULibrary.ISUFormControlado(Of clrRelReceitaCorLiqLRF).CriaAssociaControlador
        Dim loController As New clrRelReceitaCorLiqLRF(Me)

        ' Mapeamento entre Objetos de Tela e Atributos de Classe
        With loController
            ' The constructor has already run InitializeComponent before this can be reached, so
            ' each assignment gives the controller the live control instance it will read and
            ' update in its handlers.
            .cmbidPoder = cmbidPoder
            .mskcdEntidade = mskcdEntidade
            .cmbTabela = cmbTabela
            .fraReceita = fraReceita
            .fraDeducao = fraDeducao
            .mskdtAno = mskdtAno
            .lblPoder = lblPoder
            .txtVlDeducao = txtVlDeducao
            .txtvlMetaDeducao = txtvlMetaDeducao
            .txtVlReceita = txtVlReceita
            .txtvlMeta = txtvlMeta
            .lblSinalReceita = lblSinalReceita
            .lblSinalMeta = lblSinalMeta
            .lblSinalDeducao = lblSinalDeducao
            .lblSinalMetaDeducao = lblSinalMetaDeducao
            .mskdtMes = mskdtMes
            .SpndtMes = SpndtMes
            .lbldsMesExtenso = lbldsMesExtenso
            .mskcdCategoriaReceita = mskcdCategoriaReceita
            .mskcdConta = mskcdConta
            .mskcdCategoriaDeducao = mskcdCategoriaDeducao
            .sbbButtonBar = sbbButtonBar
            .lbldsConta = lbldsConta
        End With

        Return loController

    End Function
#End Region

    ''' <summary>
    ''' This and every handler below follow one pattern: take the event and call the matching
    ''' controller method with the same arguments, adding no logic of their own.
    ''' </summary>
    Private Sub cmbidPoder_Click() Handles cmbidPoder.Click
        Me.Controlador.cmbidPoder_Click()
    End Sub
    Private Sub cmbidPoder_Leave() Handles cmbidPoder.Leave
        Me.Controlador.cmbidPoder_Leave()
    End Sub
    Private Sub cmbTabela_Click() Handles cmbTabela.Click
        Me.Controlador.cmbTabela_Click()
    End Sub
    Private Sub cmbTabela_Leave() Handles cmbTabela.Leave
        Me.Controlador.cmbTabela_Leave()
    End Sub
    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Paint fires on every redraw, so the controller's Form_Paint runs many times, not once per
    ''' form.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Me.Controlador.Form_Paint()
    End Sub
    Private Sub mskcdConta_ButtonClick() Handles mskcdConta.ButtonClick
        Me.Controlador.mskcdConta_ButtonClick()
    End Sub
    Private Sub mskcdConta_Leave() Handles mskcdConta.Leave
        Me.Controlador.mskcdConta_Leave()
    End Sub
    Private Sub mskcdEntidade_ButtonClick() Handles mskcdEntidade.ButtonClick
        Me.Controlador.mskcdEntidade_ButtonClick()
    End Sub
    Private Sub mskcdEntidade_Leave() Handles mskcdEntidade.Leave
        Me.Controlador.mskcdEntidade_Leave()
    End Sub
    Private Sub mskdtAno_Leave() Handles mskdtAno.Leave
        Me.Controlador.mskdtAno_Leave()
    End Sub
    Private Sub mskdtMes_Leave() Handles mskdtMes.Leave
        Me.Controlador.mskdtMes_Leave()
    End Sub
    ''' <summary>
    ''' The four button-bar events (Exclui, Grava, Imprime, Limpa) are passed on one-to-one. Any
    ''' save, delete, print or clear behaviour lives in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' The up and down spin clicks are forwarded separately. Both SpndtMes and mskdtMes were handed
    ''' to the controller, so the controller handles any link between them.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
        Me.Controlador.SpndtMes_DownClick()
    End Sub
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
        Me.Controlador.SpndtMes_UpClick()
    End Sub
    Private Sub mskcdCategoriaDeducao_ButtonClick() Handles mskcdCategoriaDeducao.ButtonClick
        Me.Controlador.mskcdCategoriaDeducao_ButtonClick()
    End Sub
    Private Sub mskcdCategoriaDeducao_Enter() Handles mskcdCategoriaDeducao.Enter
        Me.Controlador.mskcdCategoriaDeducao_Enter()
    End Sub
    ''' <summary>
    ''' KeyAscii is passed ByRef all the way through. A value the controller writes back, such as a
    ''' changed or cleared key, reaches the code that raised the KeyPress event.
    ''' </summary>
    Private Sub mskcdCategoriaDeducao_KeyPress(ByRef KeyAscii As Short) Handles mskcdCategoriaDeducao.KeyPress
        Me.Controlador.mskcdCategoriaDeducao_KeyPress(KeyAscii)
    End Sub
    Private Sub mskcdCategoriaDeducao_Leave() Handles mskcdCategoriaDeducao.Leave
        Me.Controlador.mskcdCategoriaDeducao_Leave()
    End Sub
    Private Sub mskcdCategoriaReceita_ButtonClick() Handles mskcdCategoriaReceita.ButtonClick
        Me.Controlador.mskcdCategoriaReceita_ButtonClick()
    End Sub
    Private Sub mskcdCategoriaReceita_Enter() Handles mskcdCategoriaReceita.Enter
        Me.Controlador.mskcdCategoriaReceita_Enter()
    End Sub
    Private Sub mskcdCategoriaReceita_KeyPress(ByRef KeyAscii As Short) Handles mskcdCategoriaReceita.KeyPress
        Me.Controlador.mskcdCategoriaReceita_KeyPress(KeyAscii)
    End Sub
    Private Sub mskcdCategoriaReceita_Leave() Handles mskcdCategoriaReceita.Leave
        Me.Controlador.mskcdCategoriaReceita_Leave()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are both forwarded ByRef, so the controller can change either one and the
    ''' event's raiser sees the new value.
    ''' </summary>
    Private Sub txtVlDeducao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlDeducao.KeyDown
        Me.Controlador.txtVlDeducao_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtVlDeducao_KeyPress(ByRef KeyAscii As Short) Handles txtVlDeducao.KeyPress
        Me.Controlador.txtVlDeducao_KeyPress(KeyAscii)
    End Sub
    Private Sub txtVlDeducao_Leave() Handles txtVlDeducao.Leave
        Me.Controlador.txtVlDeducao_Leave()
    End Sub
    Private Sub txtvlMeta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlMeta.KeyDown
        Me.Controlador.txtvlMeta_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtvlMeta_KeyPress(ByRef KeyAscii As Short) Handles txtvlMeta.KeyPress
        Me.Controlador.txtvlMeta_KeyPress(KeyAscii)
    End Sub
    Private Sub txtvlMeta_Leave() Handles txtvlMeta.Leave
        Me.Controlador.txtvlMeta_Leave()
    End Sub
    Private Sub txtvlMetaDeducao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlMetaDeducao.KeyDown
        Me.Controlador.txtvlMetaDeducao_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtvlMetaDeducao_KeyPress(ByRef KeyAscii As Short) Handles txtvlMetaDeducao.KeyPress
        Me.Controlador.txtvlMetaDeducao_KeyPress(KeyAscii)
    End Sub
    Private Sub txtvlMetaDeducao_Leave() Handles txtvlMetaDeducao.Leave
        Me.Controlador.txtvlMetaDeducao_Leave()
    End Sub
    Private Sub txtVlReceita_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlReceita.KeyDown
        Me.Controlador.txtVlReceita_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtVlReceita_KeyPress(ByRef KeyAscii As Short) Handles txtVlReceita.KeyPress
        Me.Controlador.txtVlReceita_KeyPress(KeyAscii)
    End Sub
    ''' <summary>
    ''' Each value text box sends its KeyDown, KeyPress and Leave to the controller. The Leave
    ''' handlers let the controller check or process a field once focus moves away.
    ''' </summary>
    Private Sub txtVlReceita_Leave() Handles txtVlReceita.Leave
        Me.Controlador.txtVlReceita_Leave()
    End Sub
End Class
