' A Windows Forms screen that hands all of its behaviour to a clrExtContribEmissao controller. The
' controller is built on first access to Controlador, given this form plus references to its
' interactive controls, and then cached for the form's lifetime. Every handler below forwards its
' call to the like-named controller method, passing its arguments through as received. Screen
' logic therefore lives in the controller rather than here.
Imports System.Windows.Forms
Imports SULibrary

Public Class frmExtContribEmissao
    Inherits frmBase
    Implements ISUFormControlado(Of clrExtContribEmissao)

#Region "Controlador"

    Public Shadows ReadOnly Property Controlador As clrExtContribEmissao Implements ISUFormControlado(Of clrExtContribEmissao).Controlador
        Get

            ' The first read creates and stores the controller, and later reads return that same
            ' instance, so any state it keeps carries over from one event to the next.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador

        End Get
    End Property

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read.
    ''' </summary>
    Dim glfControlador As clrExtContribEmissao

    Public Function CriaAssociaControlador() As clrExtContribEmissao Implements ISUFormControlado(Of clrExtContribEmissao).CriaAssociaControlador
        Dim lclControlador As New clrExtContribEmissao(Me)

        ' The controller gets the form's own control instances, not copies, so its changes show
        ' directly on screen.
        With lclControlador
            .chkDependente = chkDependente
            .lstSelecao = lstSelecao
            .chkTodos = chkTodos
            .mskcdFundoPrevidencia = mskcdFundoPrevidencia
            .sbbButtonBar = sbbButtonBar
            .cmdCancelaProcesso = cmdCancelaProcesso
            .pnlAviso = pnlAviso
            .mskDtMov = mskDtMov
        End With

        Return lclControlador
    End Function

#End Region

#Region "Handlers"

    Private Sub chkDependente_Leave() Handles chkDependente.Leave
        Me.Controlador.chkDependente_Leave()
    End Sub

    Private Sub lstSelecao_DblClick() Handles lstSelecao.DblClick
        Me.Controlador.lstSelecao_DblClick()
    End Sub

    Private Sub lstSelecao_Leave() Handles lstSelecao.Leave
        Me.Controlador.lstSelecao_Leave()
    End Sub

    Private Sub mskcdFundoPrevidencia_ButtonClick() Handles mskcdFundoPrevidencia.ButtonClick
        Me.Controlador.mskcdFundoPrevidencia_ButtonClick()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so a change the controller makes reaches the event source only
    ''' if the controller's parameters are ByRef too.
    ''' </summary>
    Private Sub mskcdFundoPrevidencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdFundoPrevidencia.KeyDown
        Me.Controlador.mskcdFundoPrevidencia_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskcdFundoPrevidencia_Leave() Handles mskcdFundoPrevidencia.Leave
        Me.Controlador.mskcdFundoPrevidencia_Leave()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Me.Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Me.Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef so that the controller can set it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
