' Partial form class that hands all of its screen logic to a clrConcursoImportacao controller. The
' form builds that controller on first use and gives it references to its grids, combo boxes, text
' fields, tab pages and button bar. Every handler here only forwards its event, with the same
' arguments, to the controller method of the same name. The controller is therefore the place to
' change behaviour. This class only wires events and exposes the shared controller instance.
Partial Public Class frmConcursoImportacao

    ''' <summary>
    ''' Cache for the controller; stays Nothing until the Controlador property is first read.
    ''' </summary>
    Private glfControlador As clrConcursoImportacao

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True

        InitializeComponent()

        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Shadows hides any base member named Controlador, so calls made through a base-typed
    ''' reference do not reach this lazy getter.
    ''' </summary>
    Public Shadows ReadOnly Property Controlador As clrConcursoImportacao Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrConcursoImportacao).Controlador
        Get
            ' Only the first read creates the controller. Later reads return the same instance, so
            ' any state it keeps lasts across all forwarded events.
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds a new controller on every call. A direct call outside the property gives an instance
    ''' that is not stored in glfControlador and is not the one receiving events.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrConcursoImportacao Implements SULibrary.ISUFormControlado(Of clrConcursoImportacao).CriaAssociaControlador
        ' The object initializer assigns the control references after the constructor has run.
        ' Code inside the constructor cannot yet see these controls through the properties set
        ' here.
        Return New clrConcursoImportacao(Me) With {
            .cboFormatoDataO = Me.cboFormatoDataO,
            .chkAno4Digitos = Me.chkAno4Digitos,
            .cboTabela = Me.cboTabela,
            .txtSeparadorCampo = Me.txtSeparadorCampo,
            .cboTipoFormatacao = Me.cboTipoFormatacao,
            .tgrTabelaDB = Me.tgrTabelaDB,
            .txtinDelimitadorData = Me.txtinDelimitadorData,
            .chkNmCamposPrimeiraLinha = Me.chkNmCamposPrimeiraLinha,
            .lblComumi2 = Me.lblComumi2,
            .picPrincipal = Me.picPrincipal,
            .txtNMArquivoIntegracao = Me.txtNMArquivoIntegracao,
            .cmd = Me.cmd,
            .sbbButtonBar = Me.sbbButtonBar,
            .tgrArquivoIntegracao = Me.tgrArquivoIntegracao,
            .cmdCamposTabela = Me.cmdCamposTabela,
            .mskcdFormatacao = Me.mskcdFormatacao,
            .txtdsFormatacao = Me.txtdsFormatacao,
            .cmdOrigemDestino = Me.cmdOrigemDestino,
            .Pagina1 = Me.Pagina1,
            .Pagina2 = Me.Pagina2
        }
    End Function

    ''' <summary>
    ''' Leave handlers fire when focus exits a control, letting the controller validate or react to
    ''' the value just entered.
    ''' </summary>
    Private Sub cboFormatoDataO_Leave() Handles cboFormatoDataO.Leave
        Me.Controlador.cboFormatoDataO_Leave()
    End Sub

    Private Sub cboTabela_Leave() Handles cboTabela.Leave
        Me.Controlador.cboTabela_Leave()
    End Sub

    Private Sub cboTipoFormatacao_Change() Handles cboTipoFormatacao.Change
        Me.Controlador.cboTipoFormatacao_Change()
    End Sub

    Private Sub cboTipoFormatacao_Click() Handles cboTipoFormatacao.Click
        Me.Controlador.cboTipoFormatacao_Click()
    End Sub

    Private Sub cboTipoFormatacao_Leave() Handles cboTipoFormatacao.Leave
        Me.Controlador.cboTipoFormatacao_Leave()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef. If the controller method also takes them ByRef, any change it
    ''' makes reaches the control that raised the event.
    ''' </summary>
    Private Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkAno4Digitos.KeyDown
        Me.Controlador.chkAno4Digitos_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkNmCamposPrimeiraLinha.KeyDown
        Me.Controlador.chkNmCamposPrimeiraLinha_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Me.Controlador.picPrincipal_Click(PreviousTab)
    End Sub

    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
        Me.Controlador.txtNMArquivoIntegracao_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar reports actions without a dedicated event through this string, which is
    ''' passed on unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCamposTabela_Click() Handles cmdCamposTabela.Click
        Me.Controlador.cmdCamposTabela_Click()
    End Sub

    Private Sub cmdCamposTabela_Enter() Handles cmdCamposTabela.Enter
        Me.Controlador.cmdCamposTabela_Enter()
    End Sub

    Private Sub mskcdFormatacao_ButtonClick() Handles mskcdFormatacao.ButtonClick
        Me.Controlador.mskcdFormatacao_ButtonClick()
    End Sub

    ''' <summary>
    ''' The button bar actions (delete, save, print, clear) each map to one controller method with
    ''' no arguments.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdOrigemDestino_Click() Handles cmdOrigemDestino.Click
        Me.Controlador.cmdOrigemDestino_Click()
    End Sub

    Private Sub cmdOrigemDestino_Enter() Handles cmdOrigemDestino.Enter
        Me.Controlador.cmdOrigemDestino_Enter()
    End Sub

    ''' <summary>
    ''' Unlike the handlers around it, this method has no Handles clause, so nothing in this class
    ''' attaches it to an event. The same holds for Form_Paint and Form_Unload.
    ''' </summary>
    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a controller that takes it ByRef can set it to stop the unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdFormatacao_Leave() Handles mskcdFormatacao.Leave
        Me.Controlador.mskcdFormatacao_Leave()
    End Sub

    ''' <summary>
    ''' Row and Col arrive ByVal, so the controller cannot change them for the grid.
    ''' </summary>
    Private Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles tgrArquivoIntegracao.CellDrag
        Me.Controlador.tgrArquivoIntegracao_CellDrag(Row, Col)
    End Sub

    Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
        Me.Controlador.tgrTabelaDB_CellChange()
    End Sub

    ''' <summary>
    ''' The dragged source control and drop coordinates are passed ByRef, just as the grid supplied
    ''' them.
    ''' </summary>
    Private Sub tgrTabelaDB_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single) Handles tgrTabelaDB.DragDrop
        Me.Controlador.tgrTabelaDB_DragDrop(Source, x, Y)
    End Sub

    Private Sub TgrTabelaDB_Enter() Handles tgrTabelaDB.Enter
        Me.Controlador.TgrTabelaDB_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so a controller taking it ByRef can replace or suppress the typed
    ''' character.
    ''' </summary>
    Private Sub TgrTabelaDB_KeyPress(ByRef KeyAscii As Short) Handles tgrTabelaDB.KeyPress
        Me.Controlador.TgrTabelaDB_KeyPress(KeyAscii)
    End Sub

    Private Sub TgrTabelaDB_RowChange() Handles tgrTabelaDB.RowChange
        Me.Controlador.TgrTabelaDB_RowChange()
    End Sub

    Private Sub txtdsFormatacao_Leave() Handles txtdsFormatacao.Leave
        Me.Controlador.txtdsFormatacao_Leave()
    End Sub

    Private Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short) Handles txtinDelimitadorData.KeyPress
        Me.Controlador.txtinDelimitadorData_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Me.Controlador.txtNMArquivoIntegracao_Leave()
    End Sub

    Private Sub txtSeparadorCampo_Leave() Handles txtSeparadorCampo.Leave
        Me.Controlador.txtSeparadorCampo_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the controller can redirect the tab change or veto it by
    ''' setting Cancel.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Me.Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

End Class
