' A form that owns the controls and hands every event to a clrPessoaDuplicada controller, which
' does all the work. The controller is built on first use through the Controlador property and
' receives the form plus references to its grids, labels, option buttons, search box, panel and
' button bar. Each handler just calls the controller member of the same name with the same
' arguments, so the controller holds both the state and the logic.
Imports SULibrary

Public Class frmPessoaDuplicada
    Implements ISUFormControlado(Of clrPessoaDuplicada)

    ''' <summary>
    ''' Stays Nothing until the first read of Controlador, then holds that single controller for the
    ''' life of the form.
    ''' </summary>
    Private glfControlador As clrPessoaDuplicada

    Public ReadOnly Property Controlador As clrPessoaDuplicada Implements ISUFormControlado(Of clrPessoaDuplicada).Controlador
        Get
            ' Lazy creation means the first event that fires builds the controller. Calling
            ' CriaAssociaControlador directly returns a fresh instance that is not stored here.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPessoaDuplicada Implements ISUFormControlado(Of clrPessoaDuplicada).CriaAssociaControlador
        ' The initializer copies the control references as they are at that moment, so the form's
        ' controls must already be created before the first access, or the controller receives
        ' Nothing.
        Return New clrPessoaDuplicada(Me) With {.trgDuplo = Me.trgDuplo, .lblFuncionario = Me.lblFuncionario, .lstDadosPessoa = Me.lstDadosPessoa, .trgFuncionario = Me.trgFuncionario, .trgDependenteDE = Me.trgDependenteDE, .trgDependentes = Me.trgDependentes, .lblTotal = Me.lblTotal, .pnlAviso = Me.pnlAviso, .optNome = Me.optNome, .optCodigo = Me.optCodigo, .optDependente = Me.optDependente, .trgPessoa = Me.trgPessoa, .sbbButtonBar = Me.sbbButtonBar, .txtPesquisa = Me.txtPesquisa, .optTodos = Me.optTodos, .Frame3D1 = Me.Frame3D1, .lblDependentes = Me.lblDependentes}
    End Function

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef, so a value the controller writes to it flows back to this handler's caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub optCodigo_Click() Handles optCodigo.Click
        Me.Controlador.optCodigo_Click()
    End Sub
    Private Sub optDependente_Click() Handles optDependente.Click
        Me.Controlador.optDependente_Click()
    End Sub
    Private Sub optNome_Click() Handles optNome.Click
        Me.Controlador.optNome_Click()
    End Sub
    Private Sub optTodos_Click() Handles optTodos.Click
        Me.Controlador.optTodos_Click()
    End Sub
    Private Sub trgDependenteDE_DblClick() Handles trgDependenteDE.DblClick
        Me.Controlador.trgDependenteDE_DblClick()
    End Sub
    Private Sub trgDependentes_DblClick() Handles trgDependentes.DblClick
        Me.Controlador.trgDependentes_DblClick()
    End Sub
    Private Sub trgDuplo_ClickExt(Row As Integer, Col As Short, Botao As Short) Handles trgDuplo.ClickExt
        Me.Controlador.trgDuplo_ClickExt(Row, Col, Botao)
    End Sub
    ''' <summary>
    ''' FgColor, BgColor and FontStyle are ByRef, so whatever the controller assigns for each cell
    ''' goes back to the grid for drawing.
    ''' </summary>
    Private Sub trgDuplo_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgDuplo.FetchAttributes
        Me.Controlador.trgDuplo_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub
    Private Sub trgDuplo_Leave() Handles trgDuplo.Leave
        Me.Controlador.trgDuplo_Leave()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift pass by reference, so changes the controller makes reach the grid's key
    ''' handling.
    ''' </summary>
    Private Sub trgPessoa_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgPessoa.KeyDown
        Me.Controlador.trgPessoa_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtPesquisa_Leave() Handles txtPesquisa.Leave
        Me.Controlador.txtPesquisa_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
