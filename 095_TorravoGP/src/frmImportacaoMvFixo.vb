''' <summary>
''' Representa a janela controlada <see cref="clrImportacaoMvFixo">controlador</see> 
''' que será utilizada para importação de <b>Movimentação Fixo</b>.
''' </summary>
''' <remarks>
''' Complementação informando que a <i>codificação</i> que normalmente estaria entre 
''' código //---BEGIN_USER_CODE_XXXX e //---END_USER_CODE_XXXX, que não pode
''' ser refatorado, encontra-se no controlador.
''' </remarks>
Partial Public Class frmImportacaoMvFixo
    Implements SULibrary.ISUFormControlado(Of clrImportacaoMvFixo)

    ''' <summary>
    ''' Cached controller that holds this window's logic; it is created on first use through the
    ''' Controlador property rather than when the form is constructed.
    ''' </summary>
    Private glfControlador As clrImportacaoMvFixo

    ''' <summary>
    ''' Representa o controle utilizado que por sua vez, representa o código 
    ''' associado para está janela.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrImportacaoMvFixo Implements SULibrary.ISUFormControlado(Of clrImportacaoMvFixo).Controlador
        Get
            ' The controller is built lazily on the first access and reused afterwards, so the
            ' first event or load call that reaches Controlador creates it and wires the controls.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Cria controlador de <see cref="clrImportacaoMvFixo"/> para está ficha.
    ''' </summary>
    ''' <remarks>
    ''' Utilizado no CriaAssociaControlador apenas para associar o controlado com
    ''' o seu controlador.
    ''' </remarks>
    Public Function CriaAssociaControlador() As clrImportacaoMvFixo Implements SULibrary.ISUFormControlado(Of clrImportacaoMvFixo).CriaAssociaControlador
        ' The controller receives this form, and then every control it works with is copied onto a
        ' matching member. Its code therefore acts directly on this window's controls. A control
        ' added to the form and used by the controller must also be assigned here.
        Dim lotRetorno As New clrImportacaoMvFixo(Me)
        With lotRetorno
            .cboFormatoDataO = cboFormatoDataO
            .chkAno4Digitos = chkAno4Digitos
            .txtSeparadorCampo = txtSeparadorCampo
            .chkConsideraZero = chkConsideraZero
            .cboTabela = cboTabela
            .cboTipoFormatacao = cboTipoFormatacao
            .chkNmCamposPrimeiraLinha = chkNmCamposPrimeiraLinha
            .txtNMArquivoIntegracao = txtNMArquivoIntegracao
            .cmd = cmd
            .sbbButtonBar = sbbButtonBar
            .picPrincipal = picPrincipal
            .tgrTabelaDB = tgrTabelaDB
            .txtinDelimitadorData = txtinDelimitadorData
            .tgrArquivoIntegracao = tgrArquivoIntegracao
            .mskcdFormatacao = mskcdFormatacao
            .cmdFormatacaoAnterior = cmdFormatacaoAnterior
            .txtdsFormatacao = txtdsFormatacao
            .lblComum1 = lblComum1
            .lblComum5 = lblComum5
            .cmdPrimeiraFormatacao = cmdPrimeiraFormatacao
            .cmdProximaFormatacao = cmdProximaFormatacao
            .cmdUltimaFormatacao = cmdUltimaFormatacao
            .Pagina1 = Pagina1
            .Pagina2 = Pagina2
        End With
        ' The new controller is returned to the caller rather than stored. The Controlador getter
        ' is what caches it in glfControlador, so calling this method again produces a second,
        ' separate controller.
        Return lotRetorno
    End Function

    ''' <summary>
    ''' Each handler below only forwards the event, with its arguments unchanged, to the same-named
    ''' method on the controller. Event behaviour is therefore changed in the controller, not here.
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
    ''' KeyCode and Shift are handed on as received, so the controller sees the key exactly as the
    ''' check box reported it.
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

    Private Sub cmdProximaFormatacao_Click() Handles cmdProximaFormatacao.Click
        Controlador.cmdProximaFormatacao_Click()
    End Sub

    Private Sub cmdUltimaFormatacao_Click() Handles cmdUltimaFormatacao.Click
        Controlador.cmdUltimaFormatacao_Click()
    End Sub

    ''' <summary>
    ''' The controller's load logic runs first, and the fixed layout below is applied afterwards.
    ''' Any size or border the controller sets for these containers during load is overwritten.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
        Try
            ' The tab container is placed at left 60 and top 910 with a size of 9255 by 4305, in
            ' the same units the form uses for its other coordinates.
            picPrincipal.Left = 60
            picPrincipal.Top = 910
            picPrincipal.Width = 9255
            picPrincipal.Height = 4305
            ' Both pages get the same 8765 by 3150 size and no border, so they fit inside the 9255
            ' by 4305 container. That leaves 490 units across and 1155 down for the container's
            ' own frame and tabs.
            Pagina1.Width = 8765
            Pagina1.Height = 3150
            Pagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
            Pagina2.Width = 8765
            Pagina2.Height = 3150
            Pagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Catch ex As Exception
            ' Failures are reported through the shared error routine using the VB Err object
            ' rather than the caught exception. Nothing is passed as its second argument.
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdFormatacao_Leave() Handles mskcdFormatacao.Leave
        Controlador.mskcdFormatacao_Leave()
    End Sub

    ''' <summary>
    ''' Columns 1 and 2 of the file grid both reset the grid's help context to 0. Moving to any
    ''' other column leaves the help context as it was.
    ''' </summary>
    Private Sub tgrArquivoIntegracao_ColumnChange() Handles tgrArquivoIntegracao.ColumnChange
        Try
            Select Case tgrArquivoIntegracao.ColumnIndex
                Case 1
                    tgrArquivoIntegracao.HelpContextID = 0
                Case 2
                    tgrArquivoIntegracao.HelpContextID = 0
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only cells in column 1 can start a drag. Before the drag begins, the grid's current row and
    ''' column are moved to the dragged cell, so the drop target can read which file field was
    ''' picked up.
    ''' </summary>
    Private Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles tgrArquivoIntegracao.CellDrag
        Try
            If Col = 1 Then
                tgrArquivoIntegracao.RowIndex = Row
                tgrArquivoIntegracao.ColumnIndex = Col
                ' The drag started here is finished by tgrTabelaDB_DragDrop, which hands the
                ' source control and drop coordinates to the controller.
                tgrArquivoIntegracao.Drag(VBLibrary.VBRUN.DragConstants.vbBeginDrag)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
        Controlador.tgrTabelaDB_CellChange()
    End Sub

    ''' <summary>
    ''' In the database-table grid, columns 2 through 5 reset the help context to 0. Columns 0 and
    ''' 1, and any column above 5, leave it unchanged.
    ''' </summary>
    Private Sub tgrTabelaDB_ColumnChange() Handles tgrTabelaDB.ColumnChange
        Try
            Select Case tgrTabelaDB.ColumnIndex
                Case 2
                    tgrTabelaDB.HelpContextID = 0
                Case 3
                    tgrTabelaDB.HelpContextID = 0
                Case 4
                    tgrTabelaDB.HelpContextID = 0
                Case 5
                    tgrTabelaDB.HelpContextID = 0
            End Select
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The drop is passed on with the source control and the drop position, so the controller can
    ''' read the row and column that were selected when the drag began.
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

    Private Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short) Handles txtinDelimitadorData.KeyPress
        Controlador.txtinDelimitadorData_KeyPress(KeyAscii)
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
    ''' The target tab index and the cancel flag are passed on as received, so the tab change is
    ''' decided by the controller's handler.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

    Private Sub picPrincipal_Click(ByRef value As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(value)
    End Sub

    ''' <summary>
    ''' Activation is handled entirely by the controller, like the load, paint and unload events
    ''' above.
    ''' </summary>
    Private Sub frmImportacaoMvFixo_Activate()
        Controlador.frmImportacaoMvFixo_Activate()
    End Sub
End Class
