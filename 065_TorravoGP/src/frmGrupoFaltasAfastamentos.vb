' A form for a record made of a code, a description, two grids and a usage list, with no logic of
' its own: every event handler passes straight to a controller of type clrGrupoFaltasAfastamentos.
' The controller is built the first time Controlador is read, and it gets direct references to the
' form's controls, so both objects work on the same controls. Whichever handler fires first
' creates the controller, which is normally Load. Parameters passed ByRef, such as Value and
' Cancel, are forwarded unchanged, so any value the controller assigns to them goes back to the
' control that raised the event.
Partial Public Class frmGrupoFaltasAfastamentos
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrGrupoFaltasAfastamentos)

    ''' <summary>
    ''' The constructor only runs InitializeComponents, so every control exists before any event
    ''' handler can reach Controlador.
    ''' </summary>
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

#Region "ISUFormControlado Implementation"

    ''' <summary>
    ''' Holds the cached controller for this form instance. It stays Nothing until Controlador is
    ''' first read.
    ''' </summary>
    Private glfControlador As clrGrupoFaltasAfastamentos

    ''' <summary>
    ''' This getter is the only place that fills the cache, so every handler below shares one
    ''' controller per form.
    ''' </summary>
    Public ReadOnly Property Controlador As clrGrupoFaltasAfastamentos Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrGrupoFaltasAfastamentos).Controlador

        Get

            ' The controller is created lazily. The control references it copies are valid only
            ' because the constructor has already run InitializeComponent.
            If Me.glfControlador Is Nothing Then

                Me.glfControlador = Me.CriaAssociaControlador

            End If

            Return Me.glfControlador

        End Get

    End Property

    ''' <summary>
    ''' Each call builds a new controller. Calling this directly, instead of going through
    ''' Controlador, returns an instance that is not cached and is not the one the event handlers
    ''' use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGrupoFaltasAfastamentos Implements SULibrary.ISUFormControlado(Of clrGrupoFaltasAfastamentos).CriaAssociaControlador

        ' The form passes itself plus one reference per control. A control left out of this
        ' initializer is Nothing inside the controller, and any controller code that touches it
        ' would fail.
        Return New clrGrupoFaltasAfastamentos(Me) With {
                                    .sbbButtonBar = Me.sbbButtonBar,
                                    .mskcdGrupo = Me.mskcdGrupo,
                                    .mskDescricao = Me.mskDescricao,
                                    .trgGrupoFaltaAfas = Me.trgGrupoFaltaAfas,
                                    .trgGrupoDeAte = Me.trgGrupoDeAte,
                                    .lstUtilizacao = Me.lstUtilizacao,
                                    .lblUtilizacao = Me.lblUtilizacao,
                                    .cmdAnteriorCodigo = Me.cmdAnteriorCodigo,
                                    .cmdPrimeiroCodigo = Me.cmdPrimeiroCodigo,
                                    .cmdProximoCodigo = Me.cmdProximoCodigo,
                                    .cmdUltimoCodigo = Me.cmdUltimoCodigo
                                                            }

    End Function

#End Region

