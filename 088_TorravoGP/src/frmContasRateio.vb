''' <summary>
''' A form that routes each control event to a clrContasRateio controller, which holds the actual
''' behavior. The controller is created on first use and receives references to the integration-type
''' field, the button bar and the grid, so every handler below only forwards the call and any
''' arguments.
''' </summary>
Public Class frmContasRateio
    Implements SULibrary.ISUFormControlado(Of clrContasRateio)

    Private glfControlador As clrContasRateio
    Public Property Controlador As clrContasRateio Implements SULibrary.ISUFormControlado(Of clrContasRateio).Controlador
        Get
            ' Lazy creation means the first event or property read builds the controller, and
            ' later calls reuse that same instance.
            If Me.glfControlador Is Nothing Then
                Me.glfControlador = Me.CriaAssociaControlador
            End If
            Return glfControlador
        End Get
        Private Set(value As clrContasRateio)
            Me.glfControlador = value
        End Set
    End Property

    Public Function CriaAssociaControlador() As clrContasRateio Implements ISUFormControlado(Of clrContasRateio).CriaAssociaControlador
        ' The controls are handed over at creation, so InitializeComponent must have run first, or
        ' these fields would still be Nothing.
        Return New clrContasRateio(Me) With {.mskcdtipointegracao = mskcdtipointegracao, .sbbButtonBar = sbbButtonBar, .tgrnrCampo = tgrnrCampo}
    End Function

    Private Sub mskcdtipointegracao_ButtonClick() Handles mskcdtipointegracao.ButtonClick
        Controlador.mskcdtipointegracao_ButtonClick()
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdtipointegracao_Leave() Handles mskcdtipointegracao.Leave
        Controlador.mskcdtipointegracao_Leave()
    End Sub

    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed through unchanged for the controller to interpret.
    ''' </summary>
    Private Sub tgrnrCampo_RowDelete(Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub

    Private Sub tgrnrCampo_RowInsert(Row As Integer) Handles tgrnrCampo.RowInsert
        Controlador.tgrnrCampo_RowInsert(Row)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
