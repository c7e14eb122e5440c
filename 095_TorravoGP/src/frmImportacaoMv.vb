''' <summary>
''' Screen form that holds no import logic of its own: every event handler forwards straight to one
''' clrImportacaoMv controller with the same arguments. The Controlador property builds that
''' controller on first use. It passes the form itself and hands over references to the controls the
''' controller works with. All handlers then share this single instance for the life of the form.
''' Handlers with ByRef parameters pass them through as they are, so values the controller writes
''' into them reach the control that raised the event.
''' </summary>
Public Class frmImportacaoMv
    Implements SULibrary.ISUFormControlado(Of clrImportacaoMv)

    'Variável Local para Objeto Controlador
    Private glfControlador As clrImportacaoMv
    'Propriedade para controle do objeto Controlador
    Public ReadOnly Property Controlador() As clrImportacaoMv Implements SULibrary.ISUFormControlado(Of clrImportacaoMv).Controlador
        Get
            ' The first handler to run builds the controller. Every later access returns the same
            ' cached instance, so state the controller keeps between events is preserved.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    'Cria e Associa Objeto Controlador a Tela
    'Também deverá montar as associações entre atributos
    'do controlador e atributos da tela, para abstrair
    'o controlador de questões relacionadas a tela, como
    'controles que mudam da base de dados desktop para a web       
    Public Function CriaAssociaControlador() As clrImportacaoMv Implements SULibrary.ISUFormControlado(Of clrImportacaoMv).CriaAssociaControlador
        ' The constructor receives the form before the initializer list runs, so the control
        ' properties are still unset inside the constructor and are only filled once this
        ' expression completes. Calling this function directly returns a fresh controller that is
        ' not stored in glfControlador; only the Controlador property caches it.
        Return New clrImportacaoMv(Me) With _
            {.cboFormatoDataO = cboFormatoDataO, _
            .chkAno4Digitos = chkAno4Digitos, _
            .cboInRetificacao = cboInRetificacao, _
            .txtSeparadorCampo = txtSeparadorCampo, _
            .txtinDelimitadorData = txtinDelimitadorData, _
            .chkConsideraZero = chkConsideraZero, _
            .lblTpCalculo = lblTpCalculo, _
            .lblSqCalculo = lblSqCalculo, _
            .mskNrSequencia = mskNrSequencia, _
            .cboTabela = cboTabela, _
            .tgrArquivoIntegracao = tgrArquivoIntegracao, _
            .tgrTabelaDB = tgrTabelaDB, _
            .picPrincipal = picPrincipal, _
            .lblData = lblData, _
            .txtNMArquivoIntegracao = txtNMArquivoIntegracao, _
            .txtArquivoRetorno = txtArquivoRetorno, _
            .cboTipoFormatacao = cboTipoFormatacao, _
            .txtdsFormatacao = txtdsFormatacao, _
            .chkNmCamposPrimeiraLinha = chkNmCamposPrimeiraLinha, _
            .lblCritica = lblCritica, _
            .lblComum3 = lblComum3, _
            .sbbButtonBar = sbbButtonBar, _
            .mskcdFormatacao = mskcdFormatacao, _
            .cmd = cmd, _
            .cmdFormatacaoAnterior = cmdFormatacaoAnterior, _
            .fraDatas = fraDatas, _
            .lblComum1 = lblComum1, _
            .cmdPrimeiraFormatacao = cmdPrimeiraFormatacao, _
            .cmdProximaFormatacao = cmdProximaFormatacao, _
            .cmdUltimaFormatacao = cmdUltimaFormatacao, _
            .lblComum5 = lblComum5, _
            .Pagina1 = Pagina1, _
            .Pagina2 = Pagina2}
    End Function


    ''' <summary>
    ''' Each handler below is a one-line pass-through, so any validation or side effect happens
    ''' inside the matching controller method. Whichever handler fires first triggers creation of
    ''' the controller.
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
    ''' KeyCode and Shift are ByRef, so if the controller changes them, the changed values go back
    ''' to the event source.
    ''' </summary>
    Private Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkAno4Digitos.KeyDown
        Controlador.chkAno4Digitos_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkNmCamposPrimeiraLinha.KeyDown
        Controlador.chkNmCamposPrimeiraLinha_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    Private Sub msknrSequencia_ButtonClick() Handles mskNrSequencia.ButtonClick
        Controlador.msknrSequencia_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub txtArquivoRetorno_ButtonClick() Handles txtArquivoRetorno.ButtonClick
        Controlador.txtArquivoRetorno_ButtonClick()
    End Sub

    Private Sub txtArquivoRetorno_Enter() Handles txtArquivoRetorno.Enter
        Controlador.txtArquivoRetorno_Enter()
    End Sub

    ''' <summary>
    ''' Passing KeyAscii by reference lets the controller replace the typed character code before
    ''' the event source continues with it.
    ''' </summary>
    Private Sub txtArquivoRetorno_KeyPress(ByRef KeyAscii As Short) Handles txtArquivoRetorno.KeyPress
        Controlador.txtArquivoRetorno_KeyPress(KeyAscii)
    End Sub


    Private Sub txtArquivoRetorno_Leave() Handles txtArquivoRetorno.Leave
        Controlador.txtArquivoRetorno_Leave()
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    ''' <summary>
    ''' parEvento is passed by value, so the controller can only read which extra button-bar event
    ''' was raised.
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

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller assigns is returned to whatever raised the
    ''' unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdFormatacao_Leave() Handles mskcdFormatacao.Leave
        Controlador.mskcdFormatacao_Leave()
    End Sub

    Private Sub msknrSequencia_Leave() Handles mskNrSequencia.Leave
        Controlador.msknrSequencia_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are both forwarded by reference, so the controller can read the requested
    ''' tab and set Cancel for the tab control to act on.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' Row and Col are passed by value; the controller receives the coordinates reported by the
    ''' drag event and cannot change them for the grid.
    ''' </summary>
    Private Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles tgrArquivoIntegracao.CellDrag
        Controlador.tgrArquivoIntegracao_CellDrag(Row, Col)
    End Sub

    Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
        Controlador.tgrTabelaDB_CellChange()
    End Sub

    ''' <summary>
    ''' Source, x and Y are all ByRef, so the controller gets the dragged control and drop position
    ''' and any reassignment flows back to the grid's caller.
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
    ''' As with the other KeyPress forwards, the character code is shared by reference, so the
    ''' controller decides what the delimiter field finally receives.
    ''' </summary>
    Private Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short) Handles txtinDelimitadorData.KeyPress
        Controlador.txtinDelimitadorData_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Controlador.txtNMArquivoIntegracao_Leave()
    End Sub

    Private Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short) Handles txtSeparadorCampo.KeyPress
        Controlador.txtSeparadorCampo_KeyPress(KeyAscii)
    End Sub

    ''' <summary>
    ''' The Leave handler runs separately from the KeyPress forward above. A check made here sees
    ''' the whole field value after editing ends rather than single keystrokes.
    ''' </summary>
    Private Sub txtSeparadorCampo_Leave() Handles txtSeparadorCampo.Leave
        Controlador.txtSeparadorCampo_Leave()
    End Sub

End Class
