' Windows form for configuring a file import: it owns the controls and hands each event to a
' single controller object, which holds the screen's logic. The controller is created lazily on
' first use of the Controlador property, and receives references to the form's controls when it is
' built. The event handlers forward their calls and arguments to same-named controller methods.
' Form_Load first fixes the size and position of the main container and its two pages. The two
' grid ColumnChange handlers first set a help context ID for the current column.
Partial Public Class frmImportacaoMvFaltas
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrImportacaoMvFaltas)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read, and it is
    ''' then reused, so all handlers share one controller and its state.
    ''' </summary>
    Private glfControlador As clrImportacaoMvFaltas

    ''' <summary>
    ''' Handlers must read the controller through this property rather than the field, because the
    ''' field is still Nothing before the first access.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrImportacaoMvFaltas Implements SULibrary.ISUFormControlado(Of clrImportacaoMvFaltas).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' The object initializer copies whatever the control fields hold at call time, so this must
    ''' run after the controls exist or the controller receives Nothing references. Calling it
    ''' directly builds a second controller that is not stored in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrImportacaoMvFaltas Implements ISUFormControlado(Of clrImportacaoMvFaltas).CriaAssociaControlador
        Return New clrImportacaoMvFaltas(Me) With {
            .cboFormatoDataO = cboFormatoDataO,
            .chkAno4Digitos = chkAno4Digitos,
            .txtSeparadorCampo = txtSeparadorCampo,
            .cboTabela = cboTabela,
            .cboTipoFormatacao = cboTipoFormatacao,
            .chkNmCamposPrimeiraLinha = chkNmCamposPrimeiraLinha,
            .chkConsideraZero = chkConsideraZero,
            .picPrincipal = picPrincipal,
            .sbbButtonBar = sbbButtonBar,
            .mskcdFormatacao = mskcdFormatacao,
            .txtdsFormatacao = txtdsFormatacao,
            .txtNMArquivoIntegracao = txtNMArquivoIntegracao,
            .txtinDelimitadorData = txtinDelimitadorData,
            .cmd = cmd,
            .cmdFormatacaoAnterior = cmdFormatacaoAnterior,
            .tgrArquivoIntegracao = tgrArquivoIntegracao,
            .tgrTabelaDB = tgrTabelaDB,
            .cmdPrimeiraFormatacao = cmdPrimeiraFormatacao,
            .cmdProximaFormatacao = cmdProximaFormatacao,
            .cmdUltimaFormatacao = cmdUltimaFormatacao,
            .Pagina1 = Pagina1,
            .Pagina2 = Pagina2}
    End Function

    ''' <summary>
    ''' Focus-leave handlers like this one just forward to the controller method of the same name.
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
    ''' The key code and shift state are passed on unchanged, and the controller decides what the
    ''' key does.
    ''' </summary>
    Private Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkAno4Digitos.KeyDown
        Controlador.chkAno4Digitos_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkAno4Digitos_Leave() Handles chkAno4Digitos.Leave
        Controlador.chkAno4Digitos_Leave()
    End Sub

    Private Sub chkConsideraZero_Leave() Handles chkConsideraZero.Leave
        Controlador.chkConsideraZero_Leave()
    End Sub

    Private Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkNmCamposPrimeiraLinha.KeyDown
        Controlador.chkNmCamposPrimeiraLinha_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkNmCamposPrimeiraLinha_Leave() Handles chkNmCamposPrimeiraLinha.Leave
        Controlador.chkNmCamposPrimeiraLinha_Leave()
    End Sub

    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    ''' <summary>
    ''' The Grava, Exclui, Imprime and Limpa button-bar events each map to their own controller
    ''' method, while any other button arrives through OutrosEventos as a string.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub txtinDelimitadorData_Leave() Handles txtinDelimitadorData.Leave
        Controlador.txtinDelimitadorData_Leave()
    End Sub
    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    ''' <summary>
    ''' parEvento identifies which extra button-bar action fired, and its interpretation is left to
    ''' the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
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

    Private Sub Form_Load()
        ' Layout is fixed in code before the controller's Form_Load runs, so the controller starts
        ' with the container at its final size.
        picPrincipal.Left = 60
        picPrincipal.Top = 910
        picPrincipal.Width = 9255
        picPrincipal.Height = 4305

        ' Both pages get identical dimensions and no border, so switching between them does not
        ' shift the visible area.
        Pagina1.Width = 8765
        Pagina1.Height = 3150
        Pagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb0None

        Pagina2.Width = 8765
        Pagina2.Height = 3150
        Pagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vb0None

        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub
    Private Sub mskcdFormatacao_Leave() Handles mskcdFormatacao.Leave
        Controlador.mskcdFormatacao_Leave()
    End Sub
    Private Sub tgrArquivoIntegracao_ColumnChange() Handles tgrArquivoIntegracao.ColumnChange
        ' Columns 1 and 2 share one help ID. Any other column leaves HelpContextID at whatever
        ' value was last set, because there is no Case Else.
        Select Case tgrArquivoIntegracao.ColumnIndex
            Case 1
                tgrArquivoIntegracao.HelpContextID = 181013
            Case 2
                tgrArquivoIntegracao.HelpContextID = 181013
        End Select
        ' The help ID is assigned before delegating, so the controller sees it already updated for
        ' the new column.
        Controlador.tgrArquivoIntegracao_ColumnChange()
    End Sub

    ''' <summary>
    ''' The dragged cell's row and column are passed on, and the controller pairs them with the
    ''' later drop on tgrTabelaDB.
    ''' </summary>
    Private Sub tgrArquivoIntegracao_CellDrag(Row As Integer, Col As Short) Handles tgrArquivoIntegracao.CellDrag
        Controlador.tgrArquivoIntegracao_CellDrag(Row, Col)
    End Sub

    Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
        Controlador.tgrTabelaDB_CellChange()
    End Sub

    Private Sub tgrTabelaDB_ColumnChange() Handles tgrTabelaDB.ColumnChange
        ' Columns 2 to 5 each get a distinct help ID. Columns 0, 1 or above 5 keep the previous ID
        ' unchanged.
        Select Case tgrTabelaDB.ColumnIndex
            Case 2
                tgrTabelaDB.HelpContextID = 181014
            Case 3
                tgrTabelaDB.HelpContextID = 181015
            Case 4
                tgrTabelaDB.HelpContextID = 181016
            Case 5
                tgrTabelaDB.HelpContextID = 181017
        End Select
        Controlador.tgrTabelaDB_ColumnChange()
    End Sub

    ''' <summary>
    ''' The drop source and coordinates are forwarded so the controller can resolve which dragged
    ''' field lands on this grid.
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
    ''' Keystrokes in the delimiter boxes go to the controller before the text changes, so it can
    ''' inspect or alter KeyAscii.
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

    Private Sub txtSeparadorCampo_Leave() Handles txtSeparadorCampo.Leave
        Controlador.txtSeparadorCampo_Leave()
    End Sub
    ''' <summary>
    ''' NextTab and Cancel are handed to the controller before the tab switch completes, so it can
    ''' evaluate the pending page change.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

    ''' <summary>
    ''' value is the clicked tab's index, forwarded unchanged to the controller.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef value As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(value)
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
