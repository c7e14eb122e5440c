' Wires the form to a controller object of type clrConcurso that does all of its work, so the form
' keeps no logic of its own. The controller is built once, on the first read of Controlador. It
' gets a reference to the form and to each input field, the grid, the tab strip, the buttons and
' the button bar. Every event handler below only forwards its event to the controller method of
' the same name, passing along any row index or by-reference arguments. The controller is cached
' and never rebuilt, so the controls it receives must already exist when Controlador is first
' read.
Partial Class frmConcurso
    Implements SULibrary.ISUFormControlado(Of GP.clrConcurso)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single controller instance for
    ''' the life of the form.
    ''' </summary>
    Private glfControlador As clrConcurso

    ''' <summary>
    ''' Lazily creates the controller and returns the same instance afterwards, so every handler
    ''' below works with one controller and shares its state.
    ''' </summary>
    Public ReadOnly Property Controlador() As GP.clrConcurso Implements SULibrary.ISUFormControlado(Of GP.clrConcurso).Controlador
        Get
            ' Only the first read reaches CriaAssociaControlador. If that read came before
            ' InitializeComponent had created the controls, the controller would keep Nothing
            ' references for good, because the cached result is never rebuilt.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller. Calling this directly does not replace the instance
    ''' cached in glfControlador, so the form's handlers would keep using the old one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrConcurso Implements SULibrary.ISUFormControlado(Of clrConcurso).CriaAssociaControlador

        ' The form goes to the constructor and the controls go through the With initializer.
        ' Visual Basic assigns initializer members only after the constructor returns, so the
        ' clrConcurso constructor cannot see any of these controls yet. A control the controller
        ' needs must be added both here and as a settable member of clrConcurso.
        Return New GP.clrConcurso(Me) With {.mskLeiDecreto = Me.mskLeiDecreto, _
                                      .mskDataPublicacao = Me.mskDataPublicacao, _
                                      .mskLocalPublicacao = Me.mskLocalPublicacao, _
                                      .txtCaminhoArquivoPublicacao = Me.txtCaminhoArquivoPublicacao, _
                                     .mskDataHomologacao = Me.mskDataHomologacao, _
                                     .mskDatavalidade = Me.mskDatavalidade, _
                                     .mskDataProrrogacao = Me.mskDataProrrogacao, _
                                     .mskConcurso = Me.mskConcurso, _
                                    .cboTipo = Me.cboTipo, _
                                    .picTabs = Me.picTabs, _
                                    .trgCargo = Me.trgCargo, _
                                    .lblTipo = Me.lblTipo, _
                                    .mskQtDias = Me.mskQtDias, _
                                    .mskcdTipoDocumentoLegal = Me.mskcdTipoDocumentoLegal, _
                                    .mskcdTipoCargo = Me.mskcdTipoCargo, _
                                    .mskcdEntidadeExterna = Me.mskcdEntidadeExterna, _
                                    .txtCaminhoArquivoEspecial = Me.txtCaminhoArquivoEspecial, _
                                    .txtCaminhoArquivoLDO = Me.txtCaminhoArquivoLDO, _
                                    .txtCaminhoArquivoLOA = Me.txtCaminhoArquivoLOA, _
                                    .txtCaminhoArquivoPPA = Me.txtCaminhoArquivoPPA, _
                                    .txtLeiEspecial = Me.txtLeiEspecial, _
                                    .txtLeiLDO = Me.txtLeiLDO, _
                                    .txtLeiLOA = Me.txtLeiLOA, _
                                    .txtLeiPPA = Me.txtLeiPPA, _
                                    .cmdAtoLegal = Me.cmdAtoLegal, _
                                    .btnAtoLegalProrrogacao = Me.btnAtoLegalProrrogacao, _
                      .sbbButtonBar = Me.sbbButtonBar, _
                      .cmdDownload = Me.cmdDownload, _
                      .cmdExcluiArquivoDigital = Me.cmdExcluiArquivoDigital, _
                      .cmdVisualizarArquivo = Me.cmdVisualizarArquivo, _
                      .CMD = Me.CMD}


    End Function
    ''' <summary>
    ''' These handlers leave out the event's parameters, which Visual Basic's relaxed delegate
    ''' conversion allows. The controller therefore receives no sender or event arguments and must
    ''' read what it needs from the control references it was given.
    ''' </summary>
    Private Sub cboTipo_Click() Handles cboTipo.Click
        Me.Controlador.cboTipo_Click()

    End Sub
    Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
        Me.Controlador.cmdAtoLegal_Click()
    End Sub

    Private Sub cmdDownload_Click() Handles cmdDownload.Click
        Me.Controlador.cmdDownload_Click()
    End Sub
    Private Sub cmdExcluiArquivoDigital_Click() Handles cmdExcluiArquivoDigital.Click
        Me.Controlador.cmdExcluiArquivoDigital_Click()
    End Sub
    Private Sub cmdVisualizarArquivo_Click() Handles cmdVisualizarArquivo.Click
        Me.Controlador.cmdVisualizarArquivo_Click()
    End Sub

    ''' <summary>
    ''' Unless other code has already read Controlador, this is where the controller is created and
    ''' bound to the controls.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Me.Controlador.Form_Load()

    End Sub
    ''' <summary>
    ''' Most lookup fields come in pairs: ButtonClick and Leave both go to the controller under
    ''' matching names, one for the field's button and one for leaving the field.
    ''' </summary>
    Private Sub mskcdEntidadeExterna_ButtonClick() Handles mskcdEntidadeExterna.ButtonClick
        Me.Controlador.mskcdEntidadeExterna_ButtonClick()


    End Sub
    Private Sub mskcdEntidadeExterna_Leave() Handles mskcdEntidadeExterna.Leave
        Me.Controlador.mskcdEntidadeExterna_Leave()


    End Sub
    Private Sub mskcdTipoCargo_ButtonClick() Handles mskcdTipoCargo.ButtonClick
        Me.Controlador.mskcdTipoCargo_ButtonClick()


    End Sub
    Private Sub mskcdTipoCargo_Leave() Handles mskcdTipoCargo.Leave
        Me.Controlador.mskcdTipoCargo_Leave()


    End Sub

    Private Sub mskcdTipoDocumentoLegal_ButtonClick() Handles mskcdTipoDocumentoLegal.ButtonClick
        Me.Controlador.mskcdTipoDocumentoLegal_ButtonClick()

    End Sub
    Private Sub mskcdTipoDocumentoLegal_Leave() Handles mskcdTipoDocumentoLegal.Leave
        Me.Controlador.mskcdTipoDocumentoLegal_Leave()

    End Sub
    Private Sub mskConcurso_ButtonClick() Handles mskConcurso.ButtonClick
        Me.Controlador.mskConcurso_ButtonClick()

    End Sub
    Private Sub mskConcurso_Leave() Handles mskConcurso.Leave
        Me.Controlador.mskConcurso_Leave()

    End Sub
    Private Sub mskDataHomologacao_ButtonClick() Handles mskDataHomologacao.ButtonClick
        Me.Controlador.mskDataHomologacao_ButtonClick()

    End Sub
    Private Sub mskDataHomologacao_Leave() Handles mskDataHomologacao.Leave
        Me.Controlador.mskDataHomologacao_Leave()

    End Sub
    Private Sub mskDataProrrogacao_ButtonClick() Handles mskDataProrrogacao.ButtonClick
        Me.Controlador.mskDataProrrogacao_ButtonClick()

    End Sub
    Private Sub mskDataProrrogacao_Leave() Handles mskDataProrrogacao.Leave
        Me.Controlador.mskDataProrrogacao_Leave()

    End Sub
    Private Sub mskDataPublicacao_ButtonClick() Handles mskDataPublicacao.ButtonClick
        Me.Controlador.mskDataPublicacao_ButtonClick()

    End Sub
    Private Sub mskDataPublicacao_Leave() Handles mskDataPublicacao.Leave
        Me.Controlador.mskDataPublicacao_Leave()

    End Sub
    Private Sub mskDatavalidade_ButtonClick() Handles mskDatavalidade.ButtonClick
        Me.Controlador.mskDatavalidade_ButtonClick()

    End Sub
    Private Sub mskDatavalidade_Leave() Handles mskDatavalidade.Leave
        Me.Controlador.mskDatavalidade_Leave()

    End Sub
    ''' <summary>
    ''' mskLeiDecreto forwards Enter instead of ButtonClick, so the controller is told both when
    ''' focus arrives and when it leaves.
    ''' </summary>
    Private Sub mskLeiDecreto_Enter() Handles mskLeiDecreto.Enter
        Me.Controlador.mskLeiDecreto_Enter()

    End Sub
    Private Sub mskLeiDecreto_Leave() Handles mskLeiDecreto.Leave
        Me.Controlador.mskLeiDecreto_Leave()

    End Sub
    Private Sub mskLocalPublicacao_ButtonClick() Handles mskLocalPublicacao.ButtonClick
        Me.Controlador.mskLocalPublicacao_ButtonClick()

    End Sub
    Private Sub mskLocalPublicacao_Leave() Handles mskLocalPublicacao.Leave
        Me.Controlador.mskLocalPublicacao_Leave()

    End Sub
    ''' <summary>
    ''' mskQtDias forwards only Leave; it has no button handler here.
    ''' </summary>
    Private Sub mskQtDias_Leave() Handles mskQtDias.Leave
        Me.Controlador.mskQtDias_Leave()

    End Sub
    ''' <summary>
    ''' Each button bar event maps one-to-one onto a controller method of the same name. What each
    ''' action does is decided there, not in the form.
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
    ''' <summary>
    ''' The grid's cell, column and button events carry no arguments here, so the controller must
    ''' read the current cell or column from trgCargo itself.
    ''' </summary>
    Private Sub trgCargo_CellChange() Handles trgCargo.CellChange
        Me.Controlador.trgCargo_CellChange()

    End Sub
    Private Sub trgCargo_ButtonClick() Handles trgCargo.ButtonClick
        Me.Controlador.trgCargo_ButtonClick()

    End Sub
    Private Sub trgCargo_ColumnChange() Handles trgCargo.ColumnChange
        Me.Controlador.trgCargo_ColumnChange()

    End Sub
    ''' <summary>
    ''' The grid's row index is passed on unchanged. Any check on its range is left to the
    ''' controller.
    ''' </summary>
    Private Sub trgCargo_RowDelete(ByVal Row As Integer) Handles trgCargo.RowDelete
        Me.Controlador.trgCargo_RowDelete(Row)

    End Sub
    Private Sub trgCargo_RowInsert(ByVal Row As Integer) Handles trgCargo.RowInsert
        Me.Controlador.trgCargo_RowInsert(Row)


    End Sub
    ''' <summary>
    ''' Each file-path field forwards both ButtonClick and Leave, unlike the matching txtLei fields,
    ''' which forward only Leave.
    ''' </summary>
    Private Sub txtCaminhoArquivoEspecial_ButtonClick() Handles txtCaminhoArquivoEspecial.ButtonClick
        Me.Controlador.txtCaminhoArquivoEspecial_ButtonClick()


    End Sub
    Private Sub txtCaminhoArquivoEspecial_Leave() Handles txtCaminhoArquivoEspecial.Leave
        Me.Controlador.txtCaminhoArquivoEspecial_Leave()

    End Sub
    Private Sub txtCaminhoArquivoLDO_ButtonClick() Handles txtCaminhoArquivoLDO.ButtonClick
        Me.Controlador.txtCaminhoArquivoLDO_ButtonClick()

    End Sub
    Private Sub txtCaminhoArquivoLDO_Leave() Handles txtCaminhoArquivoLDO.Leave
        Me.Controlador.txtCaminhoArquivoLDO_Leave()

    End Sub
    Private Sub txtCaminhoArquivoLOA_ButtonClick() Handles txtCaminhoArquivoLOA.ButtonClick
        Me.Controlador.txtCaminhoArquivoLOA_ButtonClick()

    End Sub
    Private Sub txtCaminhoArquivoLOA_Leave() Handles txtCaminhoArquivoLOA.Leave
        Me.Controlador.txtCaminhoArquivoLOA_Leave()

    End Sub
    Private Sub txtCaminhoArquivoPPA_ButtonClick() Handles txtCaminhoArquivoPPA.ButtonClick
        Me.Controlador.txtCaminhoArquivoPPA_ButtonClick()

    End Sub
    Private Sub txtCaminhoArquivoPPA_Leave() Handles txtCaminhoArquivoPPA.Leave
        Me.Controlador.txtCaminhoArquivoPPA_Leave()

    End Sub
    Private Sub txtCaminhoArquivoPublicacao_ButtonClick() Handles txtCaminhoArquivoPublicacao.ButtonClick
        Me.Controlador.txtCaminhoArquivoPublicacao_ButtonClick()

    End Sub
    Private Sub txtCaminhoArquivoPublicacao_Leave() Handles txtCaminhoArquivoPublicacao.Leave
        Me.Controlador.txtCaminhoArquivoPublicacao_Leave()


    End Sub
    ''' <summary>
    ''' The four law text fields forward only Leave, so the controller sees their values only after
    ''' focus moves away.
    ''' </summary>
    Private Sub txtLeiEspecial_Leave() Handles txtLeiEspecial.Leave
        Me.Controlador.txtLeiEspecial_Leave()
    End Sub
    Private Sub txtLeiLDO_Leave() Handles txtLeiLDO.Leave
        Me.Controlador.txtLeiLDO_Leave()
    End Sub
    Private Sub txtLeiLOA_Leave() Handles txtLeiLOA.Leave
        Me.Controlador.txtLeiLOA_Leave()
    End Sub
    Private Sub txtLeiPPA_Leave() Handles txtLeiPPA.Leave
        Me.Controlador.txtLeiPPA_Leave()


    End Sub
    ''' <summary>
    ''' NextTab and Cancel are passed on by reference. If the controller's method also takes them
    ''' ByRef, whatever it assigns to them flows back through this handler's own ByRef parameters to
    ''' picTabs.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Me.Controlador.picTabs_Changing(NextTab, Cancel)


    End Sub
    ''' <summary>
    ''' Forwarded like cmdAtoLegal, but to a separate controller method, so the two buttons can act
    ''' on different data.
    ''' </summary>
    Private Sub btnAtoLegalProrrogacao_Click() Handles btnAtoLegalProrrogacao.Click
        Me.Controlador.btnAtoLegalProrrogacao_Click()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        ' Required by the Windows Form Designer
        InitializeComponent()

        ' Do any initialization after the InitializeComponent() call.
        Me.ObjectIsInitializing = False


    End Sub
End Class
