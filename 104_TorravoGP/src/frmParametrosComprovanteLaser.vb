' A Windows form that holds no logic of its own and sends every control event it handles to a
' single controller object. The controller is created on first use of the Controlador property,
' and at that point it receives the form and a reference to each of its controls. After that, each
' handler is a one-line pass-through that hands its event arguments straight on. Arguments
' declared ByRef (key codes, cell colours, Cancel flags, tab indexes) are passed on unchanged, so
' the controller can set values that flow back to the raising control. The only state the form
' keeps is the cached controller.
Imports GP
Public Partial Class frmParametrosComprovanteLaser
    Implements SULibrary.ISUFormControlado(Of clrParametrosComprovanteLaser)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read, and after
    ''' that it holds the same instance for the life of the form.
    ''' </summary>
    Private glfControlador As clrParametrosComprovanteLaser

    ''' <summary>
    ''' Every handler below reaches the controller through this getter, so whichever event fires
    ''' first is the one that creates the controller.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrParametrosComprovanteLaser Implements SULibrary.ISUFormControlado(Of clrParametrosComprovanteLaser).Controlador
        Get
            ' Creation is deferred because CriaAssociaControlador copies the current control
            ' references. If it ran before the designer had built the controls, the controller
            ' would keep Nothing for each of them.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Returns a new controller each time it is called and does not store it. Only the Controlador
    ''' getter caches the result, so calling this directly gives a second controller that the event
    ''' handlers never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrParametrosComprovanteLaser Implements ISUFormControlado(Of clrParametrosComprovanteLaser).CriaAssociaControlador
        ' The function name serves as the return variable, and the With block below fills in
        ' members on that same new instance, which was already given Me.
        CriaAssociaControlador = New clrParametrosComprovanteLaser(Me)
        With CriaAssociaControlador
            ' Each assignment copies the form's control reference into the controller member of
            ' the same name. A control added to the form must also be added here before the
            ' controller can reach it.
            .picTabs = picTabs
            .cboTabela = cboTabela
            .cboTipoFormatacao = cboTipoFormatacao
            .txtSeparadorCampo = txtSeparadorCampo
            .chkNmCamposPrimeiraLinha = chkNmCamposPrimeiraLinha
            .chkAno4Digitos = chkAno4Digitos
            .tgrArquivoIntegracao = tgrArquivoIntegracao
            .tgrTabelaDB = tgrTabelaDB
            .txtNMArquivoDestino = txtNMArquivoDestino
            .mskcdFormatacao = mskcdFormatacao
            .txtNMArquivoIntegracao = txtNMArquivoIntegracao
            .cmd = cmd
            .sbbButtonBar = sbbButtonBar
            .cmdCamposTabela = cmdCamposTabela
            .picPrincipal = picPrincipal
            .cmdFormatacaoAnterior = cmdFormatacaoAnterior
            .txtdsFormatacao = txtdsFormatacao
            .cboFormatoDataO = cboFormatoDataO
            .txtinDelimitadorData = txtinDelimitadorData
            .chkConsideraZero = chkConsideraZero
            .cmdOrigemDestino = cmdOrigemDestino
            .cmdPrimeiraFormatacao = cmdPrimeiraFormatacao
            .cmdProximaFormatacao = cmdProximaFormatacao
            .cmdUltimaFormatacao = cmdUltimaFormatacao
            ' The two page objects are handed over as well, together with the tab controls picTabs
            ' and picPrincipal that their Changing handlers forward below.
            .Pagina1 = Pagina1
            .Pagina2 = Pagina2
        End With
    End Function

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

    ''' <summary>
    ''' KeyCode and Shift are passed by reference. A change the controller makes comes back to the
    ''' check box only if the controller also takes these parameters ByRef.
    ''' </summary>
    Private Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkAno4Digitos.KeyDown

        Controlador.chkAno4Digitos_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkNmCamposPrimeiraLinha.KeyDown

        Controlador.chkNmCamposPrimeiraLinha_KeyDown(KeyCode, Shift)

    End Sub

    Private Sub tgrArquivoIntegracao_CellChange() Handles tgrArquivoIntegracao.CellChange

        Controlador.tgrArquivoIntegracao_CellChange()

    End Sub

    Private Sub tgrArquivoIntegracao_Click() Handles tgrArquivoIntegracao.Click

        Controlador.tgrArquivoIntegracao_Click()

    End Sub

    ''' <summary>
    ''' Source and the drop coordinates are passed on as they arrive, so the controller can decide
    ''' what to do with the dragged control.
    ''' </summary>
    Private Sub tgrArquivoIntegracao_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles tgrArquivoIntegracao.DragDrop

        Controlador.tgrArquivoIntegracao_DragDrop(Source, x, Y)

    End Sub

    ''' <summary>
    ''' Row is the grid row index given by the event and is forwarded as is. Row insertion is
    ''' handled the same way just below.
    ''' </summary>
    Private Sub tgrArquivoIntegracao_RowDelete(ByVal Row As Integer) Handles tgrArquivoIntegracao.RowDelete

        Controlador.tgrArquivoIntegracao_RowDelete(Row)

    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are out parameters the grid reads back for each cell. The
    ''' controller sets them from Status, Split, Row and Col.
    ''' </summary>
    Private Sub tgrArquivoIntegracao_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles tgrArquivoIntegracao.FetchAttributes

        Controlador.tgrArquivoIntegracao_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)

    End Sub

    Private Sub tgrArquivoIntegracao_RowInsert(ByVal Row As Integer) Handles tgrArquivoIntegracao.RowInsert

        Controlador.tgrArquivoIntegracao_RowInsert(Row)

    End Sub

    Private Sub tgrTabelaDB_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles tgrTabelaDB.CellDrag

        Controlador.tgrTabelaDB_CellDrag(Row, Col)

    End Sub

    ''' <summary>
    ''' Same per-cell attribute pass-through as for the integration grid, applied to the table grid.
    ''' </summary>
    Private Sub tgrTabelaDB_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles tgrTabelaDB.FetchAttributes

        Controlador.tgrTabelaDB_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)

    End Sub

    Private Sub txtNMArquivoDestino_Enter() Handles txtNMArquivoDestino.Enter

        Controlador.txtNMArquivoDestino_Enter()

    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick

        Controlador.txtNMArquivoIntegracao_ButtonClick()

    End Sub

    ''' <summary>
    ''' The button bar reports events without a dedicated handler as a string name, which the
    ''' controller branches on.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCamposTabela_Click() Handles cmdCamposTabela.Click
        Controlador.cmdCamposTabela_Click()
    End Sub

    Private Sub cmdCamposTabela_Enter() Handles cmdCamposTabela.Enter
        Controlador.cmdCamposTabela_Enter()
    End Sub

    Private Sub mskCdFormatacao_ButtonClick() Handles mskcdFormatacao.ButtonClick
        Controlador.mskCdFormatacao_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar's Exclui, Grava, Imprime and Limpa actions each go to their own controller
    ''' method.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub cmdFormatacaoAnterior_Click() Handles cmdFormatacaoAnterior.Click
        Controlador.cmdFormatacaoAnterior_Click()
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

    Private Sub cmdOrigemDestino_Click() Handles cmdOrigemDestino.Click
        Controlador.cmdOrigemDestino_Click()
    End Sub

    Private Sub cmdOrigemDestino_Enter() Handles cmdOrigemDestino.Enter
        Controlador.cmdOrigemDestino_Enter()
    End Sub

    Private Sub cmdPrimeiraFormatacao_Click() Handles cmdPrimeiraFormatacao.Click
        Controlador.cmdPrimeiraFormatacao_Click()
    End Sub

    Private Sub cmdProximaFormatacao_Click() Handles cmdProximaFormatacao.Click
        Controlador.cmdProximaFormatacao_Click()
    End Sub

    Private Sub cmdUltimaFormatacao_Click() Handles cmdUltimaFormatacao.Click
        Controlador.cmdUltimaFormatacao_Click()
    End Sub

    ''' <summary>
    ''' The form lifecycle steps forward the same way as the control events.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so a nonzero value set by the controller can travel back to
    ''' the caller of Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdFormatacao_Leave() Handles mskcdFormatacao.Leave
        Controlador.mskCdFormatacao_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab is the index of the tab that was active before the click and is forwarded by
    ''' reference.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(PreviousTab)
    End Sub

    Private Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles tgrArquivoIntegracao.CellDrag
        Controlador.tgrArquivoIntegracao_CellDrag(Row, Col)
    End Sub

    Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
        Controlador.tgrTabelaDB_CellChange()
    End Sub

    Private Sub TgrTabelaDB_Enter() Handles tgrTabelaDB.Enter
        Controlador.TgrTabelaDB_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace or zero the typed character before the text
    ''' box uses it.
    ''' </summary>
    Private Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short) Handles txtinDelimitadorData.KeyPress
        Controlador.txtinDelimitadorData_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Controlador.txtNMArquivoIntegracao_Leave()
    End Sub

    Private Sub txtNMArquivoDestino_ButtonClick() Handles txtNMArquivoDestino.ButtonClick
        Controlador.txtNMArquivoDestino_ButtonClick()
    End Sub

    Private Sub txtNMArquivoDestino_Leave() Handles txtNMArquivoDestino.Leave
        Controlador.txtNMArquivoDestino_Leave()
    End Sub

    ''' <summary>
    ''' Same key filtering applies to the field separator. Its Leave handler below lets the
    ''' controller check the final value.
    ''' </summary>
    Private Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short) Handles txtSeparadorCampo.KeyPress
        Controlador.txtSeparadorCampo_KeyPress(KeyAscii)
    End Sub

    Private Sub txtSeparadorCampo_Leave() Handles txtSeparadorCampo.Leave
        Controlador.txtSeparadorCampo_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the controller can block or redirect a tab change by
    ''' setting them before the control continues.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

    ''' <summary>
    ''' Same Changing pass-through for the second tab control, kept separate so the controller can
    ''' tell the two apart.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        ' Requis par le concepteur Windows Form.
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
