' Form that forwards its load, grid and button-bar events to a clrAgrupamentoEmpresa controller,
' which holds the actual behaviour. The controller is created on first access of Controlador and
' receives this form together with its grid and button bar. Every handler then works through that
' one shared instance. Parameters passed in through RecebeParametros also go to the same
' controller.
Imports GP.Dominio
Imports GP.Comum

Public Class frmAgrupamentoEmpresa
    Implements SULibrary.ISUFormControlado(Of clrAgrupamentoEmpresa)
    Private glfControlador As clrAgrupamentoEmpresa
    Public ReadOnly Property Controlador() As clrAgrupamentoEmpresa Implements SULibrary.ISUFormControlado(Of clrAgrupamentoEmpresa).Controlador
        Get
            ' The first caller, normally Form_Load, builds the controller, and later calls reuse
            ' that instance, so state the controller keeps persists across events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Public Function CriaAssociaControlador() As clrAgrupamentoEmpresa Implements SULibrary.ISUFormControlado(Of clrAgrupamentoEmpresa).CriaAssociaControlador
        ' The grid and button bar are handed over at construction so the controller can drive them
        ' directly.
        Return New clrAgrupamentoEmpresa(Me) With {.trgGrade = Me.trgGrade, _
                                                   .sbbButtonBar = Me.sbbButtonBar}
    End Function
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Public Function RecebeParametros(ByVal parFiltroPorInscricao As Boolean, ByVal parTCEAgrupamento As String) As String
        Controlador.RecebeParametros(parFiltroPorInscricao, parTCEAgrupamento)

    End Function

    Private Sub glfGrid_AntesExcluirExt(ByVal Row As Integer, ByRef Cancel As Boolean)
        Controlador.glfGrid_AntesExcluirExt(Row, Cancel)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub trgGrade_Click() Handles trgGrade.Click
        Controlador.trgGrade_Click()
    End Sub

    Private Sub trgGrade_ButtonClick() Handles trgGrade.ButtonClick
        Controlador.trgGrade_ButtonClick()
    End Sub

    ''' <summary>
    ''' The ByRef colour and font arguments let the controller set each cell's appearance.
    ''' </summary>
    Private Sub trgGrade_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgGrade.FetchAttributes
        Controlador.trgGrade_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
