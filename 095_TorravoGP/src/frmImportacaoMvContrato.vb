' The form is a thin shell that forwards its user events to a controller of type
' clrImportacaoMvContrato. The controller is built on first use and receives references to the
' form's combos, text boxes, grids, navigation buttons, button bar and the two pages of the tab
' container. Each event goes to the Controlador property and then to the controller method of the
' same name. Form_Load fixes the container and page geometry before the controller's load runs.
' The grid column-change handlers reset HelpContextID for certain columns before forwarding.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.DAO
Imports GP.Comum

Partial Public Class frmImportacaoMvContrato
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrImportacaoMvContrato)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As clrImportacaoMvContrato

    ''' <summary>
    ''' Creates the controller lazily, so the first event that reads this property wires it up.
    ''' Later reads reuse the same instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrImportacaoMvContrato Implements SULibrary.ISUFormControlado(Of clrImportacaoMvContrato).Controlador
        Get
            ' Because of this check, CriaAssociaControlador runs once per form instance through
            ' this property. A direct call to CriaAssociaControlador builds a second controller
            ' that is never stored in glfControlador.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes Me to the controller and then hands it the form's own control instances, so the
    ''' controller reads and changes the same widgets the user sees. The result is returned to
    ''' Controlador, which caches it.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrImportacaoMvContrato Implements ISUFormControlado(Of clrImportacaoMvContrato).CriaAssociaControlador
        ' Assigning to the function name sets the return value, and the With block then fills in
        ' that same object.
        CriaAssociaControlador = New clrImportacaoMvContrato(Me)
        With CriaAssociaControlador
            .cboFormatoDataO = cboFormatoDataO
            .chkAno4Digitos = chkAno4Digitos
            .txtSeparadorCampo = txtSeparadorCampo
            .cboTabela = cboTabela
            .cboTipoFormatacao = cboTipoFormatacao
            .chkNmCamposPrimeiraLinha = chkNmCamposPrimeiraLinha
            .picPrincipal = picPrincipal
            .txtNMArquivoIntegracao = txtNMArquivoIntegracao
            .cmd = cmd
            .sbbButtonBar = sbbButtonBar
            .tgrTabelaDB = tgrTabelaDB
            .txtinDelimitadorData = txtinDelimitadorData
            .tgrArquivoIntegracao = tgrArquivoIntegracao
            .mskcdFormatacao = mskcdFormatacao
            .cmdFormatacaoAnterior = cmdFormatacaoAnterior
            .txtdsFormatacao = txtdsFormatacao
            .cmdPrimeiraFormatacao = cmdPrimeiraFormatacao
            .cmdProximaFormatacao = cmdProximaFormatacao
            .cmdUltimaFormatacao = cmdUltimaFormatacao
            ' These two pages are the ones resized in Form_Load, so the controller works with them
            ' at their final size.
            .Pagina1 = Pagina1
            .Pagina2 = Pagina2
        End With
    End Function

    ''' <summary>
    ''' The handlers from here down only forward to the controller method with the same name.
    ''' Behaviour changes belong in the controller unless a handler does extra work first.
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

    Private Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkAno4Digitos.KeyDown
        Controlador.chkAno4Digitos_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkNmCamposPrimeiraLinha.KeyDown
        Controlador.chkNmCamposPrimeiraLinha_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub Form_Activate()
        Controlador.Form_Activate()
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
    ''' Layout is set before the controller's Form_Load runs, so controller code sees the final
    ''' sizes.
    ''' </summary>
    Private Sub Form_Load()

        'correção do take2 30323
        Me.picPrincipal.Left = 60
        Me.picPrincipal.Top = 910
        ' The pages are 8765 wide inside a 9255 wide container, which leaves 490 units spare
        ' horizontally. The pages are 3150 high against a container height of 4305.
        Me.picPrincipal.Width = 9255
        Me.picPrincipal.Height = 4305
        Me.Pagina1.Width = 8765
        Me.Pagina1.Height = 3150
        ' Removes the page border so the page sits flush inside picPrincipal.
        Me.Pagina1.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone

        Me.Pagina2.Width = 8765
        Me.Pagina2.Height = 3150
        Me.Pagina2.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone

        ' Delegation comes last on purpose. Moving it above the sizing would let the controller
        ' see the designer sizes instead of these ones.
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdFormatacao_Leave() Handles mskcdFormatacao.Leave
        Controlador.mskcdFormatacao_Leave()
    End Sub

    Private Sub tgrArquivoIntegracao_ColumnChange() Handles tgrArquivoIntegracao.ColumnChange
        ' Columns 1 and 2 both reset HelpContextID to 0. Any other column keeps the value it had;
        ' for example, moving to column 3 leaves it unchanged.
        Select Case tgrArquivoIntegracao.ColumnIndex
            Case 1
                tgrArquivoIntegracao.HelpContextID = 0
            Case 2
                tgrArquivoIntegracao.HelpContextID = 0
        End Select
        Controlador.tgrArquivoIntegracao_ColumnChange()
    End Sub

    Private Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles tgrArquivoIntegracao.CellDrag
        Controlador.tgrArquivoIntegracao_CellDrag(Row, Col)
    End Sub

    Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
        Controlador.tgrTabelaDB_CellChange()
    End Sub

    Private Sub tgrTabelaDB_ColumnChange() Handles tgrTabelaDB.ColumnChange
        ' Columns 2 through 5 reset HelpContextID to 0. Column 1, or any column above 5, leaves it
        ' unchanged.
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
        Controlador.tgrTabelaDB_ColumnChange()
    End Sub

    ''' <summary>
    ''' Source and the drop coordinates are passed ByRef, so the controller can work with the
    ''' dragged control directly.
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
    ''' KeyAscii is passed by reference. If the controller's parameter is also ByRef, a changed or
    ''' zeroed key code flows back to the text box.
    ''' </summary>
    Private Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short) Handles txtinDelimitadorData.KeyPress
        Controlador.txtinDelimitadorData_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Controlador.txtNMArquivoIntegracao_Leave()
    End Sub

    ''' <summary>
    ''' Same pass-through as the date delimiter box: the controller sees the key and can alter it
    ''' before the text box handles it.
    ''' </summary>
    Private Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short) Handles txtSeparadorCampo.KeyPress
        Controlador.txtSeparadorCampo_KeyPress(KeyAscii)
    End Sub

    Private Sub txtSeparadorCampo_Leave() Handles txtSeparadorCampo.Leave
        Controlador.txtSeparadorCampo_Leave()
    End Sub

    ''' <summary>
    ''' NextTab and Cancel are passed by reference, so the controller can block a tab change by
    ''' setting Cancel. That only works if its parameters are ByRef as well.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

    Private Sub picPrincipal_Click(ByRef value As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(value)
    End Sub

End Class
