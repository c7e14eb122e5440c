' Connects a separation-mapping screen's grid and button bar to a controller object that holds all
' the screen's logic. Every handler in the form only forwards its arguments to the controller
' method of the same name. The controller is created once, on first use, and the same instance
' serves all later calls.
Imports SULibrary

Public Class frmDeParaDesligamentoHomologNet
    Implements ISUFormControlado(Of clrDeParaDesligamentoHomologNet)

    ''' <summary>
    ''' Backing field that stays Nothing until the Controlador property is first read.
    ''' </summary>
    Private glfControlador As clrDeParaDesligamentoHomologNet
    Public ReadOnly Property Controlador() As clrDeParaDesligamentoHomologNet Implements ISUFormControlado(Of clrDeParaDesligamentoHomologNet).Controlador
        Get
            ' Lazy creation means the first forwarded event builds the controller, so every
            ' handler after it works with the same instance and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDeParaDesligamentoHomologNet Implements ISUFormControlado(Of clrDeParaDesligamentoHomologNet).CriaAssociaControlador
        ' The controller receives the form itself plus direct references to its grid and button
        ' bar, so it works on these controls rather than on copies.
        Return New clrDeParaDesligamentoHomologNet(Me) With _
                           {
                                   .GrdDeParaDesligamento = GrdDeParaDesligamento,
                                   .sbbButtonBar = sbbButtonBar
                           }
    End Function

#Region "Métodos"

#Region "[Grid]"

    Private Sub GrdDeParaDesligamento_FetchToolTip(Row As Integer, col As Short, ColumnText As String, ByRef Value As String) Handles GrdDeParaDesligamento.FetchToolTip
        ' Value is passed by reference, so tooltip text set by the controller flows back to the
        ' grid.
        Controlador.GrdDeParaDesligamento_FetchToolTip(Row, col, ColumnText, Value)
    End Sub
#End Region

#Region "sbbButtonBar"

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
#End Region

#Region "Form"

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        ' Cancel is passed by reference, so a value the controller sets here reaches the caller of
        ' Form_Unload.
        Controlador.Form_Unload(Cancel)
    End Sub
#End Region

#End Region

#Region "Programação"

#Region "GrdDeParaDesligamento"

    Private Sub GrdDeParaDesligamento_Click() Handles GrdDeParaDesligamento.Click
        Controlador.GrdDeParaDesligamento_Click()
    End Sub

    Private Sub GrdDeParaDesligamento_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean) Handles GrdDeParaDesligamento.ClickOnPoint
        ' Cancel is passed by reference, so the controller can set it and the grid receives the
        ' result.
        Controlador.GrdDeParaDesligamento_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub

    Private Sub GrdDeParaDesligamento_Leave() Handles GrdDeParaDesligamento.Leave
        Controlador.GrdDeParaDesligamento_Leave()
    End Sub

#End Region

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
