' Routes the form's UI events to a controller object of type clrHistoricoMensalAfastFalta. The
' Controlador property builds that controller on first use through CriaAssociaControlador. That
' function hands the controller the form itself plus references to its date, contract, employee,
' button-bar and grid controls, and the property then keeps it in a private field. Each event
' handler below only forwards its arguments, including ByRef ones, to the controller method of the
' same name. Behavior changes therefore belong in the controller rather than here.
Partial Class frmHistoricoMensalAfastFalta
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrHistoricoMensalAfastFalta)

    Public ReadOnly Property Controlador() As Torravo.GP.clrHistoricoMensalAfastFalta Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrHistoricoMensalAfastFalta).Controlador
        Get
            ' The first read builds and caches the controller, so every later handler call reaches
            ' the same instance and any state it keeps between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrHistoricoMensalAfastFalta
    Public Function CriaAssociaControlador() As Torravo.GP.clrHistoricoMensalAfastFalta Implements ISUFormControlado(Of clrHistoricoMensalAfastFalta).CriaAssociaControlador
        ' The control references are assigned through an object initializer, which runs after the
        ' constructor returns, so the constructor receives only the form and cannot yet use these
        ' controls. Calling this function directly returns a new controller that is not stored in
        ' glfControlador; only the Controlador getter caches one.
        Return New Torravo.GP.clrHistoricoMensalAfastFalta(Me) With {.lblDtAdmissao = Me.lblDtAdmissao,
                                                                    .mskDtRef = Me.mskDtRef,
                                                                    .lblDtRescisao = Me.lblDtRescisao,
                                                                    .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica,
                                                                    .txtCdMatricula = Me.txtCdMatricula,
                                                                    .sbbButtonBar = Me.sbbButtonBar,
                                                                    .mskSqContrato = Me.mskSqContrato,
                                                                    .txtNmFuncionario = Me.txtNmFuncionario,
                                                                    .trgFaltas = Me.trgFaltas,
                                                                    .lblRescisao = Me.lblRescisao}
    End Function

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Me.Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller assigns is visible to the code that raised
    ''' the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskDtRef_Leave() Handles mskDtRef.Leave
        Me.Controlador.mskDtRef_Leave()
    End Sub

    Private Sub trgFaltas_CellChange() Handles trgFaltas.CellChange
        Me.Controlador.trgFaltas_CellChange()
    End Sub

    Private Sub trgFaltas_ButtonClick() Handles trgFaltas.ButtonClick
        Me.Controlador.trgFaltas_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row, Col and value are all ByRef, so the controller can write the cell text into value for
    ''' the caller to read back.
    ''' </summary>
    Private Sub trgFaltas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String)
        Me.Controlador.trgFaltas_Fetch(Row, Col, value)
    End Sub

    ''' <summary>
    ''' Only FgColor, BgColor and FontStyle are ByRef; the controller sets them for the cell that
    ''' Status, Split, Row and Col describe.
    ''' </summary>
    Private Sub trgFaltas_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgFaltas.FetchAttributes
        Me.Controlador.trgFaltas_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub trgFaltas_Enter() Handles trgFaltas.Enter
        Me.Controlador.trgFaltas_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so any change the controller makes to them is seen by the code
    ''' that raised the event.
    ''' </summary>
    Private Sub trgFaltas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgFaltas.KeyDown
        Me.Controlador.trgFaltas_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgFaltas_RowInsert(ByVal Row As Integer) Handles trgFaltas.RowInsert
        Me.Controlador.trgFaltas_RowInsert(Row)
    End Sub

    Private Sub trgFaltas_RowDelete(ByVal Row As Integer) Handles trgFaltas.RowDelete
        Me.Controlador.trgFaltas_RowDelete(Row)
    End Sub

    Private Sub trgFaltas_KeyPress(ByRef KeyAscii As Short) Handles trgFaltas.KeyPress
        Me.Controlador.trgFaltas_KeyPress(KeyAscii)
    End Sub

    Private Sub trgFaltas_Leave() Handles trgFaltas.Leave
        Me.Controlador.trgFaltas_Leave()
    End Sub

    Private Sub trgFaltas_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles trgFaltas.MouseUp
        Me.Controlador.trgFaltas_MouseUp(Button, Shift, x, Y)
    End Sub

    Private Sub trgFaltas_RowChange()
        Me.Controlador.trgFaltas_RowChange()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As System.EventArgs)
        Me.Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
