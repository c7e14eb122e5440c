' Relays every user event of the report filter builder form to a controller object that does the
' actual work, except the condition grid's column change, which the form handles itself. The
' controller is built on first use of the Controlador property and is handed the form plus
' references to its controls, so both sides act on the same controls. Most handlers are one-line
' forwards that pass their arguments through unchanged.
Imports SULibrary

Partial Public Class frmGeradorFiltro
    Implements ISUFormControlado(Of clrGeradorFiltro)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single controller that all
    ''' forwarded events share.
    ''' </summary>
    Private glfControlador As clrGeradorFiltro

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrGeradorFiltro Implements ISUFormControlado(Of clrGeradorFiltro).Controlador
        Get
            ' Lazy creation means whichever event fires first, normally Load, builds the
            ' controller; every later call reuses the cached instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new controller, so calling this directly does not replace or affect the
    ''' one cached in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGeradorFiltro Implements ISUFormControlado(Of clrGeradorFiltro).CriaAssociaControlador
        ' The object initializer assigns the control fields after the clrGeradorFiltro constructor
        ' has run, so that constructor sees only the form and not these control references.
        Return New clrGeradorFiltro(Me) With {.mskcdRelatorio = mskcdRelatorio, .cmdHide = cmdHide, .fraCampoBaseDadosGerador = fraCampoBaseDadosGerador, .nmPesquisaCampo = nmPesquisaCampo, .trgCampoBaseDadosGerador = trgCampoBaseDadosGerador, .trgCondicao = trgCondicao, .sbbButtonBar = sbbButtonBar, .txtnmRelatorio = txtnmRelatorio}
    End Function

#Region "Handles Controlador"

    Private Sub cmdHide_Click() Handles cmdHide.Click
        Controlador.cmdHide_Click()
    End Sub

    Private Sub nmPesquisaCampo_Change() Handles nmPesquisaCampo.Change
        Controlador.nmPesquisaCampo_Change()
    End Sub

    Private Sub nmPesquisaCampo_ButtonClick() Handles nmPesquisaCampo.ButtonClick
        Controlador.nmPesquisaCampo_ButtonClick()
    End Sub

    Private Sub mskcdRelatorio_ButtonClick() Handles mskcdRelatorio.ButtonClick
        Controlador.mskcdRelatorio_ButtonClick()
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

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdRelatorio_Enter() Handles mskcdRelatorio.Enter
        Controlador.mskcdRelatorio_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef, so any change the controller makes to them reaches the
    ''' control's key handling.
    ''' </summary>
    Private Sub mskcdRelatorio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdRelatorio.KeyDown
        Controlador.mskcdRelatorio_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskcdRelatorio_Leave() Handles mskcdRelatorio.Leave
        Controlador.mskcdRelatorio_Leave()
    End Sub

    Private Sub trgCampoBaseDadosGerador_DblClick() Handles trgCampoBaseDadosGerador.DblClick
        Controlador.trgCampoBaseDadosGerador_DblClick()
    End Sub

    Private Sub trgCampoBaseDadosGerador_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles trgCampoBaseDadosGerador.CellDrag
        Controlador.trgCampoBaseDadosGerador_CellDrag(Row, Col)
    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are ByRef outputs: whatever the controller sets for the given
    ''' row and column is what the grid draws.
    ''' </summary>
    Private Sub trgCampoBaseDadosGerador_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgCampoBaseDadosGerador.FetchAttributes
        Controlador.trgCampoBaseDadosGerador_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgCampoBaseDadosGerador_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles trgCampoBaseDadosGerador.MouseMove
        Controlador.trgCampoBaseDadosGerador_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub trgCondicao_ButtonClick() Handles trgCondicao.ButtonClick
        Controlador.trgCondicao_ButtonClick()
    End Sub

    Private Sub trgCondicao_ColumnChange() Handles trgCondicao.ColumnChange
        Try
            ' Maps the current column to a help context, for example column 3 gives 197005; any
            ' column outside 1 to 6 leaves the previous HelpContextID in place.
            Select Case trgCondicao.ColumnIndex
                Case 1
                    trgCondicao.HelpContextID = 197003
                Case 2
                    trgCondicao.HelpContextID = 197004
                Case 3
                    trgCondicao.HelpContextID = 197005
                Case 4
                    trgCondicao.HelpContextID = 197006
                Case 5
                    trgCondicao.HelpContextID = 197007
                Case 6
                    trgCondicao.HelpContextID = 197008
            End Select
        Catch ex As Exception
            ' Errors are reported through the module routine using the VB Err object rather than
            ' the caught exception.
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgCondicao_DblClick() Handles trgCondicao.DblClick
        Controlador.trgCondicao_DblClick()
    End Sub

    ''' <summary>
    ''' Source is the control the drag started from, passed on with the drop coordinates.
    ''' </summary>
    Private Sub trgCondicao_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles trgCondicao.DragDrop
        Controlador.trgCondicao_DragDrop(Source, x, Y)
    End Sub

    ''' <summary>
    ''' Row insertion and deletion in the condition grid are left entirely to the controller.
    ''' </summary>
    Private Sub trgCondicao_RowInsert(ByVal Row As Integer) Handles trgCondicao.RowInsert
        Controlador.trgCondicao_RowInsert(Row)
    End Sub

    Private Sub trgCondicao_RowDelete(ByVal Row As Integer) Handles trgCondicao.RowDelete
        Controlador.trgCondicao_RowDelete(Row)
    End Sub

    Private Sub trgCondicao_KeyPress(ByRef KeyAscii As Short) Handles trgCondicao.KeyPress
        Controlador.trgCondicao_KeyPress(KeyAscii)
    End Sub

    Private Sub txtnmRelatorio_Leave() Handles txtnmRelatorio.Leave
        Controlador.txtnmRelatorio_Leave()
    End Sub

#End Region
End Class
