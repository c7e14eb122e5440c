' The form keeps no logic of its own: every handler forwards its arguments to the method of the
' same name on a clrExportacao controller. The controller is built on first use and then cached,
' so every event reaches the one instance and any state it keeps lasts for the life of the form.
' ByRef arguments are passed straight through, so a value the controller writes into them goes
' back to whatever raised the event.
Imports GP.Comum

Partial Public Class frmExportacao
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrExportacao)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and is never reset afterwards.
    ''' </summary>
    Private glfControlador As clrExportacao
    Public ReadOnly Property Controlador As clrExportacao Implements SULibrary.ISUFormControlado(Of clrExportacao).Controlador
        Get
            ' Whichever handler fires first triggers creation, including Form_Load. Every later
            ' call gets the same controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' The object initializer assigns the control properties only after the clrExportacao
    ''' constructor has returned. The constructor therefore gets the form through Me but cannot yet
    ''' use any of these control references.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrExportacao Implements ISUFormControlado(Of clrExportacao).CriaAssociaControlador
        Return New clrExportacao(Me) With {
            .cboTipoFormatacao = cboTipoFormatacao,
            .chkNmCamposPrimeiraLinha = chkNmCamposPrimeiraLinha,
            .txtSeparadorCampo = txtSeparadorCampo,
            .cboFormatoData = cboFormatoData,
            .chkAno4Digitos = chkAno4Digitos,
            .txtinDelimitadorData = txtinDelimitadorData,
            .panRegistroLido = panRegistroLido,
            .cboTabela = cboTabela,
            .txtNMArquivoIntegracao = txtNMArquivoIntegracao,
            .cmd = cmd,
            .cmdCamposTabela = cmdCamposTabela,
            .picPrincipal = picPrincipal,
            .sbbButtonBar = sbbButtonBar,
            .cmdFiltroOrelha = cmdFiltroOrelha,
            .tgrSelecao = tgrSelecao,
            .tgrTabelaDB = tgrTabelaDB,
            .cmdOrigemDestino = cmdOrigemDestino,
            .Pagina1 = Pagina1,
            .Pagina2 = Pagina2,
            .Pagina3 = Pagina3}
    End Function

    ''' <summary>
    ''' The handlers below share one pattern: no checks, no extra work, and only a call to the
    ''' controller method with the matching name.
    ''' </summary>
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
    ''' KeyCode and Shift are ByRef, so the controller can change or clear the key before the
    ''' checkbox handles it.
    ''' </summary>
    Private Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkAno4Digitos.KeyDown
        Controlador.chkAno4Digitos_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkNmCamposPrimeiraLinha.KeyDown
        Controlador.chkNmCamposPrimeiraLinha_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub
    Private Sub cmdCamposTabela_Click() Handles cmdCamposTabela.Click
        Controlador.cmdCamposTabela_Click()
    End Sub

    ''' <summary>
    ''' parEvento carries the button bar's event name as a string. The controller decides how to act
    ''' on each value.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub
    Private Sub cmdFiltroOrelha_Click() Handles cmdFiltroOrelha.Click
        Controlador.cmdFiltroOrelha_Click()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub cmdOrigemDestino_Click() Handles cmdOrigemDestino.Click
        Controlador.cmdOrigemDestino_Click()
    End Sub
    ''' <summary>
    ''' This forwards to Form_Load like the event handlers above do, and it is the likely point
    ''' where the controller gets created.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' If the controller sets Cancel, the value goes back to the caller through the ByRef
    ''' parameter.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' PreviousTab is passed by reference, so the controller can both read and overwrite it.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(PreviousTab)
    End Sub
    Private Sub tgrSelecao_CellChange() Handles tgrSelecao.CellChange
        Controlador.tgrSelecao_CellChange()
    End Sub

    ''' <summary>
    ''' Row is passed by value, so the controller can read the index but cannot change it for the
    ''' grid.
    ''' </summary>
    Private Sub tgrSelecao_RowInsert(ByVal Row As Integer) Handles tgrSelecao.RowInsert
        Controlador.tgrSelecao_RowInsert(Row)
    End Sub
    Private Sub tgrSelecao_RowDelete(ByVal Row As Integer) Handles tgrSelecao.RowDelete
        Controlador.tgrSelecao_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace or suppress the typed character for the
    ''' grid.
    ''' </summary>
    Private Sub tgrSelecao_KeyPress(ByRef KeyAscii As Short) Handles tgrSelecao.KeyPress
        Controlador.tgrSelecao_KeyPress(KeyAscii)
    End Sub
    Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
        Controlador.tgrTabelaDB_CellChange()
    End Sub

    ''' <summary>
    ''' The delimiter box's keystrokes are filtered by the controller, which can rewrite KeyAscii
    ''' before it is applied.
    ''' </summary>
    Private Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short) Handles txtinDelimitadorData.KeyPress
        Controlador.txtinDelimitadorData_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Enter() Handles txtNMArquivoIntegracao.Enter
        Controlador.txtNMArquivoIntegracao_Enter()
    End Sub

    Private Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivoIntegracao.KeyPress
        Controlador.txtNMArquivoIntegracao_KeyPress(KeyAscii)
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
    ''' Both NextTab and Cancel return to the tab control. The controller can cancel the tab change
    ''' or redirect it to another tab.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
