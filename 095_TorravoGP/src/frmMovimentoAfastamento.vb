' Defines a form for moving through absence records whose own code only wires controls and events
' to a controller of type clrMovimentoAfastamento. The controller is built on first access to
' Controlador and receives the form plus its grid, text fields, masks, checkbox, button bar and
' print form. Every event handler here forwards its arguments unchanged to the controller method
' of the same name, so any behaviour change belongs in the controller. The Show overload records
' whether ato CID is used on the controller before the form is displayed.
Imports SULibrary
Imports GPDAO
Imports GP.Dominio
Imports GARMETIX.GP.Utils
Imports GP.Comum
Imports Torravo.GP.Dominio

Public Class frmMovimentoAfastamento
    Implements ISUFormControlado(Of clrMovimentoAfastamento)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read, and it is
    ''' filled only through CriaAssociaControlador.
    ''' </summary>
    Dim glfControlador As clrMovimentoAfastamento
    Public ReadOnly Property Controlador As clrMovimentoAfastamento Implements ISUFormControlado(Of clrMovimentoAfastamento).Controlador
        Get
            ' Lazy creation: the first event or call that touches Controlador builds the
            ' controller, and later reads return that same instance, so the form and its handlers
            ' share one controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return Me.glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new controller. Reading Controlador is the route that keeps a single
    ''' instance in the field.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMovimentoAfastamento Implements ISUFormControlado(Of clrMovimentoAfastamento).CriaAssociaControlador
        ' The constructor gets only the form. The With block assigns the control references after
        ' the constructor returns, so the constructor itself cannot use these controls.
        Return New clrMovimentoAfastamento(Me) With {.trgMovimento = Me.trgMovimento _
                                               , .chkAfastVencidos = Me.chkAfastVencidos _
                                               , .txtCdMatricula = Me.txtCdMatricula _
                                               , .CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica _
                                               , .mskSqContrato = Me.mskSqContrato _
                                               , .txtNmFuncionario = Me.txtNmFuncionario _
                                               , .sbbButtonBar = Me.sbbButtonBar _
                                               , .frmImprime = Me.frmImprime _
                                               , .txtdsTexto = Me.txtdsTexto _
                                               , .mskcdTexto = Me.mskcdTexto}
    End Function

    ''' <summary>
    ''' modal and owner default to 0 and Nothing and are passed unchanged to the base Show. Only
    ''' utilizarAtoCid is handled here.
    ''' </summary>
    Public Overloads Sub Show(utilizarAtoCid As Boolean, Optional modal As Integer = 0, Optional owner As Control = Nothing)
        ' Set before the base Show so the flag is already on the controller when the load and
        ' activate handlers run during display.
        Controlador.UtilizarAtoCID = utilizarAtoCid
        MyBase.Show(modal, owner)
    End Sub

    Private Sub chkAfastVencidos_Leave() Handles chkAfastVencidos.Leave
        Controlador.chkAfastVencidos_Leave()
    End Sub

    Private Sub Form_Activate() Handles Me.Activate
        Controlador.Form_Activate()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub trgMovimento_ClickExt(Row As Integer, Col As Short, Botao As Short) Handles trgMovimento.ClickExt
        Controlador.trgMovimento_ClickExt(Row, Col, Botao)
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference. A value the controller writes back through a ByRef parameter
    ''' of its own reaches the grid's click handling.
    ''' </summary>
    Private Sub trgMovimento_ClickOnPoint(Row As Integer, Col As Short, Botao As Short, ByRef Cancel As Boolean) Handles trgMovimento.ClickOnPoint
        Controlador.trgMovimento_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub

    Private Sub trgMovimento_dblClickExt(Row As Integer, Col As Short, Botao As Short) Handles trgMovimento.DblClickExt
        Controlador.trgMovimento_dblClickExt(Row, Col, Botao)
    End Sub

    ''' <summary>
    ''' value is the grid's by-reference tooltip text. The controller fills it for the given row and
    ''' column.
    ''' </summary>
    Private Sub trgMovimento_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef value As String) Handles trgMovimento.FetchToolTip
        Controlador.trgMovimento_FetchToolTip(Row, Col, ColumnText, value)
    End Sub

    Private Sub trgMovimento_Enter() Handles trgMovimento.Enter
        Controlador.trgMovimento_Enter()
    End Sub

    ''' <summary>
    ''' All four arguments are by reference, so the controller can change the target cell, the
    ''' Proxima flag or Cancel before the grid moves.
    ''' </summary>
    Private Sub trgMovimento_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgMovimento.CellWillChange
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

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is a Short by reference. Whatever the controller leaves in it is what the unload
    ''' logic sees.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdTexto_Leave() Handles mskcdTexto.Leave
        Controlador.mskcdTexto_Leave()
    End Sub

    Private Sub trgMovimento_Click() Handles trgMovimento.Click
        Controlador.trgMovimento_Click()
    End Sub

    Private Sub trgMovimento_ButtonClick() Handles trgMovimento.ButtonClick
        Controlador.trgMovimento_ButtonClick()
    End Sub

    Private Sub trgMovimento_ColumnChange() Handles trgMovimento.ColumnChange
        Controlador.trgMovimento_ColumnChange()
    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are by reference. The controller sets per-cell colours and
    ''' font from Status, Split, Row and Col.
    ''' </summary>
    Private Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles trgMovimento.FetchAttributes
        Controlador.trgMovimento_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are by reference, so the controller can alter or clear the key before the
    ''' grid handles it.
    ''' </summary>
    Private Sub trgMovimento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgMovimento.KeyDown
        Controlador.trgMovimento_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgMovimento_RowInsert(ByVal Row As Integer) Handles trgMovimento.RowInsert
        Controlador.trgMovimento_RowInsert(Row)
    End Sub

    Private Sub trgMovimento_RowDelete(ByVal Row As Integer) Handles trgMovimento.RowDelete
        Controlador.trgMovimento_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' KeyAscii is by reference. A value the controller changes replaces the typed character.
    ''' </summary>
    Private Sub trgMovimento_KeyPress(ByRef KeyAscii As Short) Handles trgMovimento.KeyPress
        Controlador.trgMovimento_KeyPress(KeyAscii)
    End Sub

    Private Sub trgMovimento_Leave() Handles trgMovimento.Leave
        Controlador.trgMovimento_Leave()
    End Sub

    Private Sub mskcdTexto_ButtonClick() Handles mskcdTexto.ButtonClick
        Controlador.mskcdTexto_ButtonClick()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
