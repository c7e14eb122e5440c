' Binds a collective-termination form to a controller of type clrRescisaoColetiva and routes
' events raised by the form, its button bar, its masked fields, its combo and check boxes and its
' grid to same-named methods on that controller. The form itself has no business logic. The
' controller is created on first use and gets references to the form's controls. After that, every
' handler reaches it through the Controlador property, so they all share one instance.
Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports SULibrary

Partial Public Class frmRescisaoColetiva
    Implements ISUFormControlado(Of clrRescisaoColetiva)

#Region "Inicialização dos componentes do UserControl"
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
#End Region

#Region "Inicialização do Controlador"
    ''' <summary>
    ''' Backing field for the shared controller. It stays Nothing until Controlador is first read,
    ''' and it is assigned only there.
    ''' </summary>
    Private glfControlador As clrRescisaoColetiva

    ''' <summary>
    ''' Lazy accessor. Whichever event fires first creates the controller, and every later handler
    ''' reuses that same instance.
    ''' </summary>
    Public ReadOnly Property Controlador As clrRescisaoColetiva Implements ISUFormControlado(Of clrRescisaoColetiva).Controlador
        Get
            ' CriaAssociaControlador returns a new instance on each call. Calling it directly
            ' instead of going through this check would leave the form and the caller holding
            ' different controllers.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrRescisaoColetiva Implements ISUFormControlado(Of clrRescisaoColetiva).CriaAssociaControlador
        ' The controls are assigned through an object initializer, which runs after the
        ' constructor finishes. The constructor can therefore use Me but not these control fields.
        ' Each control must already exist when this runs, or the controller receives Nothing for
        ' it.
        Return New clrRescisaoColetiva(Me) _
            With {.mskDtDesligamento = mskDtDesligamento _
            , .cmbTipoAvisoPrevio = cmbTipoAvisoPrevio _
            , .chkInPagaDiaDesligamento = chkInPagaDiaDesligamento _
            , .mskCdDesligamento = mskCdDesligamento _
            , .sbbButtonBar = sbbButtonBar _
            , .trgRescisao = trgRescisao _
            , .mskDtPagto = mskDtPagto _
            , .CboTipoCOntrato = CboTipoCOntrato _
            , .chkInRecolheGRFP = chkInRecolheGRFP _
            , .chkinFGTSAntGRFP = chkinFGTSAntGRFP _
            , .mskdtEmissaoTermo = mskdtEmissaoTermo _
            , .lblDsMotivo = lblDsMotivo _
            , .chkInPagtoJuntoFolha = chkInPagtoJuntoFolha _
            , .lblTipoAvisoPrevio = lblTipoAvisoPrevio _
            }
    End Function

#End Region

#Region "Ajusta método Leave de componentes"
    ''' <summary>
    ''' Focus-leave events for the contract-type combo and the pay-termination-day check box are
    ''' handed to the controller unchanged.
    ''' </summary>
    Private Sub CboTipoCOntrato_Leave() Handles CboTipoCOntrato.Leave
        Controlador.CboTipoCOntrato_Leave()
    End Sub
    Private Sub chkInPagaDiaDesligamento_Leave() Handles chkInPagaDiaDesligamento.Leave
        Controlador.chkInPagaDiaDesligamento_Leave()
    End Sub

#End Region

#Region "Ajuste método Click de componentes"
    ''' <summary>
    ''' Clicking the GRFP check box is forwarded unchanged; any toggling logic lives in the
    ''' controller.
    ''' </summary>
    Private Sub chkInRecolheGRFP_Click() Handles chkInRecolheGRFP.Click
        Controlador.chkInRecolheGRFP_Click()
    End Sub

#End Region

#Region "Ajuste método DropDown e Dropdown"
    ''' <summary>
    ''' The notice-type combo forwards its drop-down, enter and leave events separately, so the
    ''' controller sees each stage of the interaction.
    ''' </summary>
    Private Sub cmbTipoAvisoPrevio_DropDown() Handles cmbTipoAvisoPrevio.DropDown
        Controlador.cmbTipoAvisoPrevio_DropDown()
    End Sub
    Private Sub cmbTipoAvisoPrevio_Enter() Handles cmbTipoAvisoPrevio.Enter
        Controlador.cmbTipoAvisoPrevio_Enter()
    End Sub
    Private Sub cmbTipoAvisoPrevio_Leave() Handles cmbTipoAvisoPrevio.Leave
        Controlador.cmbTipoAvisoPrevio_Leave()
    End Sub

#End Region

