' Windows form whose event handlers each forward to a controller object that does all the work.
' The controller is created on first use of Controlador and receives this form plus its time-range
' field, grid and button bar. The form therefore holds no logic of its own: loading, painting,
' grid edits, field lookups and the button bar's save, delete and clear actions all run in the
' controller.
Imports SULibrary

Partial Public Class frmMovtoGeracaoBeneficioMatricula
    Implements ISUFormControlado(Of clrMovtoGeracaoBeneficioMatricula)

    ''' <summary>
    ''' Cached controller, left Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrMovtoGeracaoBeneficioMatricula

    Public ReadOnly Property Controlador As clrMovtoGeracaoBeneficioMatricula Implements ISUFormControlado(Of clrMovtoGeracaoBeneficioMatricula).Controlador
        Get
            ' Lazy creation means every handler below shares one controller instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' The initializer copies the current control references, so the controls must already exist
    ''' when Controlador is first read.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovtoGeracaoBeneficioMatricula Implements ISUFormControlado(Of clrMovtoGeracaoBeneficioMatricula).CriaAssociaControlador
        Return New clrMovtoGeracaoBeneficioMatricula(Me) With {
            .mskcdFaixaTempo = mskcdFaixaTempo,
            .trgMovGeraBeneficio = trgMovGeraBeneficio,
            .sbbButtonBar = sbbButtonBar
        }
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub glfGrid_ButtonClick(ColumnName As String)
        Controlador.glfGrid_ButtonClick(ColumnName)
    End Sub

    Private Sub glfGrid_DepoisInserir(Row As Integer)
        Controlador.glfGrid_DepoisInserir(Row)
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef so the controller can reject the edited cell value.
    ''' </summary>
    Private Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean)
        Controlador.glfGrid_CellValidate(Row, col, ColumnName, Value, Cancel)
    End Sub

    Private Sub mskCdFaixaTempo_ButtonClick() Handles mskcdFaixaTempo.ButtonClick
        Controlador.mskCdFaixaTempo_ButtonClick()
    End Sub

    Private Sub mskCdFaixaTempo_Leave() Handles mskcdFaixaTempo.Leave
        Controlador.mskCdFaixaTempo_Leave()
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

    Private Sub trgMovGeraBeneficio_ColumnChange() Handles trgMovGeraBeneficio.ColumnChange
        Controlador.trgMovGeraBeneficio_ColumnChange()
    End Sub

    ''' <summary>
    ''' The colour and font arguments are ByRef, so values the controller sets are what the grid
    ''' uses to draw the cell.
    ''' </summary>
    Private Sub trgMovGeraBeneficio_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgMovGeraBeneficio.FetchAttributes
        Controlador.trgMovGeraBeneficio_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgMovGeraBeneficio_RowChange()
        Controlador.trgMovGeraBeneficio_RowChange()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
