''' <summary>
''' A window that relays its load, unload, grid and button-bar events to a single controller object,
''' which does the actual work. The controller is created on first access to Controlador and is then
''' kept for the life of the form. At creation it receives the form and references to its labels,
''' the trgRateioCriticas grid and the button bar. Every handler passes its arguments straight
''' through, so the behaviour lives in the controller.
''' </summary>
Public Class frmAjusteMovimentosDDR2014
    Implements SULibrary.ISUFormControlado(Of clrAjusteMovimentosDDR2014)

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

#Region "Controlador Associado na criação do formulário"

    ''' <summary>
    ''' Stays Nothing until Controlador is first read. After that, the same controller serves every
    ''' event.
    ''' </summary>
    Private glfControlador As clrAjusteMovimentosDDR2014
    Public ReadOnly Property Controlador() As clrAjusteMovimentosDDR2014 _
           Implements SULibrary.ISUFormControlado(Of clrAjusteMovimentosDDR2014).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Copies control references at construction, so it must run after InitializeComponent has
    ''' created them. Calling it directly returns a new controller that is not stored in
    ''' glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrAjusteMovimentosDDR2014 Implements SULibrary.ISUFormControlado(Of clrAjusteMovimentosDDR2014).CriaAssociaControlador
        Return New clrAjusteMovimentosDDR2014(Me) With {.lblUG = Me.lblUG, _
                                                        .lblMovimento = Me.lblMovimento, _
                                                        .lblvlTotal = Me.lblvlTotal, _
                                                        .lblVlTotalImpSaldo = Me.lblVlTotalImpSaldo, _
                                                        .lblTotalImpSaldo = Me.lblTotalImpSaldo, _
                                                        .lblSaldoImpSaldo = Me.lblSaldoImpSaldo, _
                                                        .lblVlSaldoImpSaldo = Me.lblVlSaldoImpSaldo, _
                                                        .trgRateioCriticas = Me.trgRateioCriticas, _
                                                        .sbbButtonBar = Me.sbbButtonBar, _
                                                        .lblTotal = Me.lblTotal, _
                                                        .lblSaldo = Me.lblSaldo}
    End Function

#End Region

#Region "Form Methods"
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel and UnloadMode are passed ByRef, so a value the controller sets, such as a non-zero
    ''' Cancel, reaches the form's unload logic.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub
#End Region

#Region "Rateio Critica"
    Private Sub glfGridRateio_DepoisExcluir(Row As Integer)
        Controlador.glfGridRateio_DepoisExcluir(Row)
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so the controller can reject the cell value by setting it to True.
    ''' </summary>
    Private Sub glfGridRateio_DepoisValidateCell(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean)
        Controlador.glfGridRateio_DepoisValidateCell(Row, Col, ColumnName, Value, Cancel)
    End Sub

    Private Sub glfGridRateio_CellValidate(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean)
        Controlador.glfGridRateio_CellValidate(Row, Col, ColumnName, Value, Cancel)
    End Sub

    Private Sub glfGridRateio_ButtonClick(ColumnName As String)
        Controlador.glfGridRateio_ButtonClick(ColumnName)
    End Sub

    Private Sub glfGridRateio_FetchToolTip(Row As Integer, Col As Short, ColumnName As String, ColumnText As String, ByRef Value As String)
        Controlador.glfGridRateio_FetchToolTip(Row, Col, ColumnName, ColumnText, Value)
    End Sub

#End Region

    ''' <summary>
    ''' Each button-bar event (Exclui, Grava, Limpa) goes to the controller method of the same name.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
End Class
