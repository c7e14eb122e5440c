''' <summary>
''' A form that hands all of its event handling to a GP.clrParametrizacaoGRPM controller and does
''' almost no work itself. The controller is created lazily on first access to Controlador. At
''' creation it receives the form and direct references to the form's mask field, five grids, button
''' bar, tab control, option buttons, picture boxes, frame and checkbox. Each event handler forwards
''' to the controller method of the same name. ByRef arguments (Cancel, UnloadMode, PreviousTab,
''' NextTab) are passed straight through, so values the controller sets flow back to the raising
''' event. Form_Load only applies visual styling before handing off to the controller.
''' </summary>
Public Class frmParametrizacaoGRPM
    Implements SULibrary.ISUFormControlado(Of GP.clrParametrizacaoGRPM)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read, and every
    ''' handler goes through the property rather than this field.
    ''' </summary>
    Private glfControlador As GP.clrParametrizacaoGRPM
    Public ReadOnly Property Controlador As GP.clrParametrizacaoGRPM Implements SULibrary.ISUFormControlado(Of GP.clrParametrizacaoGRPM).Controlador
        Get
            ' Whichever handler runs first builds the controller. Later calls reuse the same
            ' instance, so the control references it holds are bound exactly once per form.
            If IsNothing(glfControlador) Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' The object initializer assignments run after the constructor has received Me, so the
    ''' constructor cannot rely on these control members being set yet. Any new control the
    ''' controller must reach has to be added to this list. Name casing differs between sides
    ''' (TgrSalario, tgrdeducao), which Visual Basic's case-insensitive binding tolerates.
    ''' </summary>
    Public Function CriaAssociaControlador() As GP.clrParametrizacaoGRPM Implements ISUFormControlado(Of clrParametrizacaoGRPM).CriaAssociaControlador
        Return New GP.clrParametrizacaoGRPM(Me) With {.mskCdNivel = Me.mskCdNivel _
                                                     , .TgrSalario = Me.TgrSalario _
                                                     , .tgrContribuicao = Me.tgrContribuicao _
                                                     , .tgrEmpregado = Me.tgrEmpregado _
                                                     , .tgrdeducao = Me.tgrdeducao _
                                                     , .trgContrSuplem = Me.trgContrSuplem _
                                                     , .sbbButtonBar = Me.sbbButtonBar _
                                                     , .tabParametrizacao = Me.tabParametrizacao _
                                                     , .optEmpresa = Me.optEmpresa _
                                                     , .optLotacao = Me.optLotacao _
                                                     , .PicGeral = Me.PicGeral _
                                                     , .picSalario = Me.picSalario _
                                                     , .picContribuicao = Me.picContribuicao _
                                                     , .picEmpregado = Me.picEmpregado _
                                                     , .picDeducao = Me.picDeducao _
                                                     , .fraSalContribuicao = Me.fraSalContribuicao _
                                                     , .picContrSuplem = Me.picContrSuplem _
                                                     , .chkNaoCalcularRateioRPPS = Me.chkNaoCalcularRateioRPPS}
    End Function

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' Both parameters are ByRef, so a nonzero Cancel set by the controller is seen by whoever
    ''' raised the unload query.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Me.Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    ''' <summary>
    ''' Mask field events: the lookup button, entering the field, and leaving it further below.
    ''' </summary>
    Private Sub mskCdNivel_ButtonClick() Handles mskCdNivel.ButtonClick
        Me.Controlador.mskCdNivel_ButtonClick()
    End Sub
    Private Sub mskCdNivel_Enter() Handles mskCdNivel.Enter
        Me.Controlador.mskCdNivel_Enter()
    End Sub

    ''' <summary>
    ''' The button bar's save and clear actions are forwarded without local validation. The
    ''' controller owns all persistence logic.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' Makes the picture-box containers borderless and gives them the form's background colour so
    ''' they blend into the form. The frame only takes the colour; its border is left unchanged.
    ''' </summary>
    Private Sub Form_Load()
        PicGeral.BorderStyle = 0
        picSalario.BorderStyle = 0
        picContribuicao.BorderStyle = 0
        picEmpregado.BorderStyle = 0
        picDeducao.BorderStyle = 0

        PicGeral.BackColor = Me.BackColor
        picSalario.BackColor = Me.BackColor
        picContribuicao.BackColor = Me.BackColor
        picEmpregado.BackColor = Me.BackColor
        picDeducao.BackColor = Me.BackColor
        fraSalContribuicao.BackColor = Me.BackColor
        ' picContrSuplem gets the same styling as the other containers, just applied after the
        ' colour block.
        picContrSuplem.BorderStyle = 0
        picContrSuplem.BackColor = Me.BackColor
        ' The controller's load runs last, so any styling it applies overrides the values set
        ' above. This may also be the call that first creates the controller.
        Me.Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' The lowercase "cd" in this handler's name does not matter. The Handles clause binds it to
    ''' mskCdNivel.Leave.
    ''' </summary>
    Private Sub mskcdNivel_Leave() Handles mskCdNivel.Leave
        Me.Controlador.mskcdNivel_Leave()
    End Sub

    ''' <summary>
    ''' Click, Enter and Leave of the two option buttons (optEmpresa here, optLotacao below) are
    ''' each forwarded separately. The controller decides what selecting either one means.
    ''' </summary>
    Private Sub optEmpresa_Click() Handles optEmpresa.Click
        Me.Controlador.optEmpresa_Click()
    End Sub
    Private Sub optEmpresa_Enter() Handles optEmpresa.Enter
        Me.Controlador.optEmpresa_Enter()
    End Sub
    Private Sub optEmpresa_Leave() Handles optEmpresa.Leave
        Me.Controlador.optEmpresa_Leave()
    End Sub

    Private Sub OptLotacao_Click() Handles optLotacao.Click
        Me.Controlador.OptLotacao_Click()
    End Sub
    Private Sub optLotacao_Enter() Handles optLotacao.Enter
        Me.Controlador.optLotacao_Enter()
    End Sub
    Private Sub OptLotacao_Leave() Handles optLotacao.Leave
        Me.Controlador.OptLotacao_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab is passed ByRef, so the controller receives the tab being left and can modify
    ''' it.
    ''' </summary>
    Private Sub tabParametrizacao_Click(ByRef PreviousTab As Short) Handles tabParametrizacao.Click
        Me.Controlador.tabParametrizacao_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' Each of the five grids forwards the same five events: ButtonClick, Enter, RowInsert,
    ''' RowDelete and Leave. RowInsert and RowDelete pass the affected row index by value.
    ''' </summary>
    Private Sub tgrContribuicao_ButtonClick() Handles tgrContribuicao.ButtonClick
        Me.Controlador.tgrContribuicao_ButtonClick()
    End Sub
    Private Sub tgrContribuicao_Enter() Handles tgrContribuicao.Enter
        Me.Controlador.tgrContribuicao_Enter()
    End Sub
    Private Sub tgrContribuicao_RowInsert(ByVal Row As Integer) Handles tgrContribuicao.RowInsert
        Me.Controlador.tgrContribuicao_RowInsert(Row)
    End Sub
    Private Sub tgrContribuicao_RowDelete(ByVal Row As Integer) Handles tgrContribuicao.RowDelete
        Me.Controlador.tgrContribuicao_RowDelete(Row)
    End Sub
    Private Sub tgrContribuicao_Leave() Handles tgrContribuicao.Leave
        Me.Controlador.tgrContribuicao_Leave()
    End Sub

    ''' <summary>
    ''' Same five-event forwarding for the deduction grid, listed here in a different order.
    ''' </summary>
    Private Sub tgrdeducao_ButtonClick() Handles tgrdeducao.ButtonClick
        Me.Controlador.tgrdeducao_ButtonClick()
    End Sub
    Private Sub tgrdeducao_RowDelete(ByVal Row As Integer) Handles tgrdeducao.RowDelete
        Me.Controlador.tgrdeducao_RowDelete(Row)
    End Sub
    Private Sub tgrdeducao_Enter() Handles tgrdeducao.Enter
        Me.Controlador.tgrdeducao_Enter()
    End Sub
    Private Sub tgrdeducao_RowInsert(ByVal Row As Integer) Handles tgrdeducao.RowInsert
        Me.Controlador.tgrdeducao_RowInsert(Row)
    End Sub
    Private Sub tgrdeducao_Leave() Handles tgrdeducao.Leave
        Me.Controlador.tgrdeducao_Leave()
    End Sub

    ''' <summary>
    ''' Same five-event forwarding for the employee grid.
    ''' </summary>
    Private Sub tgrEmpregado_ButtonClick() Handles tgrEmpregado.ButtonClick
        Me.Controlador.tgrEmpregado_ButtonClick()
    End Sub
    Private Sub tgrEmpregado_Enter() Handles tgrEmpregado.Enter
        Me.Controlador.tgrEmpregado_Enter()
    End Sub
    Private Sub tgrEmpregado_RowInsert(ByVal Row As Integer) Handles tgrEmpregado.RowInsert
        Me.Controlador.tgrEmpregado_RowInsert(Row)
    End Sub
    Private Sub tgrEmpregado_RowDelete(ByVal Row As Integer) Handles tgrEmpregado.RowDelete
        Me.Controlador.tgrEmpregado_RowDelete(Row)
    End Sub
    Private Sub tgrEmpregado_Leave() Handles tgrEmpregado.Leave
        Me.Controlador.tgrEmpregado_Leave()
    End Sub

    ''' <summary>
    ''' Salary grid. TgrSalario and tgrSalario refer to the same control under case-insensitive
    ''' binding.
    ''' </summary>
    Private Sub tgrSalario_ButtonClick() Handles TgrSalario.ButtonClick
        Me.Controlador.tgrSalario_ButtonClick()
    End Sub
    Private Sub TgrSalario_Enter() Handles TgrSalario.Enter
        Me.Controlador.TgrSalario_Enter()
    End Sub
    Private Sub tgrSalario_RowInsert(ByVal Row As Integer) Handles TgrSalario.RowInsert
        Me.Controlador.tgrSalario_RowInsert(Row)
    End Sub
    Private Sub tgrSalario_RowDelete(ByVal Row As Integer) Handles TgrSalario.RowDelete
        Me.Controlador.tgrSalario_RowDelete(Row)
    End Sub
    Private Sub tgrSalario_Leave() Handles TgrSalario.Leave
        Me.Controlador.tgrSalario_Leave()
    End Sub

    ''' <summary>
    ''' Supplementary contribution grid, whose control name begins "trg" rather than "tgr".
    ''' </summary>
    Private Sub trgContrSuplem_ButtonClick() Handles trgContrSuplem.ButtonClick
        Me.Controlador.trgContrSuplem_ButtonClick()
    End Sub
    Private Sub trgContrSuplem_RowDelete(ByVal Row As Integer) Handles trgContrSuplem.RowDelete
        Me.Controlador.trgContrSuplem_RowDelete(Row)
    End Sub
    Private Sub trgContrSuplem_Enter() Handles trgContrSuplem.Enter
        Me.Controlador.trgContrSuplem_Enter()
    End Sub
    Private Sub trgContrSuplem_RowInsert(ByVal Row As Integer) Handles trgContrSuplem.RowInsert
        Me.Controlador.trgContrSuplem_RowInsert(Row)
    End Sub
    Private Sub trgContrSuplem_Leave() Handles trgContrSuplem.Leave
        Me.Controlador.trgContrSuplem_Leave()
    End Sub
    ''' <summary>
    ''' NextTab and Cancel are forwarded ByRef. This lets the controller veto the pending tab
    ''' switch, for example by setting Cancel to True, or redirect it by changing NextTab, with the
    ''' change visible to the tab control's event.
    ''' </summary>
    Private Sub tabParametrizacao_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles tabParametrizacao.Changing
        Me.Controlador.tabParametrizacao_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
