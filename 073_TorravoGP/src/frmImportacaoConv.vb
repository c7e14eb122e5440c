' Thin form for a tabbed import screen whose logic all lives in a clrImportacaoConv controller.
' The controller is built lazily through the Controlador property and receives the form plus
' references to its controls, so both sides work on the same control instances. Each event handler
' here passes its arguments straight on to the controller method of the same name. Form_Load first
' fixes the size and position of the tab container and its two pages, and only then hands over to
' the controller.
Option Explicit On
Imports GP.Comum
Imports SULibrary

Partial Public Class frmImportacaoConv
    Inherits frmBase
    Implements ISUFormControlado(Of clrImportacaoConv)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read, so code in
    ''' this class should go through Controlador rather than read this field directly.
    ''' </summary>
    Private glfControlador As clrImportacaoConv

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Lazily creates the controller on first read and returns that same instance on every later
    ''' read. Whichever handler fires first therefore triggers its construction.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrImportacaoConv Implements ISUFormControlado(Of clrImportacaoConv).Controlador

        Get
            ' Without this check every event would build a fresh controller and lose any state
            ' held by the previous one.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller and wires the form's controls into it. It does not store the result,
    ''' so calling it directly instead of through Controlador yields a second, separate controller.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrImportacaoConv Implements ISUFormControlado(Of clrImportacaoConv).CriaAssociaControlador

        ' The With initializer assigns the control properties only after the constructor has
        ' returned, so the constructor can use the form reference but not these controls. Any
        ' control added to the form that the controller needs must also be added to this list.
        Return New clrImportacaoConv(Me) With {.cboTabela = Me.cboTabela,
                                           .txtinDelimitadorData = Me.txtinDelimitadorData,
                                           .cmdCancelaProcesso = Me.cmdCancelaProcesso,
                                           .picPrincipal = Me.picPrincipal,
                                           .cboTipoFormatacao = Me.cboTipoFormatacao,
                                           .tgrTabelaDB = Me.tgrTabelaDB,
                                           .txtSeparadorCampo = Me.txtSeparadorCampo,
                                           .txtNMArquivoIntegracao = Me.txtNMArquivoIntegracao,
                                           .pnlAviso = Me.pnlAviso,
                                           .chkNmCamposPrimeiraLinha = Me.chkNmCamposPrimeiraLinha,
                                           .tgrArquivoIntegracao = Me.tgrArquivoIntegracao,
                                           .chkAno4Digitos = Me.chkAno4Digitos,
                                           .cmd = Me.cmd,
                                           .sbbButtonBar = Me.sbbButtonBar,
                                           .mskcdFormatacao = Me.mskcdFormatacao,
                                           .cmdFormatacaoAnterior = Me.cmdFormatacaoAnterior,
                                           .txtdsFormatacao = Me.txtdsFormatacao,
                                           .cboFormatoDataO = Me.cboFormatoDataO,
                                           .lblComum_005 = Me.lblComum_005,
                                           .cmdPrimeiraFormatacao = Me.cmdPrimeiraFormatacao,
                                           .cmdProximaFormatacao = Me.cmdProximaFormatacao,
                                           .cmdUltimaFormatacao = Me.cmdUltimaFormatacao,
                                           .Pagina1 = Me.Pagina1,
                                           .Pagina2 = Me.Pagina2,
                                           .lblComum_001 = Me.lblComum_001}

    End Function

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    ''' <summary>
    ''' The MouseMove arguments are received ByRef and passed on unchanged. All four navigation
    ''' buttons and the cancel button use this same pattern.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Controlador.cmdCancelaProcesso_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub cboTabela_Leave() Handles cboTabela.Leave
        Controlador.cboTabela_Leave()
    End Sub

    Private Sub cboTipoFormatacao_Change() Handles cboTipoFormatacao.Change
        Controlador.cboTipoFormatacao_Change()
    End Sub

    Private Sub cboTipoFormatacao_Click() Handles cboTipoFormatacao.Click
        Controlador.cboTipoFormatacao_Click()
    End Sub

    Private Sub cboTipoFormatacao_Leave() Handles cboTipoFormatacao.Leave
        Controlador.cboTipoFormatacao_Leave()
    End Sub

    Private Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkAno4Digitos.KeyDown
        Controlador.chkAno4Digitos_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkNmCamposPrimeiraLinha.KeyDown
        Controlador.chkNmCamposPrimeiraLinha_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' Form_Activate, Form_Load, Form_Paint and Form_Unload carry no Handles clause in this class.
    ''' </summary>
    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    ''' <summary>
    ''' PreviousTab identifies the page that was active before the click. Together with
    ''' picPrincipal_Changing, it lets the controller react both before and after a page switch.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(PreviousTab)
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    ''' <summary>
    ''' sbbButtonBar raises Grava, Exclui, Imprime and Limpa as separate events. Other button
    ''' actions arrive here as a string in parEvento, which the controller interprets.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskcdFormatacao_ButtonClick() Handles mskcdFormatacao.ButtonClick
        Controlador.mskcdFormatacao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdFormatacaoAnterior_Click() Handles cmdFormatacaoAnterior.Click
        Controlador.cmdFormatacaoAnterior_Click()
    End Sub

    Private Sub cmdFormatacaoAnterior_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdFormatacaoAnterior.MouseMove
        Controlador.cmdFormatacaoAnterior_MouseMove(Button, Shift, x, Y)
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

    Private Sub cmdPrimeiraFormatacao_Click() Handles cmdPrimeiraFormatacao.Click
        Controlador.cmdPrimeiraFormatacao_Click()
    End Sub

    Private Sub cmdPrimeiraFormatacao_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiraFormatacao.MouseMove
        Controlador.cmdPrimeiraFormatacao_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub cmdProximaFormatacao_Click() Handles cmdProximaFormatacao.Click
        Controlador.cmdProximaFormatacao_Click()
    End Sub

    Private Sub cmdProximaFormatacao_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximaFormatacao.MouseMove
        Controlador.cmdProximaFormatacao_MouseMove(Button, Shift, x, Y)
    End Sub

    Private Sub cmdUltimaFormatacao_Click() Handles cmdUltimaFormatacao.Click
        Controlador.cmdUltimaFormatacao_Click()
    End Sub

    Private Sub cmdUltimaFormatacao_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimaFormatacao.MouseMove
        Controlador.cmdUltimaFormatacao_MouseMove(Button, Shift, x, Y)
    End Sub

    ''' <summary>
    ''' The layout must be set before the controller's Form_Load runs, so that the controller
    ''' already sees the final page sizes.
    ''' </summary>
    Private Sub Form_Load()


        ' The container is 9255 by 3800 and each page is 9050 by 3300. That leaves 205 units of
        ' width and 500 of height around the pages for the container's own frame and tabs.
        Me.picPrincipal.Left = 60
        Me.picPrincipal.Top = 1410
        Me.picPrincipal.Width = 9255
        Me.picPrincipal.Height = 3800

        Me.Pagina1.Width = 9050
        Me.Pagina1.Height = 3300
        ' With the border removed, a page blends into the container instead of showing its own
        ' frame inside the tab area.
        Me.Pagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone

        Me.Pagina2.Width = 9050
        Me.Pagina2.Height = 3300
        Me.Pagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone

        ' If no earlier event has created the controller, this call creates it.
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value written into it during this call is what the unload's caller
    ''' sees afterwards.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdFormatacao_Leave() Handles mskcdFormatacao.Leave
        Controlador.mskcdFormatacao_Leave()
    End Sub

    ''' <summary>
    ''' Row and Col locate the cell being dragged in the grid that shows the integration file. The
    ''' drop itself arrives through tgrTabelaDB_DragDrop on the database-table grid.
    ''' </summary>
    Private Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles tgrArquivoIntegracao.CellDrag
        Controlador.tgrArquivoIntegracao_CellDrag(Row, Col)
    End Sub

    Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
        Controlador.tgrTabelaDB_CellChange()
    End Sub

    ''' <summary>
    ''' Source is the dragged control, here normally the file grid. The controller pairs it with the
    ''' cell reported by the earlier CellDrag.
    ''' </summary>
    Private Sub tgrTabelaDB_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles tgrTabelaDB.DragDrop
        Controlador.tgrTabelaDB_DragDrop(Source, x, Y)
    End Sub

    Private Sub TgrTabelaDB_Enter() Handles tgrTabelaDB.Enter
        Controlador.TgrTabelaDB_Enter()
    End Sub

    Private Sub txtdsFormatacao_Leave() Handles txtdsFormatacao.Leave
        Controlador.txtdsFormatacao_Leave()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, following the classic key-filter pattern in which a handler can change or
    ''' zero the key before the text box processes it. The same applies to
    ''' txtSeparadorCampo_KeyPress.
    ''' </summary>
    Private Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short) Handles txtinDelimitadorData.KeyPress
        Controlador.txtinDelimitadorData_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Enter() Handles txtNMArquivoIntegracao.Enter
        Controlador.txtNMArquivoIntegracao_Enter()
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Controlador.txtNMArquivoIntegracao_Leave()
    End Sub

    Private Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short) Handles txtSeparadorCampo.KeyPress
        Controlador.txtSeparadorCampo_KeyPress(KeyAscii)
    End Sub

    Private Sub txtSeparadorCampo_Leave() Handles txtSeparadorCampo.Leave
        Controlador.txtSeparadorCampo_Leave()
    End Sub

    ''' <summary>
    ''' Fires before the tab changes. NextTab and Cancel are ByRef, so a value written into Cancel
    ''' during this call is what the raising control reads once the handler returns.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub
End Class
