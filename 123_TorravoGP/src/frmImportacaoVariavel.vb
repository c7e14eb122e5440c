' Form code that passes nearly every control event to a single controller object, created the
' first time it is needed and given references to this form's controls. Each handler goes through
' the Controlador property, so the first event to fire builds the controller. ByRef arguments such
' as KeyCode, KeyAscii, Cancel and the grid colour values are passed straight through, so changes
' the controller makes to them return to the event's caller. The form keeps only two bits of logic
' for itself: it sets per-column help context IDs on the two grids, and it starts a drag from
' column 1 of the file grid, which the database grid's drag-over and drop handlers then receive.
Partial Public Class frmImportacaoVariavel
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrImportacaoVariavel)
    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As clrImportacaoVariavel
    Public ReadOnly Property Controlador As clrImportacaoVariavel Implements SULibrary.ISUFormControlado(Of clrImportacaoVariavel).Controlador
        Get
            ' Lazy creation: the first read builds and stores the controller, and every later read
            ' returns that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrImportacaoVariavel Implements SULibrary.ISUFormControlado(Of clrImportacaoVariavel).CriaAssociaControlador
        ' The form passes itself to the constructor and then assigns each control reference, so
        ' the controller works directly on these controls. A control missing from this list is not
        ' handed to the controller by this method.
        Return New clrImportacaoVariavel(Me) With {
            .cboFormatoDataO = Me.cboFormatoDataO,
            .chkAno4Digitos = Me.chkAno4Digitos,
            .txtSeparadorCampo = Me.txtSeparadorCampo,
            .txtinDelimitadorData = Me.txtinDelimitadorData,
            .cboTabela = Me.cboTabela,
            .chkinPreencherGrade = Me.chkinPreencherGrade,
            .tgrTabelaDB = Me.tgrTabelaDB,
            .cboTipoFormatacao = Me.cboTipoFormatacao,
            .chkNmCamposPrimeiraLinha = Me.chkNmCamposPrimeiraLinha,
            .lblnmArqParametros = Me.lblnmArqParametros,
            .cmd = Me.cmd,
            .picPrincipal = Me.picPrincipal,
            .txtNMArquivoIntegracao = Me.txtNMArquivoIntegracao,
            .sbbButtonBar = Me.sbbButtonBar,
            .tgrArquivoIntegracao = Me.tgrArquivoIntegracao,
            .panRegistroLido = Me.panRegistroLido,
            .Pagina1 = Me.Pagina1,
            .Pagina2 = Me.Pagina2
        }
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
    ''' KeyCode and Shift are ByRef, so a value the controller writes to them returns to the event's
    ''' caller.
    ''' </summary>
    Private Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkAno4Digitos.KeyDown
        Controlador.chkAno4Digitos_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkinPreencherGrade_Click() Handles chkinPreencherGrade.Click
        Controlador.chkinPreencherGrade_Click()
    End Sub

    Private Sub chkinPreencherGrade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkinPreencherGrade.KeyDown
        Controlador.chkinPreencherGrade_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkNmCamposPrimeiraLinha.KeyDown
        Controlador.chkNmCamposPrimeiraLinha_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' PreviousTab is passed ByRef, so the controller can read or change it.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(PreviousTab)
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so whatever the controller writes to it goes back to the unload caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub tgrArquivoIntegracao_ColumnChange() Handles tgrArquivoIntegracao.ColumnChange
        ' The help ID is the form's base ID plus 100 plus the current column index. For example,
        ' base 5000 and column 3 give 5103.
        tgrArquivoIntegracao.HelpContextID = Me.HelpContextID + 100 + tgrArquivoIntegracao.ColumnIndex()
    End Sub

    Private Sub tgrArquivoIntegracao_CellDrag(Row As Integer, Col As Short) Handles tgrArquivoIntegracao.CellDrag
        ' The controller runs before the drag starts. Only column 1 begins a drag here, and a drag
        ' from any other column is left to the controller alone.
        Controlador.tgrArquivoIntegracao_CellDrag(Row, Col)
        If Col = 1 Then
            tgrArquivoIntegracao.Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)
        End If
    End Sub

    Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
        Controlador.tgrTabelaDB_CellChange()
    End Sub

    Private Sub tgrTabelaDB_ColumnChange() Handles tgrTabelaDB.ColumnChange
        ' This grid uses an offset of 200 instead of 100, so its help IDs stay apart from the file
        ' grid's while column indexes stay below 100. For example, base 5000 and column 2 give
        ' 5202.
        tgrTabelaDB.HelpContextID = Me.HelpContextID + 200 + tgrTabelaDB.ColumnIndex
    End Sub

    Private Sub tgrTabelaDB_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As System.Single, ByRef Y As System.Single) Handles tgrTabelaDB.DragDrop
        ' Source is the control being dragged, such as the file grid after the drag begun in
        ' CellDrag.
        Controlador.tgrTabelaDB_DragDrop(Source, x, Y)
    End Sub

    Private Sub tgrTabelaDB_DragOver(ByRef Source As System.Windows.Forms.Control, ByRef x As System.Single, ByRef Y As System.Single, ByRef state As System.Int16) Handles tgrTabelaDB.DragOver
        Controlador.tgrTabelaDB_DragOver(Source, x, Y, state)
    End Sub

    ''' <summary>
    ''' FgColor, BgColor and FontStyle are ByRef outputs, so whatever the controller sets decides
    ''' how the cell at Row and Col is drawn.
    ''' </summary>
    Private Sub tgrTabelaDB_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short, Row As Integer, Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle) Handles tgrTabelaDB.FetchAttributes
        Controlador.tgrTabelaDB_FetchAttributes(Status, Split, Row, Col, FgColor, BgColor, FontStyle)
    End Sub

    Private Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short) Handles txtinDelimitadorData.KeyPress
        ' KeyAscii is ByRef, so the controller can replace the typed key before the text box gets
        ' it.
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

    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        ' NextTab and Cancel are ByRef, so the controller can change the target page or set Cancel
        ' to stop the page change.
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub
End Class
