' Forwards every form, grid, mask and button-bar event to a clrFichaFinanceiraPlanoSaude
' controller, which does all the work. The controller is built on first use of Controlador and is
' given the form plus references to its controls, so the screen's state lives in those shared
' control instances. No handler here holds logic; each calls the controller method of the same
' name. By-reference event arguments are passed straight through, so any change the controller
' makes reaches the event source.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.ComponentModel

Public Class frmFichaFinanceiraPlanoSaude
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrFichaFinanceiraPlanoSaude)

    ''' <summary>
    ''' Cached controller. It stays Nothing until the Controlador getter first runs, and after that
    ''' every handler reuses the same instance.
    ''' </summary>
    Private glfControlador As clrFichaFinanceiraPlanoSaude

    ''' <summary>
    ''' Only designer setup happens during construction, so no controller exists when New returns.
    ''' InitializeComponents raises the base ObjectIsInitializing flag just for the duration of
    ''' InitializeComponent, so base-class code can tell designer setup apart from later activity.
    ''' </summary>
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

    Public ReadOnly Property Controlador() As clrFichaFinanceiraPlanoSaude Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrFichaFinanceiraPlanoSaude).Controlador
        Get
            ' Whichever event reaches Controlador first creates the controller, and all later
            ' calls get the cached one.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrFichaFinanceiraPlanoSaude Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrFichaFinanceiraPlanoSaude).CriaAssociaControlador
        ' Control references are copied once into the new controller. This must therefore run
        ' after InitializeComponent has assigned the controls. A control replaced later would not
        ' be seen by the controller.
        Return New clrFichaFinanceiraPlanoSaude(Me) With {
            .trgFicha = trgFicha,
            .mskcdOperadora = mskcdOperadora,
            .cmdMesAnterior = cmdMesAnterior,
            .mskMesAno = mskMesAno,
            .txtCdMatricula = txtCdMatricula,
            .cmdMesProximo = cmdMesProximo,
            .mskSqContrato = mskSqContrato,
            .sbbButtonBar = sbbButtonBar,
            .txtNmFuncionario = txtNmFuncionario,
            .lblVerbaBaseFunc = lblVerbaBaseFunc,
            .lblVerbaDifFunc = lblVerbaDifFunc,
            .lblVerbaFaixaPart = lblVerbaFaixaPart,
            .lblVerbaInscricao = lblVerbaInscricao,
            .lblvlEmpresa = lblvlEmpresa,
            .lblvlFuncionario = lblvlFuncionario,
            .lblvlInscricao = lblvlInscricao,
            .lblTotalEmpresa = lblTotalEmpresa,
            .lblTotalFuncionario = lblTotalFuncionario,
            .lblTotalInscricao = lblTotalInscricao,
            .lblDataPagamento = lblDataPagamento,
            .Label10 = Label10
        }
    End Function

#Region "Controles Escondidos"

    ''' <summary>
    ''' Each handler in this region only calls the controller method of the same name.
    ''' </summary>
    Private Sub cmdMesAnterior_Click() Handles cmdMesAnterior.Click
        Controlador.cmdMesAnterior_Click()
    End Sub

    Private Sub cmdMesProximo_Click() Handles cmdMesProximo.Click
        Controlador.cmdMesProximo_Click()
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdOperadora_ButtonClick() Handles mskcdOperadora.ButtonClick
        Controlador.mskcdOperadora_ButtonClick()
    End Sub

    Private Sub mskcdOperadora_Leave() Handles mskcdOperadora.Leave
        Controlador.mskcdOperadora_Leave()
    End Sub

    Private Sub mskMesAno_ButtonClick() Handles mskMesAno.ButtonClick
        Controlador.mskMesAno_ButtonClick()
    End Sub

    Private Sub mskMesAno_Enter() Handles mskMesAno.Enter
        Controlador.mskMesAno_Enter()
    End Sub

    Private Sub mskMesAno_Leave() Handles mskMesAno.Leave
        Controlador.mskMesAno_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    ''' <summary>
    ''' The button bar's event name is handed over unchanged, so the controller decides what each
    ''' extra button does.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub trgFicha_Click() Handles trgFicha.Click
        Controlador.trgFicha_Click()
    End Sub

    Private Sub trgFicha_ButtonClick() Handles trgFicha.ButtonClick
        Controlador.trgFicha_ButtonClick()
    End Sub

    Private Sub trgFicha_ColumnChange() Handles trgFicha.ColumnChange
        Controlador.trgFicha_ColumnChange()
    End Sub

    Private Sub trgFicha_RowDelete(ByVal Row As Integer) Handles trgFicha.RowDelete
        Controlador.trgFicha_RowDelete(Row)
    End Sub

    Private Sub trgFicha_RowInsert(ByVal Row As Integer) Handles trgFicha.RowInsert
        Controlador.trgFicha_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef in both signatures, so any value the controller assigns flows back to the
    ''' grid.
    ''' </summary>
    Private Sub trgFicha_keyPress(ByRef KeyAscii As Short) Handles trgFicha.KeyPress
        Controlador.trgFicha_keyPress(KeyAscii)
    End Sub

    Private Sub trgFicha_Leave() Handles trgFicha.Leave
        Controlador.trgFicha_Leave()
    End Sub

    ''' <summary>
    ''' All four arguments are ByRef, so settings the controller makes to Cancel, Proxima, lin or
    ''' Col are visible to the grid that raised the event.
    ''' </summary>
    Private Sub trgFicha_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgFicha.CellWillChange
        Controlador.trgFicha_CellWillChange(lin, Col, Proxima, Cancel)
    End Sub

#End Region

    ''' <summary>
    ''' The Limpa handler sits outside the region but forwards in the same way.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' The ByRef value is handed through, so anything the controller sets is seen by the code that
    ''' raised Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef value As Short) Handles MyBase.Unload
        Controlador.Form_Unload(value)
    End Sub

End Class
