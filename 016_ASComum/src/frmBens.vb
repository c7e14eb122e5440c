' Forwards the user-interface events of a goods/product form to a clrBens controller, which holds
' the form's actual behaviour. Each handler calls the controller method with the same name and
' passes on parameters such as KeyAscii, Row or the tooltip values. The controller is created on
' first use through Controlador, which gives it references to the form and to its controls.
' Because the controls are copied at creation, Controlador must not be read before
' InitializeComponent has built them. The button bar's other-events handler is the one handler
' with its own logic: it lays out the history grid and the close button before delegating.
Partial Public Class frmBens

    ''' <summary>
    ''' Holds the controller. It stays Nothing until Controlador is first read, and the same
    ''' instance is reused for the rest of the form's life.
    ''' </summary>
    Private _controlador As clrBens

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Creates the controller lazily, so whichever comes first (an event handler such as Form_Load
    ''' or an outside caller) triggers CriaAssociaControlador, and later reads return the cached
    ''' instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrBens Implements SULibrary.ISUFormControlado(Of clrBens).Controlador
        Get
            If _controlador Is Nothing Then _controlador = CriaAssociaControlador()

            Return _controlador

        End Get
    End Property
#Region "Eventos para o Controlador"

    ''' <summary>
    ''' Every handler in this region is a pure pass-through. Changing form behaviour means changing
    ''' clrBens, not this file.
    ''' </summary>
    Private Sub cmbTpFormato_Leave() Handles cmbTpFormato.Leave
        Controlador.cmbTpFormato_Leave()
    End Sub

    ''' <summary>
    ''' The Cancel flag is not handed to the controller, so the controller's validation cannot
    ''' cancel leaving the combo through this handler.
    ''' </summary>
    Private Sub cmbTpFormato_Validate(ByRef Cancel As Boolean) Handles cmbTpFormato.Validate
        Controlador.cmbTpFormato_Validate()
    End Sub

    Private Sub cmdVisualizaDoc_Click() Handles cmdVisualizaDoc.Click
        Controlador.cmdVisualizaDoc_Click()
    End Sub

    Private Sub cmdVisualizaDocBanco_Click() Handles cmdVisualizaDocBanco.Click
        Controlador.cmdVisualizaDocBanco_Click()
    End Sub

    Private Sub mskcamArquivo_ButtonClick() Handles mskcamArquivo.ButtonClick
        Controlador.mskcamArquivo_ButtonClick()
    End Sub
    Private Sub mskcamArquivo_Leave() Handles mskcamArquivo.Leave
        Controlador.mskcamArquivo_Leave()
    End Sub
    Private Sub mskcdClasseReduzido_ButtonClick() Handles mskcdClasseReduzido.ButtonClick
        Controlador.mskcdClasseReduzido_ButtonClick()
    End Sub
    Private Sub mskcdProduto_ButtonClick() Handles mskcdProduto.ButtonClick
        Controlador.mskcdProduto_ButtonClick()
    End Sub

    Private Sub mskcdUnidadeMedida_ButtonClick() Handles mskcdUnidadeMedida.ButtonClick
        Controlador.mskcdUnidadeMedida_ButtonClick()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed on as received. Any change the controller makes to the key code affects
    ''' the keystroke only if the controller takes it by reference.
    ''' </summary>
    Private Sub mskdsDocumento_KeyPress(ByRef KeyAscii As Short) Handles mskdsDocumento.KeyPress
        Controlador.mskdsDocumento_KeyPress(KeyAscii)
    End Sub
    Private Sub mskdsDocumento_Leave() Handles mskdsDocumento.Leave
        Controlador.mskdsDocumento_Leave()
    End Sub

    Private Sub mskdtDocumento_Enter() Handles mskdtDocumento.Enter
        Controlador.mskdtDocumento_Enter()
    End Sub
    Private Sub mskdtDocumento_Leave() Handles mskdtDocumento.Leave
        Controlador.mskdtDocumento_Leave()
    End Sub

    Private Sub mskFamiliaTCE_ButtonClick() Handles mskFamiliaTCE.ButtonClick
        Controlador.mskFamiliaTCE_ButtonClick()
    End Sub

    Private Sub mskFamiliaTCE_Leave() Handles mskFamiliaTCE.Leave
        Controlador.mskFamiliaTCE_Leave()
    End Sub

    Private Sub mskNrSequencia_Enter() Handles mskNrSequencia.Enter
        Controlador.mskNrSequencia_Enter()
    End Sub
    Private Sub mskNrSequencia_Leave() Handles mskNrSequencia.Leave
        Controlador.mskNrSequencia_Leave()
    End Sub

    Private Sub mskSubFamiliaTCE_ButtonClick() Handles mskSubFamiliaTCE.ButtonClick

        Controlador.mskSubFamiliaTCE_ButtonClick()

    End Sub

    Private Sub mskSubFamiliaTCE_Leave() Handles mskSubFamiliaTCE.Leave
        Controlador.mskSubFamiliaTCE_Leave()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub cmdFecha_Click() Handles cmdFecha.Click
        Controlador.cmdFecha_Click()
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
    Private Sub mskcdClasseReduzido_Leave() Handles mskcdClasseReduzido.Leave
        Controlador.mskcdClasseReduzido_Leave()
    End Sub
    Private Sub mskcdProduto_Leave() Handles mskcdProduto.Leave
        Controlador.mskcdProduto_Leave()
    End Sub

    ''' <summary>
    ''' Lays out the controls the same way for every parEvento value, then delegates. The history
    ''' grid goes to left 0 and top 465. The close button sits 20 units below the grid's top and is
    ''' right-aligned 15 units inside the grid's width: for a 600-wide grid and an 80-wide button
    ''' its Left is 600 - 80 - 15 = 505.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        trgHistorico.Left = 0

        trgHistorico.Top = 465

        trgHistorico.ZOrder(0)

        cmdFecha.Top = trgHistorico.Top + 20

        cmdFecha.Left = trgHistorico.Width - cmdFecha.Width - 15

        ' The close button is brought to the front after the grid, so it stays visible over the
        ' grid it overlaps.
        cmdFecha.ZOrder(0)

        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub
    Private Sub mskcdUnidadeMedida_Leave() Handles mskcdUnidadeMedida.Leave
        Controlador.mskcdUnidadeMedida_Leave()
    End Sub
    Private Sub trgLocalizacao_CellChange() Handles trgLocalizacao.CellChange
        Controlador.trgLocalizacao_CellChange()
    End Sub
    Private Sub trgLocalizacao_ButtonClick() Handles trgLocalizacao.ButtonClick
        Controlador.trgLocalizacao_ButtonClick()
    End Sub

    Private Sub trgLocalizacao_ColumnChange() Handles trgLocalizacao.ColumnChange
        Controlador.trgLocalizacao_ColumnChange()
    End Sub
    Private Sub trgLocalizacao_Enter() Handles trgLocalizacao.Enter
        Controlador.trgLocalizacao_Enter()
    End Sub
    ''' <summary>
    ''' Row identifies the grid row being inserted, and the controller receives it unchanged so it
    ''' can keep its own data aligned with the grid.
    ''' </summary>
    Private Sub trgLocalizacao_RowInsert(ByVal Row As Integer) Handles trgLocalizacao.RowInsert
        Controlador.trgLocalizacao_RowInsert(Row)
    End Sub
    Private Sub trgLocalizacao_RowDelete(ByVal Row As Integer) Handles trgLocalizacao.RowDelete
        Controlador.trgLocalizacao_RowDelete(Row)
    End Sub
    Private Sub trgLocalizacao_Leave() Handles trgLocalizacao.Leave
        Controlador.trgLocalizacao_Leave()
    End Sub
    Private Sub trgSequencias_Click() Handles trgSequencias.Click
        Controlador.trgSequencias_Click()
    End Sub
    Private Sub trgSequencias_DblClick() Handles trgSequencias.DblClick
        Controlador.trgSequencias_DblClick()
    End Sub
    Private Sub trgSequencias_RowDelete(ByVal Row As Integer) Handles trgSequencias.RowDelete
        Controlador.trgSequencias_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Value is the tooltip text slot. The controller receives it together with the row, column and
    ''' cell text that it bases the tooltip on.
    ''' </summary>
    Private Sub trgSequencias_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgSequencias.FetchToolTip
        Controlador.trgSequencias_FetchToolTip(Row, col, ColumnText, Value)
    End Sub
    Private Sub txtdaProduto_Enter() Handles txtdaProduto.Enter
        Controlador.txtdaProduto_Enter()
    End Sub
    Private Sub txtdaProduto_KeyPress(ByRef KeyAscii As Short) Handles txtdaProduto.KeyPress
        Controlador.txtdaProduto_KeyPress(KeyAscii)
    End Sub
    Private Sub txtdaProduto_Leave() Handles txtdaProduto.Leave
        Controlador.txtdaProduto_Leave()
    End Sub
    ''' <summary>
    ''' sender and e are discarded, and the controller method takes no arguments.
    ''' </summary>
    Private Sub txtdsCaracteristica_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtdsCaracteristica.Leave
        Controlador.txtdsCaracteristica_Leave()
    End Sub
    Private Sub txtdsProduto_KeyPress(ByRef KeyAscii As Short) Handles txtdsProduto.KeyPress
        Controlador.txtdsProduto_KeyPress(KeyAscii)
    End Sub

    Private Sub txtdsProduto_Leave() Handles txtdsProduto.Leave
        Controlador.txtdsProduto_Leave()
    End Sub

    ''' <summary>
    ''' The tab value supplied by the event is not passed on, so the controller has to read the
    ''' selected tab from TabPrincipal itself.
    ''' </summary>
    Private Sub TabPrincipal_Click(ByRef value As Short) Handles TabPrincipal.Click
        Controlador.TabPrincipal_Click()
    End Sub

#End Region

    ''' <summary>
    ''' Builds a new controller on each call. Controlador calls it only once, so calling it directly
    ''' produces a separate controller that is not stored in _controlador. The object initializer
    ''' assigns the control references after the clrBens constructor has returned, so those fields
    ''' are still unset while the constructor runs.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrBens Implements SULibrary.ISUFormControlado(Of clrBens).CriaAssociaControlador
        Return New clrBens(Me) With _
        {.cmdFecha = cmdFecha, _
            .trgHistorico = trgHistorico, _
            .chkInBloqueado = chkInBloqueado, _
            .sbbButtonBar = sbbButtonBar, _
            .mskcdProduto = mskcdProduto, _
            .TabPrincipal = TabPrincipal, _
            .txtdsProduto = txtdsProduto, _
            .txtdaProduto = txtdaProduto, _
            .mskcdClasseReduzido = mskcdClasseReduzido, _
            .mskcdUnidadeMedida = mskcdUnidadeMedida, _
            .trgLocalizacao = trgLocalizacao, _
            .lbldsClassificacao = lbldsClassificacao, _
            .cmdVisualizaDocBanco = cmdVisualizaDocBanco, _
            .cmdVisualizaDoc = cmdVisualizaDoc, _
            .cmbTpFormato = cmbTpFormato, _
            .mskdsDocumento = mskdsDocumento, _
            .mskcamArquivo = mskcamArquivo, _
            .mskdtDocumento = mskdtDocumento, _
            .mskNrSequencia = mskNrSequencia, _
            .trgSequencias = trgSequencias, _
            .mskSubFamiliaTCE = mskSubFamiliaTCE, _
            .mskFamiliaTCE = mskFamiliaTCE, _
            .txtdsCaracteristica = txtdsCaracteristica}

    End Function
End Class
