' A form that passes each of its events to a clrMovimentoFalta controller object, which holds the
' logic. The events come from the trgMovimento grid, the button bar, the checkbox, the query
' button and the form itself. The controller is built on first access to Controlador and gets
' references to the form's controls, so it works directly on those same control instances. Each
' handler is a one-line forward. Its ByRef arguments, such as Cancel, value and the colors, are
' passed on as variables so the controller can write results back.
Partial Public Class frmMovimentoFalta
    Implements SULibrary.ISUFormControlado(Of clrMovimentoFalta)


    ''' <summary>
    ''' Holds the single cached controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrMovimentoFalta
    Public ReadOnly Property Controlador() As clrMovimentoFalta Implements SULibrary.ISUFormControlado(Of clrMovimentoFalta).Controlador
        Get
            ' Build the controller lazily only after the designer has created the controls,
            ' because CriaAssociaControlador copies their current references and would hand
            ' Nothing to the controller if read earlier.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Returns a new controller on every call and does not store it in glfControlador, so calling
    ''' it directly instead of through Controlador yields a second, separate controller.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovimentoFalta Implements SULibrary.ISUFormControlado(Of clrMovimentoFalta).CriaAssociaControlador
        ' The object initializer assigns these properties after the constructor has run, so the
        ' constructor receives only the form and cannot yet see the controls.
        Return New clrMovimentoFalta(Me) With {.trgMovimento = trgMovimento,
                                                   .chkAfastVencidos = chkAfastVencidos,
                                                   .mskSqContrato = mskSqContrato,
                                                   .sbbButtonBar = sbbButtonBar,
                                                   .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica,
                                                   .txtCdMatricula = txtCdMatricula,
                                                   .txtNmFuncionario = txtNmFuncionario}
    End Function

    Private Sub chkAfastVencidos_Leave() Handles chkAfastVencidos.Leave
        Controlador.chkAfastVencidos_Leave()
    End Sub
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub
    Private Sub trgMovimento_ClickExt(ByVal Row As Integer, ByVal Col As Int16, ByVal Button As Int16) Handles trgMovimento.ClickExt
        Controlador.trgMovimento_ClickExt(Row, Col, Button)
    End Sub
    ''' <summary>
    ''' Cancel is forwarded as a variable, so a controller that takes it ByRef can stop the grid's
    ''' default click handling.
    ''' </summary>
    Private Sub trgMovimento_ClickOnPoint(ByVal Row As Integer, ByVal Col As Int16, ByVal Botao As Int16, ByRef Cancel As Boolean) Handles trgMovimento.ClickOnPoint
        Controlador.trgMovimento_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub
    Private Sub trgMovimento_rowChange() Handles trgMovimento.RowChange
        Controlador.trgMovimento_rowChange()
    End Sub
    ''' <summary>
    ''' Proxima and Cancel flow back to the grid, letting the controller redirect or block the move
    ''' to another cell.
    ''' </summary>
    Private Sub trgMovimento_CellWillChange(ByRef lin As Integer, ByRef Col As Int16, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgMovimento.CellWillChange
        Controlador.trgMovimento_CellWillChange(lin, Col, Proxima, Cancel)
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
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Paint fires on every repaint, so whatever the controller does here runs repeatedly.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub
    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click()
    End Sub
    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
        Controlador.trgMovimento_ButtonClick()
    End Sub
    ''' <summary>
    ''' The grid pulls each cell's text through this call; value is the output the controller fills
    ''' for the given Row and Col.
    ''' </summary>
    Private Sub trgMovimento_fetch(ByRef Row As Integer, ByRef Col As Int16, ByRef value As String) Handles trgMovimento.Fetch
        Controlador.trgMovimento_fetch(Row, Col, value)
    End Sub
    ''' <summary>
    ''' FgColor, BgColor and FontStyle are outputs the controller sets per cell, based on Status and
    ''' position.
    ''' </summary>
    Private Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal [Split] As Int16, ByVal Row As Integer, ByVal Col As Int16, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgMovimento.FetchAttributes
        Controlador.trgMovimento_FetchAttributes(Status, [Split], Row, Col, FgColor, BgColor, FontStyle)
    End Sub
    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub
    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Int16) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub
    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub
    ''' <summary>
    ''' Setting Cancel rejects the edited value and keeps the cell in edit mode.
    ''' </summary>
    Private Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef Col As Int16, ByRef value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate
        Controlador.trgMovimento_CellValidate(Row, Col, value, Cancel)
    End Sub
    Private Sub trgMovimento_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgMovimento.FetchToolTip
        Controlador.trgMovimento_FetchToolTip(Row, Col, ColumnText, Value)
    End Sub
    ''' <summary>
    ''' This handler has no Handles clause, so it runs only when attached to an event with
    ''' AddHandler.
    ''' </summary>
    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs)
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True

        InitializeComponent()

        ObjectIsInitializing = False
    End Sub
End Class