#Region "Ajuste outros eventos da barra de botões"
    ''' <summary>
    ''' Extra button-bar actions arrive as a string name, which is passed through untouched for the
    ''' controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

#End Region

#Region "Ajuste evento click dos botões de mask da tela"
    ''' <summary>
    ''' The button parts of the date and termination-code masked fields each forward a parameterless
    ''' click.
    ''' </summary>
    Private Sub mskDtDesligamento_ButtonClick() Handles mskDtDesligamento.ButtonClick
        Controlador.mskDtDesligamento_ButtonClick()
    End Sub
    Private Sub mskDtPagto_ButtonClick() Handles mskDtPagto.ButtonClick
        Controlador.mskDtPagto_ButtonClick()
    End Sub
    Private Sub mskdtEmissaoTermo_ButtonClick() Handles mskdtEmissaoTermo.ButtonClick
        Controlador.mskdtEmissaoTermo_ButtonClick()
    End Sub
    Private Sub mskCdDesligamento_ButtonClick() Handles mskCdDesligamento.ButtonClick
        Controlador.mskCdDesligamento_ButtonClick()
    End Sub

#End Region

#Region "Ajusta método controlador da barra de botões"
    ''' <summary>
    ''' Delete, save and clear from the button bar go straight to the controller.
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


#End Region

#Region "Ajustes métodos controladores de eventos do form"

    ''' <summary>
    ''' Load normally reads Controlador first, so it creates and wires the controller, unless
    ''' another event ran earlier.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel arrives ByRef and is handed on as is. A value set by the controller reaches the
    ''' raiser only if the controller's own parameter is also ByRef.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

#End Region

#Region "Ajuste métodos controladores de componentes da tela"
    ''' <summary>
    ''' Enter and leave events of the masked fields are forwarded one-to-one to controller methods
    ''' of the same name.
    ''' </summary>
    Private Sub mskcddesligamento_Leave() Handles mskCdDesligamento.Leave
        Controlador.mskcddesligamento_Leave()
    End Sub
    Private Sub mskDtDesligamento_Enter() Handles mskDtDesligamento.Enter
        Controlador.mskDtDesligamento_Enter()
    End Sub
    Private Sub mskDtDesligamento_Leave() Handles mskDtDesligamento.Leave
        Controlador.mskDtDesligamento_Leave()
    End Sub
    Private Sub mskdtEmissaoTermo_Leave() Handles mskdtEmissaoTermo.Leave
        Controlador.mskdtEmissaoTermo_Leave()
    End Sub
    Private Sub mskDtPagto_Enter() Handles mskDtPagto.Enter
        Controlador.mskDtPagto_Enter()
    End Sub
    Private Sub mskDtPagto_Leave() Handles mskDtPagto.Leave
        Controlador.mskDtPagto_Leave()
    End Sub

#End Region

#Region "Ajuste métodos controladores do grid"
    ''' <summary>
    ''' Grid cell-change and click events are forwarded without arguments.
    ''' </summary>
    Private Sub trgRescisao_CellChange() Handles trgRescisao.CellChange
        Controlador.trgRescisao_CellChange()
    End Sub
    Private Sub trgRescisao_Click() Handles trgRescisao.Click
        Controlador.trgRescisao_Click()
    End Sub
    ''' <summary>
    ''' FgColor, BgColor and FontStyle are ByRef outputs the grid reads back per cell. Status,
    ''' Split, Row and col identify the cell being drawn.
    ''' </summary>
    Private Sub trgRescisao_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags _
                                            , ByVal Split As Short _
                                            , ByVal Row As Integer _
                                            , ByVal col As Short _
                                            , ByRef FgColor As Integer _
                                            , ByRef BgColor As Integer _
                                            , ByRef FontStyle As SUControls.SUGridFontStyle _
                                           ) Handles trgRescisao.FetchAttributes
        ' All seven arguments are forwarded in declaration order, so the controller's signature
        ' must match that order.
        Controlador.trgRescisao_FetchAttributes(Status, Split, Row, col, FgColor, BgColor, FontStyle)
    End Sub
    Private Sub trgRescisao_Enter() Handles trgRescisao.Enter
        Controlador.trgRescisao_Enter()
    End Sub
    ''' <summary>
    ''' The index of the row being deleted is forwarded unchanged.
    ''' </summary>
    Private Sub trgRescisao_RowDelete(ByVal Row As Integer) Handles trgRescisao.RowDelete
        Controlador.trgRescisao_RowDelete(Row)
    End Sub

#End Region

End Class
