''' <summary>
''' A screen whose event handlers all pass straight to a clrConcursoClassificacao controller, with
''' the form itself holding no other logic. The controller is created on first use of the
''' Controlador property and is given the form plus its type combo, classified-candidates grid,
''' label, three masked fields and button bar. On load, the controller's own load runs first; then
''' the grid's margins to the form edges are measured, MaximizaForm is called, and the grid is
''' stretched so those margins stay the same.
''' </summary>
Public Class frmConcursoClassificacao
    Implements SULibrary.ISUFormControlado(Of clrConcursoClassificacao)

#Region "Controlador"
    Private glfControlador As clrConcursoClassificacao

    Public Shadows ReadOnly Property Controlador() As clrConcursoClassificacao Implements SULibrary.ISUFormControlado(Of clrConcursoClassificacao).Controlador
        Get
            ' The controller is built lazily by whichever handler first reads this property, and
            ' that one instance is kept for the form's lifetime.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrConcursoClassificacao Implements SULibrary.ISUFormControlado(Of clrConcursoClassificacao).CriaAssociaControlador
        ' Control references are copied once, at creation, so the controller sees the controls
        ' that exist at that moment.
        Dim lclControlador As New clrConcursoClassificacao(Me)

        lclControlador.cboTipo = cboTipo
        lclControlador.trgClassificados = trgClassificados
        lclControlador.lblTipo = lblTipo
        lclControlador.mskConcurso = mskConcurso
        lclControlador.mskCargo = mskCargo
        lclControlador.mskFuncao = mskFuncao
        lclControlador.sbbButtonBar = sbbButtonBar

        ' Assigning to the function name sets the return value.
        CriaAssociaControlador = lclControlador
    End Function
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cboTipo_Leave() Handles cboTipo.Leave
        Controlador.cboTipo_Leave()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' The controller's load logic runs before any resizing below.
        Call Controlador.Form_Load()

        Dim sngEspacoDeltaW As Single
        Dim sngEspacoDeltaH As Single


        ' Sums the left gap and the right gap, e.g. Left 10, form Width 800, grid Width 700 gives
        ' 10 + (800 - 710) = 100.
        sngEspacoDeltaW = trgClassificados.Left + (Me.Width - (trgClassificados.Left + trgClassificados.Width))
        sngEspacoDeltaH = trgClassificados.Top + (Me.Height - (trgClassificados.Top + trgClassificados.Height))

        ' Margins are measured before this call so the grid can be refitted to the form's size
        ' afterward.
        Call MaximizaForm(Me)

        ' With the 100 margin above and a new form Width of 1200, the grid becomes 1100 wide.
        trgClassificados.Width = Me.Width - sngEspacoDeltaW
        trgClassificados.Height = Me.Height - sngEspacoDeltaH
    End Sub

    Private Sub mskFuncao_Enter() Handles mskFuncao.Enter
        Controlador.mskFuncao_Enter()
    End Sub

    Private Sub mskFuncao_Leave() Handles mskFuncao.Leave
        Controlador.mskFuncao_Leave()
    End Sub

    Private Sub mskFuncao_ButtonClick() Handles mskFuncao.ButtonClick
        Controlador.mskFuncao_ButtonClick()
    End Sub

    Private Sub mskCargo_ButtonClick() Handles mskCargo.ButtonClick
        Controlador.mskCargo_ButtonClick()
    End Sub

    Private Sub mskCargo_Enter() Handles mskCargo.Enter
        Controlador.mskCargo_Enter()
    End Sub

    Private Sub mskCargo_Leave() Handles mskCargo.Leave
        Controlador.mskCargo_Leave()
    End Sub

    Private Sub mskConcurso_ButtonClick() Handles mskConcurso.ButtonClick
        Controlador.mskConcurso_ButtonClick()
    End Sub

    Private Sub mskConcurso_Leave() Handles mskConcurso.Leave
        Controlador.mskConcurso_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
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

    Private Sub trgClassificados_ButtonClick() Handles trgClassificados.ButtonClick
        Controlador.trgClassificados_ButtonClick()
    End Sub

    ''' <summary>
    ''' The row index is passed on unchanged.
    ''' </summary>
    Private Sub trgClassificados_RowDelete(ByVal Row As Integer) Handles trgClassificados.RowDelete
        Controlador.trgClassificados_RowDelete(Row)
    End Sub

    Private Sub trgClassificados_RowInsert(ByVal Row As Integer) Handles trgClassificados.RowInsert
        Controlador.trgClassificados_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' Paint is delegated too, so the controller's handler runs on every repaint.
    ''' </summary>
    Private Sub frmConcursoClassificacao_Paint() Handles MyBase.Paint
        Controlador.frmConcursoClassificacao_Paint()
    End Sub

    Private Sub trgClassificados_RowChange() Handles trgClassificados.RowChange
        Controlador.trgClassificados_RowChange()
    End Sub

End Class
