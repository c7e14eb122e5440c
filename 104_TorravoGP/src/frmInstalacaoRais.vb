''' <summary>
''' Provides the screen whose behaviour lives entirely in a clrInstalacaoRais controller: the form
''' only owns the controls and forwards each of their events to the controller method of the same
''' name. The controller is built lazily on first use and handed references to the grids, masked
''' fields, combos, option buttons, tab pages and button bar. From then on the controller reads and
''' changes those controls directly. The first event to touch Controlador, normally Load, triggers
''' its creation, so every control must exist before any event is raised.
''' </summary>
Public Class frmInstalacaoRais
    Implements SULibrary.ISUFormControlado(Of clrInstalacaoRais)

    ''' <summary>
    ''' Cached controller shared by all handlers; it stays Nothing until Controlador is first read
    ''' and is never replaced afterwards.
    ''' </summary>
    Private glfControlador As clrInstalacaoRais

    Public ReadOnly Property Controlador As clrInstalacaoRais Implements SULibrary.ISUFormControlado(Of clrInstalacaoRais).Controlador
        Get
            ' Creation is deferred to the first read so the controls are already built when their
            ' references are copied into the controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Interface member. Each direct call builds a new controller bound to this form and leaves
    ''' glfControlador unchanged, so code that needs the shared instance must read Controlador
    ''' instead.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrInstalacaoRais Implements SULibrary.ISUFormControlado(Of clrInstalacaoRais).CriaAssociaControlador
        ' The object initializer sets these properties only after the clrInstalacaoRais
        ' constructor returns, so inside the constructor the form is reachable through Me but none
        ' of these control properties are set yet.
        Return New clrInstalacaoRais(Me) With {.TrgAssociativa = TrgAssociativa,
                                               .cboPonto = cboPonto,
                                               .chkInParticipaPAT = chkInParticipaPAT,
                                               .mskCdIndice = mskCdIndice,
                                               .mskCNPJCentralizadora = mskCNPJCentralizadora,
                                               .mskNrCGCAssistencial = mskNrCGCAssistencial,
                                               .mskNrCGCAssociativa = mskNrCGCAssociativa,
                                               .mskNrCGCConfederativa = mskNrCGCConfederativa,
                                               .mskNrCGCSindical = mskNrCGCSindical,
                                               .sbbButtonBar = sbbButtonBar,
                                               .picPrincipal = picPrincipal,
                                               .cboMeses = cboMeses,
                                               .msknrProprietarios = msknrProprietarios,
                                               .mskAnoBase = mskAnoBase,
                                               .tgrnrCampo = tgrnrCampo,
                                               .mskValorAssociativa = mskValorAssociativa,
                                               .mskValorSindical = mskValorSindical,
                                               .mskValorAssistencial = mskValorAssistencial,
                                               .mskValorConfederativa = mskValorConfederativa,
                                               .optEmpresa = optEmpresa,
                                               .tgrPercentual = tgrPercentual,
                                               .panPagina1 = panPagina1,
                                               .panPagina2 = panPagina2,
                                               .panPagina3 = panPagina3,
                                               .panPagina4 = panPagina4,
                                               .panPagina5 = panPagina5,
                                               .lblmsgAgrupada = lblmsgAgrupada,
                                               .optResponsavel = optResponsavel}
    End Function
    ''' <summary>
    ''' From here on every handler forwards its event unchanged to the controller method of the same
    ''' name. The form holds no logic of its own, so any change in behaviour belongs in
    ''' clrInstalacaoRais, and a new control event needs a matching controller method.
    ''' </summary>
    Private Sub cboPonto_Change() Handles cboPonto.Change
        Controlador.cboPonto_Change()
    End Sub
    Private Sub cboPonto_Click() Handles cboPonto.Click
        Controlador.cboPonto_Click()
    End Sub
    Private Sub cboPonto_Scroll() Handles cboPonto.Scroll
        Controlador.cboPonto_Scroll()
    End Sub
    Private Sub chkInParticipaPAT_Click() Handles chkInParticipaPAT.Click
        Controlador.chkInParticipaPAT_Click()
    End Sub
    Private Sub mskCdIndice_ButtonClick() Handles mskCdIndice.ButtonClick
        Controlador.mskCdIndice_ButtonClick()
    End Sub
    ''' <summary>
    ''' The Leave handlers on the masked number fields give the controller a chance to act when
    ''' focus leaves each field.
    ''' </summary>
    Private Sub mskCNPJCentralizadora_Leave() Handles mskCNPJCentralizadora.Leave
        Controlador.mskCNPJCentralizadora_Leave()
    End Sub
    Private Sub mskNrCGCAssistencial_Leave() Handles mskNrCGCAssistencial.Leave
        Controlador.mskNrCGCAssistencial_Leave()
    End Sub
    Private Sub mskNrCGCAssociativa_Leave() Handles mskNrCGCAssociativa.Leave
        Controlador.mskNrCGCAssociativa_Leave()
    End Sub
    Private Sub mskNrCGCConfederativa_Leave() Handles mskNrCGCConfederativa.Leave
        Controlador.mskNrCGCConfederativa_Leave()
    End Sub
    Private Sub mskNrCGCSindical_Leave() Handles mskNrCGCSindical.Leave
        Controlador.mskNrCGCSindical_Leave()
    End Sub
    ''' <summary>
    ''' Grava and Limpa are custom events raised by the button bar and are routed the same way as
    ''' the control events.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' Load is normally the first event to read Controlador, so the controller is usually created
    ''' here together with its captured control references.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Enter and Leave on the base-year field are forwarded separately, so the controller sees both
    ''' when editing starts and when it ends.
    ''' </summary>
    Private Sub mskAnoBase_Enter() Handles mskAnoBase.Enter
        Controlador.mskAnoBase_Enter()
    End Sub
    Private Sub mskAnoBase_Leave() Handles mskAnoBase.Leave
        Controlador.mskAnoBase_Leave()
    End Sub
    Private Sub mskCdIndice_Leave() Handles mskCdIndice.Leave
        Controlador.mskCdIndice_Leave()
    End Sub
    Private Sub msknrProprietarios_Leave() Handles msknrProprietarios.Leave
        Controlador.msknrProprietarios_Leave()
    End Sub
    ''' <summary>
    ''' PreviousTab is ByRef and passed straight through, so any value the controller assigns
    ''' reaches the tab control's event arguments.
    ''' </summary>
    Private Sub picPrincipal_Click(ByRef PreviousTab As Short) Handles picPrincipal.Click
        Controlador.picPrincipal_Click(PreviousTab)
    End Sub
    Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
        Controlador.tgrnrCampo_CellChange()
    End Sub
    Private Sub tgrnrCampo_Click() Handles tgrnrCampo.Click
        Controlador.tgrnrCampo_Click()
    End Sub
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Controlador.tgrnrCampo_ButtonClick()
    End Sub
    Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
        Controlador.tgrnrCampo_Enter()
    End Sub
    ''' <summary>
    ''' The grid supplies the index of the inserted or deleted row, and the form forwards it without
    ''' adjustment, as the other RowInsert and RowDelete handlers do.
    ''' </summary>
    Private Sub tgrnrCampo_RowInsert(Row As Integer) Handles tgrnrCampo.RowInsert
        Controlador.tgrnrCampo_RowInsert(Row)
    End Sub
    Private Sub tgrnrCampo_RowDelete(Row As Integer) Handles tgrnrCampo.RowDelete
        Controlador.tgrnrCampo_RowDelete(Row)
    End Sub
    Private Sub tgrPercentual_Click() Handles tgrPercentual.Click
        Controlador.tgrPercentual_Click()
    End Sub
    Private Sub tgrPercentual_ButtonClick() Handles tgrPercentual.ButtonClick
        Controlador.tgrPercentual_ButtonClick()
    End Sub
    Private Sub tgrPercentual_RowInsert(Row As Integer) Handles tgrPercentual.RowInsert
        Controlador.tgrPercentual_RowInsert(Row)
    End Sub
    Private Sub tgrPercentual_RowDelete(Row As Integer) Handles tgrPercentual.RowDelete
        Controlador.tgrPercentual_RowDelete(Row)
    End Sub
    Private Sub tgrPercentual_Leave() Handles tgrPercentual.Leave
        Controlador.tgrPercentual_Leave()
    End Sub
    Private Sub TrgAssociativa_Click() Handles TrgAssociativa.Click
        Controlador.TrgAssociativa_Click()
    End Sub
    Private Sub TrgAssociativa_ButtonClick() Handles TrgAssociativa.ButtonClick
        Controlador.TrgAssociativa_ButtonClick()
    End Sub
    Private Sub TrgAssociativa_ColumnChange() Handles TrgAssociativa.ColumnChange
        Controlador.TrgAssociativa_ColumnChange()
    End Sub
    Private Sub TrgAssociativa_RowDelete(Row As Integer) Handles TrgAssociativa.RowDelete
        Controlador.TrgAssociativa_RowDelete(Row)
    End Sub
    Private Sub TrgAssociativa_RowInsert(Row As Integer) Handles TrgAssociativa.RowInsert
        Controlador.TrgAssociativa_RowInsert(Row)
    End Sub
    Private Sub TrgAssociativa_Leave() Handles TrgAssociativa.Leave
        Controlador.TrgAssociativa_Leave()
    End Sub
    ''' <summary>
    ''' Both arguments are ByRef, so if the controller sets Cancel or changes NextTab, picPrincipal
    ''' sees the new value once this handler returns.
    ''' </summary>
    Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
        Controlador.picPrincipal_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
End Class
