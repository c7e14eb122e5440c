' Ties this access-control form to its controller and routes every user action through it. The
' form keeps no logic of its own: each combo, button-bar and grid event handler forwards its
' arguments to the matching method on the controller. The controller is created on first use and
' cached. It is given direct references to the grid, both combos and the button bar so it can read
' and update them.
Option Strict Off
Option Explicit On
Partial Public Class frmPortalControleAcesso
    Implements SULibrary.ISUFormControlado(Of clrPortalControleAcesso)

    'Descrição: Cria uma Propriedade para o Controlador associado a este formulário
    Private glfControlador As Torravo.GP.clrPortalControleAcesso

    Public ReadOnly Property Controlador() As clrPortalControleAcesso Implements SULibrary.ISUFormControlado(Of clrPortalControleAcesso).Controlador
        Get
            ' The first access builds and caches the controller, so all later handlers share one
            ' instance and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPortalControleAcesso Implements SULibrary.ISUFormControlado(Of clrPortalControleAcesso).CriaAssociaControlador
        ' The controller gets the form itself, then the controls it drives, before any forwarded
        ' event can reach it.
        Dim lcrPortalControleAcesso As New clrPortalControleAcesso(Me)
        With lcrPortalControleAcesso
            .trgGrade = trgGrade
            .cboFiltroSituacao = cboFiltroSituacao
            .sbbButtonBar = sbbButtonBar
            .cboAlterarSituacao = cboAlterarSituacao
        End With
        ' Nothing is cached here, so calling this directly instead of through Controlador would
        ' create a second, separate controller.
        CriaAssociaControlador = lcrPortalControleAcesso
    End Function

    Private Sub cboFiltroSituacao_Click() Handles cboFiltroSituacao.Click
        Controlador.cboFiltroSituacao_Click()
    End Sub

    Private Sub cboAlterarSituacao_Click() Handles cboAlterarSituacao.Click
        Controlador.cboAlterarSituacao_Click()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so the controller can cancel the grid click.
    ''' </summary>
    Private Sub trgGrade_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgGrade.ClickOnPoint
        Controlador.trgGrade_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub

    ''' <summary>
    ''' The colors and font style the controller sets flow back to the grid for this cell.
    ''' </summary>
    Private Sub trgGrade_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgGrade.FetchAttributes
        Controlador.trgGrade_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    ''' <summary>
    ''' The controller supplies the tooltip text through Value.
    ''' </summary>
    Private Sub trgGrade_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgGrade.FetchToolTip
        Controlador.trgGrade_FetchToolTip(Row, Col, ColumnText, Value)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
