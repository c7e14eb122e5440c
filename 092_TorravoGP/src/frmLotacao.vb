' Serves as a thin shell in which every event handler passes its arguments unchanged to a
' clrLotacao controller, which holds the screen's behaviour. The controller is built lazily the
' first time Controlador is read, and glfControlador then keeps that one instance for the rest of
' the form's life. When it is created, the controller receives references to the form's controls.
' It therefore has to be created after those controls exist.
Imports SULibrary

Public Class frmLotacao
    Inherits Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrLotacao)

    'Esta propriedade mantém o Controlador do Formulário
    Private glfControlador As clrLotacao
    ''' <summary>
    ''' Every handler reads the controller through this property rather than through the field, so
    ''' the controller is always created before its first forwarded call.
    ''' </summary>
    Public ReadOnly Property Controlador As clrLotacao Implements ISUFormControlado(Of clrLotacao).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    'Esta função cria e associa um controlador ao formulario
    Public Function CriaAssociaControlador() As clrLotacao Implements ISUFormControlado(Of clrLotacao).CriaAssociaControlador
        ' The object initializer copies the current control references into the controller. If
        ' this ran before the controls were created, the controller would receive Nothing for
        ' them. Calling this function directly, outside Controlador, produces a second controller
        ' that is not cached in glfControlador.
        Return New clrLotacao(Me) With {.mskcdOrganograma = Me.mskcdOrganograma, .sbbButtonBar = Me.sbbButtonBar, .trgLotacao = Me.trgLotacao, .lstLotacao = Me.lstLotacao, .txtcdLotacao = Me.txtcdLotacao, .mskcdnivel = Me.mskcdnivel, .chkPrincipal = Me.chkPrincipal, .mskdtRef = Me.mskdtRef, .OptLocTrab = Me.OptLocTrab, .chkIncluirDemitidos = Me.chkIncluirDemitidos, .cboConsultaLocal = Me.cboConsultaLocal, .optLocContabil = Me.optLocContabil, .lblIndicadorFuncional = Me.lblIndicadorFuncional, .Label3_000 = Me.Label3_000, .Label3_002 = Me.Label3_002}
    End Function

    ''' <summary>
    ''' Button-bar events that have no dedicated handler arrive here, identified only by the text in
    ''' parEvento, which goes to the controller unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' Value is ByRef, so tooltip text written by the controller can reach the grid, provided the
    ''' controller also takes the parameter by reference.
    ''' </summary>
    Private Sub TrgLotacao_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgLotacao.FetchToolTip
        Me.Controlador.TrgLotacao_FetchToolTip(Row, col, ColumnText, Value)
    End Sub

    Private Sub txtcdLotacao_ButtonClick() Handles txtcdLotacao.ButtonClick
        Me.Controlador.txtcdLotacao_ButtonClick()
    End Sub

    Private Sub mskcdnivel_ButtonClick() Handles mskcdnivel.ButtonClick
        Me.Controlador.mskcdnivel_ButtonClick()
    End Sub

    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Me.Controlador.mskcdOrganograma_ButtonClick()
    End Sub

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


    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller writes to it can reach the caller when the
    ''' controller takes it by reference.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub


    Private Sub mskCdNivel_Enter() Handles mskcdnivel.Enter
        Me.Controlador.mskCdNivel_Enter()
    End Sub


    Private Sub mskCdNivel_Leave() Handles mskcdnivel.Leave
        Me.Controlador.mskCdNivel_Leave()
    End Sub

    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave
        Me.Controlador.mskcdOrganograma_Leave()
    End Sub

    Private Sub mskdtRef_Change() Handles mskdtRef.Change
        Me.Controlador.mskdtRef_Change()
    End Sub

    Private Sub optLocContabil_Leave() Handles optLocContabil.Leave
        Me.Controlador.optLocContabil_Leave()
    End Sub


    Private Sub OptLocTrab_Leave() Handles OptLocTrab.Leave
        Me.Controlador.OptLocTrab_Leave()
    End Sub

    Private Sub TrgLotacao_Click() Handles trgLotacao.Click
        Me.Controlador.TrgLotacao_Click()
    End Sub

    Private Sub trgLotacao_ButtonClick() Handles trgLotacao.ButtonClick
        Me.Controlador.trgLotacao_ButtonClick()
    End Sub


    ''' <summary>
    ''' The grid's row index goes to the controller as is, and the controller is left to interpret
    ''' it.
    ''' </summary>
    Private Sub trgLotacao_RowInsert(ByVal Row As Integer) Handles trgLotacao.RowInsert
        Me.Controlador.trgLotacao_RowInsert(Row)
    End Sub


    Private Sub trgLotacao_RowDelete(ByVal Row As Integer) Handles trgLotacao.RowDelete
        Me.Controlador.trgLotacao_RowDelete(Row)
    End Sub


    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can change the key or suppress it before the grid
    ''' receives it.
    ''' </summary>
    Private Sub trgLotacao_KeyPress(ByRef KeyAscii As Short) Handles trgLotacao.KeyPress
        Me.Controlador.trgLotacao_KeyPress(KeyAscii)
    End Sub


    ''' <summary>
    ''' KeyCode and Shift are both forwarded by reference, so the controller can alter them before
    ''' the key is handled.
    ''' </summary>
    Private Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtcdLotacao.KeyDown
        Me.Controlador.txtCdLotacao_KeyDown(KeyCode, Shift)
    End Sub


    Private Sub txtCdLotacao_KeyPress(ByRef KeyAscii As Short) Handles txtcdLotacao.KeyPress
        Me.Controlador.txtCdLotacao_KeyPress(KeyAscii)
    End Sub


    Private Sub txtCdLotacao_Leave() Handles txtcdLotacao.Leave
        Me.Controlador.txtCdLotacao_Leave()
    End Sub

    Private Sub trgLotacao_CellChange() Handles trgLotacao.CellChange
        Me.Controlador.trgLotacao_CellChange()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
