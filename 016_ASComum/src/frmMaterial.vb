' Hosts the material form's controls and hands almost all of their behaviour to a clrMaterial
' controller. Every event handler is a one-line pass-through to the Controlador property, which
' builds the controller on first use and then reuses it. When it is built, the controller receives
' references to the form's own controls, so the form and the controller act on the same control
' objects. The form's own work is limited to the load sequence. It adjusts captions, the help
' context, hidden focus boxes and background colours, then calls the controller's Form_Load. Last,
' it disables the tab assist controls according to which tabs that call left visible.
Imports System.ComponentModel

Imports SULibrary
Imports SUControls

Partial Public Class frmMaterial
    Implements SULibrary.ISUFormControlado(Of clrMaterial)

    ''' <summary>
    ''' Wraps the designer-created Label1_000 as a one-element control array; it stays Nothing until
    ''' InitializeComponents has run.
    ''' </summary>
    Public Label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    ''' <summary>
    ''' Backing store for the controller; Nothing until Controlador is first read, then the single
    ''' instance for the life of the form.
    ''' </summary>
    Private _controlador As clrMaterial

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Every handler below goes through this property, so whichever comes first (Form_Load or an
    ''' earlier event) creates the controller; no handler touches _controlador directly.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrMaterial Implements SULibrary.ISUFormControlado(Of clrMaterial).Controlador
        Get
            ' The first read finds Nothing, calls CriaAssociaControlador and stores the result.
            ' Each later read returns that same instance, so controller state persists across
            ' events.
            If _controlador Is Nothing Then
                _controlador = Me.CriaAssociaControlador
            End If
            Return _controlador
        End Get
    End Property

    ''' <summary>
    ''' Each handler from here on only forwards the event to the controller method of the same name.
    ''' Any rule about the field lives in clrMaterial, not here.
    ''' </summary>
    Private Sub cbotpMateriaTCE_Leave() Handles cbotpMateriaTCE.Leave
        Controlador.cbotpMateriaTCE_Leave()
    End Sub

    Private Sub chkImplantaSaldoAut_Click() Handles chkImplantaSaldoAut.Click
        Controlador.chkImplantaSaldoAut_Click()
    End Sub

    Private Sub chkinControleLocalFisico_Click() Handles chkinControleLocalFisico.Click
        Controlador.chkinControleLocalFisico_Click()
    End Sub

    Private Sub chkinEstocavel_Click() Handles chkinEstocavel.Click
        Controlador.chkinEstocavel_Click()
    End Sub

    Private Sub chkinIncideIPI_Click() Handles chkinIncideIPI.Click
        Controlador.chkinIncideIPI_Click()
    End Sub

    Private Sub chkInLiberaAf_Click() Handles chkInLiberaAf.Click
        Controlador.chkInLiberaAf_Click()
    End Sub

    Private Sub cmbTpFormato_Leave() Handles cmbTpFormato.Leave
        Controlador.cmbTpFormato_Leave()
    End Sub

    ''' <summary>
    ''' Only the event itself is forwarded; this handler leaves the ByRef Cancel flag as it arrived.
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

    Private Sub cmdVisualizaDocBanco_Leave() Handles cmdVisualizaDocBanco.Leave
        Controlador.cmdVisualizaDocBanco_Leave()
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

    Private Sub mskcdLocalFisico_ButtonClick() Handles mskcdLocalFisico.ButtonClick
        Controlador.mskcdLocalFisico_ButtonClick()
    End Sub

    Private Sub mskcdProduto_ButtonClick() Handles mskcdProduto.ButtonClick
        Controlador.mskcdProduto_ButtonClick()
    End Sub

    Private Sub mskCdTpMaterialAf_ButtonClick() Handles mskCdTpMaterialAf.ButtonClick
        Controlador.mskCdTpMaterialAf_ButtonClick()
    End Sub

    Private Sub mskcdUnidadeMedida_ButtonClick() Handles mskcdUnidadeMedida.ButtonClick
        Controlador.mskcdUnidadeMedida_ButtonClick()
    End Sub

    ''' <summary>
    ''' KeyAscii is passed ByRef on to the controller, so any value the controller assigns to it is
    ''' what the control receives as the typed key.
    ''' </summary>
    Private Sub mskdsDocumento_KeyPress(ByRef KeyAscii As Short) Handles mskdsDocumento.KeyPress
        Controlador.mskdsDocumento_KeyPress(KeyAscii)
    End Sub

    Private Sub mskdsDocumento_Leave() Handles mskdsDocumento.Leave
        Controlador.mskdsDocumento_Leave()
    End Sub

    Private Sub mskdtAlteracao_Leave() Handles mskdtAlteracao.Leave
        Controlador.mskdtAlteracao_Leave()
    End Sub

    Private Sub mskdtDocumento_Enter() Handles mskdtDocumento.Enter
        Controlador.mskdtDocumento_Enter()
    End Sub

    Private Sub mskdtDocumento_Leave() Handles mskdtDocumento.Leave
        Controlador.mskdtDocumento_Leave()
    End Sub

    Private Sub mskdtImplantacao_Leave() Handles mskdtImplantacao.Leave
        Controlador.mskdtImplantacao_Leave()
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

    Private Sub mskvlCadastro_Enter() Handles mskvlCadastro.Enter
        Controlador.mskvlCadastro_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are both forwarded ByRef, so changes made by the controller flow back into
    ''' the key event.
    ''' </summary>
    Private Sub mskvlCadastro_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskvlCadastro.KeyDown
        Controlador.mskvlCadastro_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskvlCadastro_Leave() Handles mskvlCadastro.Leave
        Controlador.mskvlCadastro_Leave()
    End Sub

    ''' <summary>
    ''' The button bar's delete, save and clear events all go straight to the controller; the form
    ''' adds no checks of its own before them.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Runs the form-side setup before the controller's load, so the controller starts from the
    ''' adjusted captions, help context and control positions.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        ' The tab caption and the check box caption are given the same text. String.Format fills a
        ' {0} placeholder in the designer caption of chkInLiberaAf; if the caption has no
        ' placeholder, it is left unchanged.
        TabAF.Text = "GARMETIX AF"
        chkInLiberaAf.Text = String.Format(chkInLiberaAf.Text, "GARMETIX AF")

        ' The help topic is chosen by the running system. AF, CM and any other value share one
        ' context ID, and only LC gets a different one.
        Select Case modXLIB.glbSistema.Sistema

            Case enuSistemas.AF

              Me.HelpContextID = 106010000
            Case enuSistemas.CM

              Me.HelpContextID = 106010000
            Case enuSistemas.LC

              Me.HelpContextID = 407031000
            Case Else

              Me.HelpContextID = 106010000

        End Select

        ' The two focus boxes are moved above the visible area rather than hidden, so they stay on
        ' the form and their Enter handlers further down can still run when focus reaches them.
        txtFocoDsProduto.Top = -1000
        txtFocoNome.Top = -1000

        ' The three picture containers are painted with the system control colour so they blend
        ' with the form background.
        picDocumentos.BackColor = System.Drawing.SystemColors.Control
        picMaterialLocal.BackColor = System.Drawing.SystemColors.Control
        picDadosMaterial.BackColor = System.Drawing.SystemColors.Control


        ' Must come before the checks below, which read tab visibility as it stands after the
        ' controller's load.
        Me.Controlador.Form_Load()

        ' The assists are disabled in a cascade, each needing every later tab hidden. For example,
        ' with tabs 5 and 6 hidden and tab 4 visible, SuTabAssist5 and SuTabAssist4 are disabled
        ' and SuTabAssist3 stays enabled.
        If Not SSTab.TabVisible(6) Then
            SuTabAssist5.Enabled = False
        End If


        If Not SSTab.TabVisible(5) And Not SSTab.TabVisible(6) Then
            SuTabAssist4.Enabled = False
        End If

        ' SuTabAssist3 is disabled only when tabs 4, 5 and 6 are all hidden.
        If Not SSTab.TabVisible(4) And Not SSTab.TabVisible(5) And Not SSTab.TabVisible(6) Then
            SuTabAssist3.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Forwarded on every repaint, so the controller's Form_Paint runs as often as the form
    ''' redraws.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Me.Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value set by the controller reaches the unload event and
    ''' decides whether the form closes.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdClasseReduzido_Leave() Handles mskcdClasseReduzido.Leave
        Controlador.mskcdClasseReduzido_Leave()
    End Sub

    Private Sub mskcdLocalFisico_Leave() Handles mskcdLocalFisico.Leave
        Controlador.mskcdLocalFisico_Leave()
    End Sub

    Private Sub mskcdProduto_Change() Handles mskcdProduto.Change
        Controlador.mskcdProduto_Change()
    End Sub

    Private Sub mskcdProduto_Leave() Handles mskcdProduto.Leave
        Controlador.mskcdProduto_Leave()
    End Sub

    Private Sub mskCdTpMaterialAf_Leave() Handles mskCdTpMaterialAf.Leave
        Controlador.mskCdTpMaterialAf_Leave()
    End Sub

    Private Sub mskcdUnidadeMedida_Leave() Handles mskcdUnidadeMedida.Leave
        Controlador.mskcdUnidadeMedida_Leave()
    End Sub

    ''' <summary>
    ''' Only the click is forwarded; the PreviousTab index is not passed on.
    ''' </summary>
    Private Sub SSTab_Click(ByRef PreviousTab As Short) Handles SSTab.Click
        Controlador.SSTab_Click()
    End Sub

    ''' <summary>
    ''' The grid column that raised the button click is forwarded so the controller can tell which
    ''' column's button was pressed.
    ''' </summary>
    Private Sub trgLocalizacao_ButtonClickExt(ByVal Col As Short) Handles trgLocalizacao.ButtonClickExt
        Controlador.trgLocalizacao_ButtonClickExt(Col)
    End Sub

    Private Sub trgLocalizacao_ColumnChange() Handles trgLocalizacao.ColumnChange
        Controlador.trgLocalizacao_ColumnChange()
    End Sub

    ''' <summary>
    ''' Row insert and delete events on the location grid pass the affected row number through
    ''' unchanged.
    ''' </summary>
    Private Sub trgLocalizacao_RowInsert(ByVal Row As Integer) Handles trgLocalizacao.RowInsert
        Controlador.trgLocalizacao_RowInsert(Row)
    End Sub

    Private Sub trgLocalizacao_RowDelete(ByVal Row As Integer) Handles trgLocalizacao.RowDelete
        Controlador.trgLocalizacao_RowDelete(Row)
    End Sub

    ''' <summary>
    ''' Value is ByRef, so the tooltip text the grid shows is whatever the controller leaves in it.
    ''' </summary>
    Private Sub trgMaterial_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgMaterial.FetchToolTip
        Controlador.trgMaterial_FetchToolTip(Row, col, ColumnText, Value)
    End Sub

    ''' <summary>
    ''' The sequence grid's click, double-click, delete, tooltip and enter events are all routed to
    ''' matching controller methods.
    ''' </summary>
    Private Sub trgSequencias_Click() Handles trgSequencias.Click
        Controlador.trgSequencias_Click()
    End Sub

    Private Sub trgSequencias_DblClick() Handles trgSequencias.DblClick
        Controlador.trgSequencias_DblClick()
    End Sub

    Private Sub trgSequencias_RowDelete(ByVal Row As Integer) Handles trgSequencias.RowDelete
        Controlador.trgSequencias_RowDelete(Row)
    End Sub

    Private Sub trgSequencias_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgSequencias.FetchToolTip
        Controlador.trgSequencias_FetchToolTip(Row, col, ColumnText, Value)
    End Sub

    Private Sub trgSequencias_Enter() Handles trgSequencias.Enter
        Controlador.trgSequencias_Enter()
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

    Private Sub txtdsProduto_KeyPress(ByRef KeyAscii As Short) Handles txtdsProduto.KeyPress
        Controlador.txtdsProduto_KeyPress(KeyAscii)
    End Sub

    Private Sub txtdsProduto_Leave() Handles txtdsProduto.Leave
        Controlador.txtdsProduto_Leave()
    End Sub

    ''' <summary>
    ''' These two handlers differ from the rest by passing sender and e through as received.
    ''' </summary>
    Private Sub txtFocoNome_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFocoNome.Enter
        Controlador.txtFocoNome_Enter(sender, e)
    End Sub

    Private Sub txtFocoDsProduto_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFocoDsProduto.Enter
        Controlador.txtFocoDsProduto_Enter(sender, e)
    End Sub


    Private Sub chkInBloqueado_Click() Handles chkInBloqueado.Click
        Controlador.chkInBloqueado_Click()
    End Sub

    Private Sub trgHistorico_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgHistorico.FetchToolTip
        Controlador.trgHistorico_FetchToolTip(Row, Col, ColumnText, Value)
    End Sub

    ''' <summary>
    ''' Builds the controller around this form, then hands it references to the controls it works
    ''' on. The object initializer assigns these properties only after the clrMaterial constructor
    ''' returns, so the constructor itself cannot use them. Controls the form manages itself in
    ''' Form_Load, such as the picture boxes and tab assists, are not in this list.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMaterial Implements SULibrary.ISUFormControlado(Of clrMaterial).CriaAssociaControlador
        Return New clrMaterial(Me) With {.SSTab = Me.SSTab _
                                                        , .cboTipoMaterialTCEPR = Me.cboTipoMaterialTCEPR _
                                                        , .chkinIncideIPI = Me.chkinIncideIPI _
                                                        , .chkinControleLocalFisico = Me.chkinControleLocalFisico _
                                                        , .chkinControleVencimento = Me.chkinControleVencimento _
                                                        , .chkinEstocavel = Me.chkinEstocavel _
                                                        , .chkImplantaSaldoAut = Me.chkImplantaSaldoAut _
                                                        , .txtdaProduto = Me.txtdaProduto _
                                                        , .mskcdLocalFisico = Me.mskcdLocalFisico _
                                                        , .txtpcIPI = Me.txtpcIPI _
                                                        , .mskcdClasseReduzido = Me.mskcdClasseReduzido _
                                                        , .mskcdUnidadeMedida = Me.mskcdUnidadeMedida _
                                                        , .trgMaterial = Me.trgMaterial _
                                                        , .mskvlCadastro = Me.mskvlCadastro _
                                                        , .mskdtImplantacao = Me.mskdtImplantacao _
                                                        , .lblTipoMaterialTCEPR = Me.lblTipoMaterialTCEPR _
                                                        , .trgLocalizacao = Me.trgLocalizacao _
                                                        , .cmbTpFormato = Me.cmbTpFormato _
                                                        , .cmdVisualizaDoc = Me.cmdVisualizaDoc _
                                                        , .cmdVisualizaDocBanco = Me.cmdVisualizaDocBanco _
                                                        , .mskdsDocumento = Me.mskdsDocumento _
                                                        , .mskcamArquivo = Me.mskcamArquivo _
                                                        , .mskdtDocumento = Me.mskdtDocumento _
                                                        , .mskNrSequencia = Me.mskNrSequencia _
                                                        , .trgSequencias = Me.trgSequencias _
                                                        , .lblFmtArq = Me.lblFmtArq _
                                                        , .cbotpMateriaTCE = Me.cbotpMateriaTCE _
                                                        , .mskEstMinimo = Me.mskEstMinimo _
                                                        , .mskCdTpMaterialAf = Me.mskCdTpMaterialAf _
                                                        , .lblValorUnitario = Me.lblValorUnitario _
                                                        , .lblSaldoMaterial = Me.lblSaldoMaterial _
                                                        , .lblsgUnidMedSaldo = Me.lblsgUnidMedSaldo _
                                                        , .lblsgUnidMedEstMinimo = Me.lblsgUnidMedEstMinimo _
                                                        , .lblTipoMaterialTCE = Me.lblTipoMaterialTCE _
                                                        , .lblCaptionValorUnitario = Me.lblCaptionValorUnitario _
                                                        , .lblCaptionSaldoMaterial = Me.lblCaptionSaldoMaterial _
                                                        , .chkInLiberaAf = Me.chkInLiberaAf _
                                                        , .trgHistorico = Me.trgHistorico _
                                                        , .mskdtAlteracao = Me.mskdtAlteracao _
                                                        , .mskdsJustificativa = Me.mskdsJustificativa _
                                                        , .mskSubFamiliaTCE = Me.mskSubFamiliaTCE _
                                                        , .mskFamiliaTCE = Me.mskFamiliaTCE _
                                                        , .chkInBloqueado = Me.chkInBloqueado _
                                                        , .sbbButtonBar = Me.sbbButtonBar _
                                                        , .mskcdProduto = Me.mskcdProduto _
                                                        , .txtdsProduto = Me.txtdsProduto _
                                                        , .lblTipoAcesso = Me.lblTipoAcesso _
                                                        , .txtFocoNome = Me.txtFocoNome _
                                                        , .txtFocoDsProduto = Me.txtFocoDsProduto _
                                                        , .txtdsCaracteristica = Me.txtdsCaracteristica _
                                                        , .trgParametrosConsumoMensal = Me.trgParametrosConsumoMensal _
                                                        }

    End Function

    ''' <summary>
    ''' The consumption parameters grid, the last control handed to the controller, gets its tooltip
    ''' text from the controller through the ByRef Value, like the other grids.
    ''' </summary>
    Private Sub trgParametrosConsumoMensal_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgParametrosConsumoMensal.FetchToolTip
        Controlador.trgParametrosConsumoMensal_FetchToolTip(Row, Col, ColumnText, Value)
    End Sub


End Class
