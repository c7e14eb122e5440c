''' <summary>
''' The screen of clrEmpresasAgrupadasSIAPC (in no file until now): 111's frmTCMGEmpresasAgrupadas, the
''' same grouping of companies for another court, over this part's controller.
''' </summary>
Partial Public Class frmEmpresasAgrupadasSIAPC
    Implements SULibrary.ISUFormControlado(Of clrEmpresasAgrupadasSIAPC)

    ''' <summary>
    ''' The first read builds the controller and keeps it in glfControlador, and later reads return
    ''' it, so every grid and bar event shares its state.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrEmpresasAgrupadasSIAPC Implements SULibrary.ISUFormControlado(Of clrEmpresasAgrupadasSIAPC).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrEmpresasAgrupadasSIAPC
    ''' <summary>
    ''' Makes a new controller on each call; sbbButtonBar and tgrnrCampo are set after the
    ''' constructor returns.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEmpresasAgrupadasSIAPC Implements SULibrary.ISUFormControlado(Of clrEmpresasAgrupadasSIAPC).CriaAssociaControlador
        Return New clrEmpresasAgrupadasSIAPC(Me) With {.sbbButtonBar = sbbButtonBar, _
                                                      .tgrnrCampo = tgrnrCampo}
    End Function
    Private Sub Form_Load() Handles MyBase.Load
        ' controlador is the Controlador property, because VB ignores case, so whichever handler
        ' runs first builds the controller.
        controlador.Form_Load()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        controlador.tgrnrCampo_ButtonClick()
    End Sub
    ''' <summary>
    ''' Row is ByVal, so nothing the controller assigns to Row returns to the grid.
    ''' </summary>
    Private Sub tgrnrCampo_RowDelete(ByVal Row As System.Int32) Handles tgrnrCampo.RowDelete
        controlador.tgrnrCampo_RowDelete(Row)
    End Sub
    Private Sub tgrnrCampo_RowInsert(ByVal Row As System.Int32) Handles tgrnrCampo.RowInsert
        controlador.tgrnrCampo_RowInsert(Row)
    End Sub
    ''' <summary>
    ''' Row, col and Value are ByRef, so the text left in Value is what the grid receives for that
    ''' cell.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        controlador.tgrnrCampo_Fetch(Row, col, Value)
    End Sub
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        controlador.tgrnrCampo_CellValidate(Row, col, Value, Cancel)
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so a value written to it goes back to the grid's KeyPress. The lowercase
    ''' keyPress in the call still binds, because VB ignores case.
    ''' </summary>
    Private Sub tgrnrCampo_KeyPress(ByRef KeyAscii As Short) Handles tgrnrCampo.KeyPress
        controlador.tgrnrCampo_keyPress(KeyAscii)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.ObjectIsInitializing = False
    End Sub

End Class
