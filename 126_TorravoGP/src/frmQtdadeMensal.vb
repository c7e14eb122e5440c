' Routes the form's user interface events to a controller object so the form itself holds no
' logic. The controller is built on first access through the Controlador property. It receives the
' form plus its company grid, address checkbox, button bar and discount reference date field.
' Every handler below works against that single shared instance, forwarding its event along with
' the row number or event name where the event supplies one.
Imports Torravo.GP.clrQtdadeMensal
Imports SUControls
Imports SUControls.SUGrid
Imports VBLibrary
Imports System.Windows.Forms
Imports VBLibrary.Events
Imports SULibrary
Imports SUControls.SUGridCommandButtonManyValuesControl
Imports SUControls.SUSelectButtonControl
Partial Public Class frmQtdadeMensal
    Implements ISUFormControlado(Of clrQtdadeMensal)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrQtdadeMensal

    Public ReadOnly Property Controlador() As clrQtdadeMensal Implements ISUFormControlado(Of clrQtdadeMensal).Controlador
        Get
            ' Lazy creation makes every later call reuse the same instance, so state the
            ' controller keeps between events is preserved.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrQtdadeMensal Implements ISUFormControlado(Of clrQtdadeMensal).CriaAssociaControlador
        ' The object initializer hands the controller direct references to the controls it reads
        ' and updates.
        Return New clrQtdadeMensal(Me) With {.trgEmpresa = trgEmpresa, .chkEndereco = chkEndereco, .sbbButtonBar = sbbButtonBar, .mskDtRefDesconto = mskDtRefDesconto}
    End Function

    Private Sub chkEndereco_Click() Handles chkEndereco.Click
        Controlador.chkEndereco_Click()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub trgEmpresa_CellChange() Handles trgEmpresa.CellChange
        Controlador.trgEmpresa_CellChange()
    End Sub

    Private Sub trgEmpresa_Click() Handles trgEmpresa.Click
        Controlador.trgEmpresa_Click()
    End Sub

    Private Sub trgEmpresa_ButtonClick() Handles trgEmpresa.ButtonClick
        Controlador.trgEmpresa_ButtonClick()
    End Sub

    Private Sub trgEmpresa_Enter() Handles trgEmpresa.Enter
        Controlador.trgEmpresa_Enter()
    End Sub

    Private Sub trgEmpresa_RowInsert(ByVal Row As Integer) Handles trgEmpresa.RowInsert
        Controlador.trgEmpresa_RowInsert(Row)
    End Sub

    Private Sub trgEmpresa_RowDelete(ByVal Row As Integer) Handles trgEmpresa.RowDelete
        Controlador.trgEmpresa_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Picks the grid's help topic by current column: columns 1 and 3 each get their own ID, and
    ''' any other column keeps the previous value.
    ''' </summary>
    Private Sub trgEmpresa_ColumnSumChange(ByRef Col As Short)
        Select Case trgEmpresa.ColumnIndex
            Case 1 : trgEmpresa.HelpContextID = 11336
            Case 3 : trgEmpresa.HelpContextID = 11337
        End Select
    End Sub

    ''' <summary>
    ''' Loading is delegated to the controller, which is created here if no earlier event created
    ''' it.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