#Region "Eventos"

    ''' <summary>
    ''' The four navigation buttons (previous, first, next, last) each pass their click to the
    ''' controller method with the same name.
    ''' </summary>
    Private Sub cmdAnteriorCodigo_Click() Handles cmdAnteriorCodigo.Click

        Me.Controlador.cmdAnteriorCodigo_Click()

    End Sub


    Private Sub cmdPrimeiroCodigo_Click() Handles cmdPrimeiroCodigo.Click

        Me.Controlador.cmdPrimeiroCodigo_Click()

    End Sub


    Private Sub cmdProximoCodigo_Click() Handles cmdProximoCodigo.Click

        Me.Controlador.cmdProximoCodigo_Click()

    End Sub


    Private Sub cmdUltimoCodigo_Click() Handles cmdUltimoCodigo.Click

        Me.Controlador.cmdUltimoCodigo_Click()

    End Sub


    ''' <summary>
    ''' Load is usually the first event to read Controlador, so the controller is normally created
    ''' at this point.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load

        Me.Controlador.Form_Load()

    End Sub


    Private Sub Form_Paint() Handles Me.Paint

        Me.Controlador.Form_Paint()

    End Sub


    ''' <summary>
    ''' Cancel is passed by reference, so a value the controller assigns to it goes back to whoever
    ''' raised Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Me.Controlador.Form_Unload(Cancel)

    End Sub


    ''' <summary>
    ''' The Leave handlers let the controller act when focus moves off the usage list, the code
    ''' field or the description field.
    ''' </summary>
    Private Sub lstUtilizacao_Leave() Handles lstUtilizacao.Leave

        Me.Controlador.lstUtilizacao_Leave()

    End Sub


    Private Sub mskcdGrupo_ButtonClick() Handles mskcdGrupo.ButtonClick

        Me.Controlador.mskcdGrupo_ButtonClick()

    End Sub


    Private Sub mskcdGrupo_Leave() Handles mskcdGrupo.Leave

        Me.Controlador.mskcdGrupo_Leave()

    End Sub


    Private Sub mskDescricao_Leave() Handles mskDescricao.Leave

        Me.Controlador.mskDescricao_Leave()

    End Sub


    ''' <summary>
    ''' The button bar's three events (Exclui, Grava, Limpa) are forwarded without any arguments.
    ''' The controller reads the field values from the control references it received.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Me.Controlador.sbbButtonBar_Exclui()

    End Sub


    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Me.Controlador.sbbButtonBar_Grava()

    End Sub


    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Me.Controlador.sbbButtonBar_Limpa()

    End Sub


    Private Sub trgGrupoDeAte_Click() Handles trgGrupoDeAte.Click

        Me.Controlador.trgGrupoDeAte_Click()

    End Sub


    ''' <summary>
    ''' Row insert and row delete pass only the row index, by value. The controller cannot change
    ''' it.
    ''' </summary>
    Private Sub trgGrupoDeAte_RowDelete(ByVal Row As Integer) Handles trgGrupoDeAte.RowDelete

        Me.Controlador.trgGrupoDeAte_RowDelete(Row)

    End Sub


    ''' <summary>
    ''' The grid asks for cell text through Value, which is passed by reference. The controller
    ''' fills it in for the given Row and Col.
    ''' </summary>
    Private Sub trgGrupoDeAte_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgGrupoDeAte.Fetch

        Me.Controlador.trgGrupoDeAte_Fetch(Row, Col, Value)

    End Sub


    Private Sub trgGrupoDeAte_RowInsert(ByVal Row As Integer) Handles trgGrupoDeAte.RowInsert

        Me.Controlador.trgGrupoDeAte_RowInsert(Row)

    End Sub


    Private Sub trgGrupoDeAte_keyPress(ByRef KeyAscii As Short) Handles trgGrupoDeAte.KeyPress

        Me.Controlador.trgGrupoDeAte_keyPress(KeyAscii)

    End Sub


    ''' <summary>
    ''' The controller can reject a cell edit by setting Cancel, and can change the stored text
    ''' through Value.
    ''' </summary>
    Private Sub trgGrupoDeAte_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrupoDeAte.CellValidate

        Me.Controlador.trgGrupoDeAte_CellValidate(Row, Col, Value, Cancel)

    End Sub


    Private Sub trgGrupoFaltaAfas_CellChange() Handles trgGrupoFaltaAfas.CellChange

        Me.Controlador.trgGrupoFaltaAfas_CellChange()

    End Sub


    Private Sub trgGrupoFaltaAfas_ButtonClick() Handles trgGrupoFaltaAfas.ButtonClick

        Me.Controlador.trgGrupoFaltaAfas_ButtonClick()

    End Sub


    ''' <summary>
    ''' Row, Col and Botao are passed by value. Only Cancel lets the controller report back to the
    ''' grid.
    ''' </summary>
    Private Sub trgGrupoFaltaAfas_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgGrupoFaltaAfas.ClickOnPoint

        Me.Controlador.trgGrupoFaltaAfas_ClickOnPoint(Row, Col, Botao, Cancel)

    End Sub


    Private Sub trgGrupoFaltaAfas_ColumnChange() Handles trgGrupoFaltaAfas.ColumnChange

        Me.Controlador.trgGrupoFaltaAfas_ColumnChange()

    End Sub


    Private Sub trgGrupoFaltaAfas_RowDelete(ByVal Row As Integer) Handles trgGrupoFaltaAfas.RowDelete

        Me.Controlador.trgGrupoFaltaAfas_RowDelete(Row)

    End Sub


    Private Sub trgGrupoFaltaAfas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgGrupoFaltaAfas.Fetch

        Me.Controlador.trgGrupoFaltaAfas_Fetch(Row, Col, Value)

    End Sub


    Private Sub trgGrupoFaltaAfas_RowInsert(ByVal Row As Integer) Handles trgGrupoFaltaAfas.RowInsert

        Me.Controlador.trgGrupoFaltaAfas_RowInsert(Row)

    End Sub


    ''' <summary>
    ''' KeyCode and Shift, like KeyAscii in the KeyPress handlers, are passed by reference, so the
    ''' controller can change or clear the key before the grid sees it.
    ''' </summary>
    Private Sub trgGrupoFaltaAfas_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgGrupoFaltaAfas.KeyDown

        Me.Controlador.trgGrupoFaltaAfas_KeyDown(KeyCode, Shift)

    End Sub


    Private Sub trgGrupoFaltaAfas_keyPress(ByRef KeyAscii As Short) Handles trgGrupoFaltaAfas.KeyPress

        Me.Controlador.trgGrupoFaltaAfas_keyPress(KeyAscii)

    End Sub


    Private Sub trgGrupoFaltaAfas_Leave() Handles trgGrupoFaltaAfas.Leave

        Me.Controlador.trgGrupoFaltaAfas_Leave()

    End Sub


    Private Sub trgGrupoFaltaAfas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrupoFaltaAfas.CellValidate

        Me.Controlador.trgGrupoFaltaAfas_CellValidate(Row, Col, Value, Cancel)

    End Sub


    ''' <summary>
    ''' The controller can block the move to another cell by setting Cancel, and can change Proxima,
    ''' since both are passed by reference.
    ''' </summary>
    Private Sub trgGrupoFaltaAfas_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean) Handles trgGrupoFaltaAfas.CellWillChange

        Me.Controlador.trgGrupoFaltaAfas_CellWillChange(lin, Col, Proxima, Cancel)

    End Sub

#End Region

End Class
