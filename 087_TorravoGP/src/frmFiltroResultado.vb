''' <summary>
''' Acts only as the view for a clrFiltroResultado controller: it hands the controller references to
''' its controls and forwards each UI event to the controller method of the same name. The
''' controller is built lazily through Controlador, so every handler below shares one instance bound
''' to this form. Data and behavior for filtering and the result grid live in the controller, not
''' here.
''' </summary>
Public Class frmFiltroResultado
    'Me pertence e controla a View (form em questão)
    Implements SULibrary.ISUFormControlado(Of clrFiltroResultado)

    ''' <summary>
    ''' Backing field for Controlador; stays Nothing until the first event or caller reads that
    ''' property.
    ''' </summary>
    Private glfControlador As clrFiltroResultado
    Public ReadOnly Property Controlador As clrFiltroResultado Implements SULibrary.ISUFormControlado(Of clrFiltroResultado).Controlador
        Get
            ' Lazy creation: the first access builds and binds the controller, and later accesses
            ' reuse that same object.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrFiltroResultado Implements SULibrary.ISUFormControlado(Of clrFiltroResultado).CriaAssociaControlador
        ' Passes this form plus references to its designer-created controls, so the controller
        ' reads and changes the very controls shown on screen; a control left out of this list is
        ' never set in the controller.
        Return New clrFiltroResultado(Me) With {.sbbButtonBar = Me.sbbButtonBar,
        .cmdCancelaProcesso = Me.cmdCancelaProcesso,
        .mskFiltro = Me.mskFiltro,
        .pnlAviso = Me.pnlAviso,
        .opMatricula = Me.opMatricula,
        .opFiltro = Me.opFiltro,
        .trgFuncionario = Me.trgFuncionario,
        .trgFiltroResultado = Me.trgFiltroResultado,
        .opFiltroCalculo = Me.opFiltroCalculo,
        .txtCdMatricula = Me.txtCdMatricula,
        .txtNmFuncionario = Me.txtNmFuncionario,
        .mskSqContrato = Me.mskSqContrato,
        .chkAtualizaTodos = Me.chkAtualizaTodos}
    End Function

    ''' <summary>
    ''' The button bar's generic event carries an event name string, which the controller
    ''' interprets.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub
    Private Sub mskFiltro_ButtonClick() Handles mskFiltro.ButtonClick
        Controlador.mskFiltro_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub mskFiltro_Leave() Handles mskFiltro.Leave
        Controlador.mskFiltro_Leave()
    End Sub
    Private Sub opFiltro_Click() Handles opFiltro.Click
        Controlador.opFiltro_Click()
    End Sub
    Private Sub opFiltroCalculo_click() Handles opFiltroCalculo.Click
        Controlador.opFiltroCalculo_click()
    End Sub
    Private Sub opMatricula_click() Handles opMatricula.Click
        Controlador.opMatricula_click()
    End Sub
    ''' <summary>
    ''' Both grid events are delegated alike: edits to a cell and clicks on a cell's button go to
    ''' separate controller methods.
    ''' </summary>
    Private Sub trgFiltroResultado_CellChange() Handles trgFiltroResultado.CellChange
        Controlador.trgFiltroResultado_CellChange()
    End Sub
    Private Sub trgFiltroResultado_ButtonClick() Handles trgFiltroResultado.ButtonClick
        Controlador.trgFiltroResultado_ButtonClick()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
