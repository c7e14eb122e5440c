' Connects this form's controls to a clrPortalAtualizaCadastroStatus controller and forwards each
' handled event to the controller method of the same name. The controller is built on first access
' to Controlador and is given the form, grid, situation combo, name text box and button bar. Every
' handler then shares that one instance.
Partial Public Class frmPortalAtualizaCadastroStatus
    Implements SULibrary.ISUFormControlado(Of clrPortalAtualizaCadastroStatus)

#Region " Windows Form Designer generated code "

    Private glfControlador As clrPortalAtualizaCadastroStatus
    ReadOnly Property Controlador As clrPortalAtualizaCadastroStatus Implements SULibrary.ISUFormControlado(Of clrPortalAtualizaCadastroStatus).Controlador
        Get
            ' The first event or property read creates the controller, and later reads reuse the
            ' cached instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPortalAtualizaCadastroStatus Implements SULibrary.ISUFormControlado(Of clrPortalAtualizaCadastroStatus).CriaAssociaControlador
        ' The constructor receives only the form, and the object initializer assigns the control
        ' references after the constructor has run.
        Dim objControlador As New clrPortalAtualizaCadastroStatus(Me) With {
            .trgGrade = trgGrade,
            .cboSituacao = Me.cboSituacao,
            .txtnmPessoa = Me.txtnmPessoa,
            .sbbButtonBar = Me.sbbButtonBar
        }
        Return objControlador
    End Function

    Private Sub cboSituacao_Click() Handles cboSituacao.Click
        Controlador.cboSituacao_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub glfGrid_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String)
        ' Because Value is ByRef, any tooltip text the controller sets is returned to the caller.
        Controlador.glfGrid_FetchToolTip(Row, Col, ColumnName, ColumnText, Value)
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub trgGrade_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgGrade.ClickOnPoint
        ' Because Cancel is ByRef, the controller's decision to cancel the click flows back to the
        ' grid.
        Controlador.trgGrade_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub
    Private Sub trgGrade_DblClick() Handles trgGrade.DblClick
        Controlador.trgGrade_DblClick()
    End Sub
    Private Sub txtnmPessoa_Change() Handles txtnmPessoa.Change
        Controlador.txtnmPessoa_Change()
    End Sub
    Private Sub txtnmPessoa_ButtonClick() Handles txtnmPessoa.ButtonClick
        Controlador.txtnmPessoa_ButtonClick()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        'Required for Windows Form Designer support
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
#End Region

End Class
