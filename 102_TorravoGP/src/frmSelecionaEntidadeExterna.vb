' The form holds no logic of its own: each handled event of chkSomente, sbbButtonBar and
' trgEntidade is forwarded to a clrSelecionaEntidadeExterna controller. The controller is created
' on the first read of Controlador, which gives it the form and the three control references, so
' every handler shares that one instance.
Partial Public Class frmSelecionaEntidadeExterna
    Implements SULibrary.ISUFormControlado(Of clrSelecionaEntidadeExterna)

    'TYPE SUFormControlado(Of clrControlador As clrSelecionaEntidadeExterna)

    Private glfControlador As clrSelecionaEntidadeExterna

    Public ReadOnly Property Controlador As clrSelecionaEntidadeExterna Implements ISUFormControlado(Of clrSelecionaEntidadeExterna).Controlador
        Get
            ' The first read builds the controller and stores it in glfControlador, and later
            ' reads return the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller; only the Controlador property keeps one, so calling this
    ''' directly yields a separate instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSelecionaEntidadeExterna Implements ISUFormControlado(Of clrSelecionaEntidadeExterna).CriaAssociaControlador
        Dim ctrTemp As clrSelecionaEntidadeExterna

        ctrTemp = New clrSelecionaEntidadeExterna(Me)

        With Me

            ' The control references are set here, before the controller is returned to any
            ' handler that uses them.
            ctrTemp.chkSomente = .chkSomente
            ctrTemp.sbbButtonBar = .sbbButtonBar
            ctrTemp.trgEntidade = .trgEntidade

        End With

        Return ctrTemp

    End Function

    Private Sub chkSomente_Click() Handles chkSomente.Click
        Controlador.chkSomente_Click()
    End Sub

    Private Sub chkSomente_Leave() Handles chkSomente.Leave
        Controlador.chkSomente_Leave()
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

    Private Sub trgEntidade_ButtonClick() Handles trgEntidade.ButtonClick
        Controlador.trgEntidade_ButtonClick()
    End Sub

    Private Sub trgEntidade_ColumnChange() Handles trgEntidade.ColumnChange
        Controlador.trgEntidade_ColumnChange()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed to the controller unchanged.
    ''' </summary>
    Private Sub trgEntidade_RowInsert(ByVal Row As Integer) Handles trgEntidade.RowInsert
        Controlador.trgEntidade_RowInsert(Row)
    End Sub

    Private Sub trgEntidade_RowDelete(ByVal Row As Integer) Handles trgEntidade.RowDelete
        Controlador.trgEntidade_RowDelete(Row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
