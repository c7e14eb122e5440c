' A form that hands all of its behaviour to a clrCargoEvento controller. The controller is created
' on first access to Controlador and receives the form along with its buttons, masked box, text
' box, button bar and grid. Each event handler below only forwards to the controller method of the
' same name. The only logic the form runs itself is sizing its width to the screen before the
' controller's load handling.
Imports SULibrary

#Region "Eventos do formulário"
Partial Public Class frmCargoEvento
    Inherits frmBase
    Implements ISUFormControlado(Of clrCargoEvento)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until first read, so one controller is built
    ''' per form instance.
    ''' </summary>
    Private glfControlador As clrCargoEvento

    ''' <summary>
    ''' Win32 call: index 0 returns the primary screen width in pixels.
    ''' </summary>
    Private Declare Function GetSystemMetrics Lib "User32" (ByVal nIndex As Short) As Short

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

    Public ReadOnly Property Controlador As clrCargoEvento Implements ISUFormControlado(Of clrCargoEvento).Controlador
        Get
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrCargoEvento Implements ISUFormControlado(Of clrCargoEvento).CriaAssociaControlador
        ' Control references are copied into the controller here, so a control added to the form
        ' must also be set in this initializer before the controller can use it.
        Return New clrCargoEvento(Me) With {.cmdCargoCadastrado = cmdCargoCadastrado,
               .mskCdCargo = mskCdCargo, .txtcdFuncao = txtcdFuncao, .cmdFuncaoCadastrada = cmdFuncaoCadastrada,
               .sbbButtonBar = sbbButtonBar, .TrgEvento = TrgEvento}
    End Function

    Private Sub cmdCargoCadastrado_Click() Handles cmdCargoCadastrado.Click
        Controlador.cmdCargoCadastrado_Click()
    End Sub
    Private Sub mskCdCargo_ButtonClick() Handles mskCdCargo.ButtonClick
        Controlador.mskCdCargo_ButtonClick()
    End Sub
    Private Sub txtcdFuncao_ButtonClick() Handles txtcdFuncao.ButtonClick
        Controlador.txtcdFuncao_ButtonClick()
    End Sub
    Private Sub cmdFuncaoCadastrada_Click() Handles cmdFuncaoCadastrada.Click
        Controlador.cmdFuncaoCadastrada_Click()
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
    Private Sub Form_Load() Handles MyBase.Load
        Dim lnTela As Integer
        lnTela = GetSystemMetrics(0)

        ' Example: a screen 1024 pixels wide is over 800 and gets 15300; one 800 wide is over 640
        ' and gets 11955; 640 or less gets 9570.
        If lnTela > 800 Then
            Me.Width = 15300
        ElseIf lnTela > 640 Then
            Me.Width = 11955
        Else
            Me.Width = 9570
        End If
        ' Runs after the width is set, so the controller's load logic works with the resized form.
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub
    Private Sub mskCdCargo_Leave() Handles mskCdCargo.Leave
        Controlador.mskCdCargo_Leave()
    End Sub
    Private Sub trgEvento_CellChange() Handles TrgEvento.CellChange
        Controlador.trgEvento_CellChange()
    End Sub
    Private Sub TrgEvento_ButtonClick() Handles TrgEvento.ButtonClick
        Controlador.TrgEvento_ButtonClick()
    End Sub
    ''' <summary>
    ''' The grid's row index is passed to the controller unchanged.
    ''' </summary>
    Private Sub trgEvento_RowInsert(Row As Integer) Handles TrgEvento.RowInsert
        Controlador.trgEvento_RowInsert(Row)
    End Sub
    Private Sub trgEvento_RowDelete(Row As Integer) Handles TrgEvento.RowDelete
        Controlador.trgEvento_RowDelete(Row)
    End Sub
    Private Sub txtcdFuncao_Leave() Handles txtcdFuncao.Leave
        Controlador.txtcdFuncao_Leave()
    End Sub
End Class
#End Region
