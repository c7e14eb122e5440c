''' <summary>
''' Routes the events of a tabbed data-entry form to a clrInstalacaoGPS controller and holds almost
''' no logic of its own. The controller is created on the first use of the Controlador property,
''' from the form itself and references to its masked boxes, combos, grids, text boxes, labels,
''' panels, tab strip and button bar. That one instance then serves every later call. Most handlers
''' just call the controller method with the matching name and pass any row number or ByRef argument
''' on unchanged. Only Form_Load does work here: it flattens and recolors four picture panels before
''' handing over to the controller.
''' </summary>
Public Class frmInstalacaoGPS
    Implements SULibrary.ISUFormControlado(Of clrInstalacaoGPS)

    ''' <summary>
    ''' Lazy accessor required by ISUFormControlado. Whichever handler runs first creates the
    ''' controller, so no handler needs it to exist beforehand. After that, all handlers share the
    ''' cached instance and any state it keeps.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrInstalacaoGPS Implements SULibrary.ISUFormControlado(Of clrInstalacaoGPS).Controlador
        Get
            ' Creation happens only while the field is Nothing. This class never clears the field
            ' once it is set, so this property calls CriaAssociaControlador at most once per form.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first access.
    ''' </summary>
    Private glfControlador As clrInstalacaoGPS

    ''' <summary>
    ''' This method is also exposed through the interface, so a caller can build a controller
    ''' without going through the cache. Each call returns a new instance, separate from the one
    ''' held in glfControlador.
    ''' </summary>
    Function CriaAssociaControlador() As clrInstalacaoGPS Implements ISUFormControlado(Of clrInstalacaoGPS).CriaAssociaControlador
        ' The form goes to the constructor, and the object initializer then copies the current
        ' control references into the new controller. The controls must therefore already exist at
        ' this point, and the controller reaches only the controls listed here. When the first
        ' access comes from one of this form's event handlers, the raising control has already
        ' been created.
        Return New clrInstalacaoGPS(Me) With {.picTabs = picTabs,
                                              .mskNrProcessoFAP = mskNrProcessoFAP,
                                              .mskNrProcessoRAT = mskNrProcessoRAT,
                                              .trgGPSPendente = trgGPSPendente,
                                              .CboTpAtividade = CboTpAtividade,
                                              .OptInGeraTrabalhador = OptInGeraTrabalhador,
                                              .CboCriterioPagto = CboCriterioPagto,
                                              .CboFpas620 = CboFpas620,
                                              .mskcdTomador = mskcdTomador,
                                              .optinGeraTomador = optinGeraTomador,
                                              .cboTpProcessoFAP = cboTpProcessoFAP,
                                              .mskCodigoSuspensaoFAP = mskCodigoSuspensaoFAP,
                                              .cboTpProcessoRAT = cboTpProcessoRAT,
                                              .mskCodigoSuspensaoRAT = mskCodigoSuspensaoRAT,
                                              .MskCdFpas = MskCdFpas,
                                              .MskCdPagamentoGps = MskCdPagamentoGps,
                                              .MskCdVerba = MskCdVerba,
                                              .MskCdVerbaCovid19 = MskCdVerbaCovid19,
                                              .trgFpasTerceiros = trgFpasTerceiros,
                                              .sbbButtonBar = sbbButtonBar,
                                              .txtVlLimite = txtVlLimite,
                                              .txtvlFAP = txtvlFAP,
                                              .txtvlRATReajustado = txtvlRATReajustado,
                                              .txtVlSat = txtVlSat,
                                              .TxtVlEmpresa = TxtVlEmpresa,
                                              .LblTTPcContribuicao = LblTTPcContribuicao,
                                              .LblTTCdTerceiro = LblTTCdTerceiro,
                                              .PicRemuneracao = PicRemuneracao,
                                              .PicEndereco = PicEndereco,
                                              .PicGPSPendente = PicGPSPendente,
                                              .PicProcesso = PicProcesso,
                                              .Label5 = Label5,
                                              .LblDsTerceiros = LblDsTerceiros,
                                              .EnviarFAPCheckBox = EnviarFAPCheckBox}
    End Function

    ''' <summary>
    ''' Leave handlers like this one pass focus loss to the controller without the sender or any
    ''' event data. Whatever checking happens when the user leaves the field is up to the
    ''' controller.
    ''' </summary>
    Private Sub CboCriterioPagto_Leave() Handles CboCriterioPagto.Leave
        Controlador.CboCriterioPagto_Leave()
    End Sub

    Private Sub CboFpas620_Leave() Handles CboFpas620.Leave
        Controlador.CboFpas620_Leave()
    End Sub

    Private Sub CboTpAtividade_Leave() Handles CboTpAtividade.Leave
        Controlador.CboTpAtividade_Leave()
    End Sub

    ''' <summary>
    ''' Both Click and Leave of this process-type combo are forwarded. The controller hears of the
    ''' choice when it is made and again when focus moves on. The RAT combo below is wired with the
    ''' same pair.
    ''' </summary>
    Private Sub cboTpProcessoFAP_Click() Handles cboTpProcessoFAP.Click
        Controlador.cboTpProcessoFAP_Click()
    End Sub

    Private Sub cboTpProcessoFAP_Leave() Handles cboTpProcessoFAP.Leave
        Controlador.cboTpProcessoFAP_Leave()
    End Sub

    Private Sub cboTpProcessoRAT_Click() Handles cboTpProcessoRAT.Click
        Controlador.cboTpProcessoRAT_Click()
    End Sub

    Private Sub cboTpProcessoRAT_Leave() Handles cboTpProcessoRAT.Leave
        Controlador.cboTpProcessoRAT_Leave()
    End Sub

    ''' <summary>
    ''' ButtonClick handlers forward presses of a control's built-in button. MskCdPagamentoGps,
    ''' mskcdTomador, MskCdVerba and MskCdVerbaCovid19 are wired the same way, though their handler
    ''' names use different casing from the control names.
    ''' </summary>
    Private Sub MskCdFpas_ButtonClick() Handles MskCdFpas.ButtonClick
        Controlador.MskCdFpas_ButtonClick()
    End Sub

    Private Sub mskcdPagamentoGps_ButtonClick() Handles MskCdPagamentoGps.ButtonClick
        Controlador.mskcdPagamentoGps_ButtonClick()
    End Sub

    Private Sub mskcdTomador_ButtonClick() Handles mskcdTomador.ButtonClick
        Controlador.mskcdTomador_ButtonClick()
    End Sub

    Private Sub mskcdVerba_ButtonClick() Handles MskCdVerba.ButtonClick
        Controlador.mskcdVerba_ButtonClick()
    End Sub

    Private Sub mskCdVerbaCovid19_ButtonClick() Handles MskCdVerbaCovid19.ButtonClick
        Controlador.mskCdVerbaCovid19_ButtonClick()
    End Sub

    ''' <summary>
    ''' The FAP and RAT suspension-code boxes and process-number boxes each forward three events:
    ''' Change, ButtonClick and Leave. The controller therefore sees each edit as it happens, not
    ''' just the value left when focus moves on.
    ''' </summary>
    Private Sub mskCodigoSuspensaoFAP_Change() Handles mskCodigoSuspensaoFAP.Change
        Controlador.mskCodigoSuspensaoFAP_Change()
    End Sub

    Private Sub mskCodigoSuspensaoFAP_ButtonClick() Handles mskCodigoSuspensaoFAP.ButtonClick
        Controlador.mskCodigoSuspensaoFAP_ButtonClick()
    End Sub

    Private Sub mskCodigoSuspensaoFAP_Leave() Handles mskCodigoSuspensaoFAP.Leave
        Controlador.mskCodigoSuspensaoFAP_Leave()
    End Sub

    Private Sub mskCodigoSuspensaoRAT_Change() Handles mskCodigoSuspensaoRAT.Change
        Controlador.mskCodigoSuspensaoRAT_Change()
    End Sub

    Private Sub mskCodigoSuspensaoRAT_ButtonClick() Handles mskCodigoSuspensaoRAT.ButtonClick
        Controlador.mskCodigoSuspensaoRAT_ButtonClick()
    End Sub

    Private Sub mskCodigoSuspensaoRAT_Leave() Handles mskCodigoSuspensaoRAT.Leave
        Controlador.mskCodigoSuspensaoRAT_Leave()
    End Sub

    Private Sub mskNrProcessoFAP_Change() Handles mskNrProcessoFAP.Change
        Controlador.mskNrProcessoFAP_Change()
    End Sub

    Private Sub mskNrProcessoFAP_ButtonClick() Handles mskNrProcessoFAP.ButtonClick
        Controlador.mskNrProcessoFAP_ButtonClick()
    End Sub

    Private Sub mskNrProcessoFAP_Leave() Handles mskNrProcessoFAP.Leave
        Controlador.mskNrProcessoFAP_Leave()
    End Sub

    Private Sub mskNrProcessoRAT_Change() Handles mskNrProcessoRAT.Change
        Controlador.mskNrProcessoRAT_Change()
    End Sub

    Private Sub mskNrProcessoRAT_ButtonClick() Handles mskNrProcessoRAT.ButtonClick
        Controlador.mskNrProcessoRAT_ButtonClick()
    End Sub

    Private Sub mskNrProcessoRAT_Leave() Handles mskNrProcessoRAT.Leave
        Controlador.mskNrProcessoRAT_Leave()
    End Sub

    ''' <summary>
    ''' Enter, Click and Leave of this option are all forwarded, so the controller can act when
    ''' focus arrives as well as on selection. OptInGeraTrabalhador forwards only Click and Leave.
    ''' </summary>
    Private Sub optinGeraTomador_Enter() Handles optinGeraTomador.Enter
        Controlador.optinGeraTomador_Enter()
    End Sub

    ''' <summary>
    ''' PreviousTab is passed on as the same ByRef variable. If the controller's parameter is also
    ''' ByRef, any value it writes reaches the tab control that raised Click.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' The button bar's Exclui, Grava and Limpa events each map to one argument-free controller
    ''' method. The form performs no check of its own before passing them on.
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
    ''' This method has no Handles clause, so it runs only when it is called or attached from
    ''' outside this class.
    ''' </summary>
    Private Sub Form_Load()
        ' The four panels lose their borders and take the system Control color. This happens
        ' before the controller's Form_Load, so the controller starts from the restyled panels.
        PicRemuneracao.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        PicEndereco.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        PicGPSPendente.BorderStyle = VBLibrary.VB6BorderStyleConstants.None
        PicProcesso.BorderStyle = VBLibrary.VB6BorderStyleConstants.None

        ' KnownColor.Control follows the system color scheme rather than a fixed value, so the
        ' panels track the theme.
        PicRemuneracao.BackColor = Color.FromKnownColor(KnownColor.Control)
        PicEndereco.BackColor = Color.FromKnownColor(KnownColor.Control)
        PicGPSPendente.BackColor = Color.FromKnownColor(KnownColor.Control)
        PicProcesso.BackColor = Color.FromKnownColor(KnownColor.Control)

        ' If no earlier event has touched Controlador, this line creates the controller, after the
        ' styling above.
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Like Form_Load, this method has no Handles clause. It forwards painting to the controller
    ''' without any graphics or event arguments.
    ''' </summary>
    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed on by reference. If the controller takes it ByRef, whatever value it writes
    ''' is what the caller of Form_Unload reads after this returns.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub MskCdFpas_Leave() Handles MskCdFpas.Leave
        Controlador.MskCdFpas_Leave()
    End Sub

    Private Sub MskCdPagamentoGps_Leave() Handles MskCdPagamentoGps.Leave
        Controlador.MskCdPagamentoGps_Leave()
    End Sub

    Private Sub mskcdTomador_Leave() Handles mskcdTomador.Leave
        Controlador.mskcdTomador_Leave()
    End Sub

    Private Sub mskCdVerba_Leave() Handles MskCdVerba.Leave
        Controlador.mskCdVerba_Leave()
    End Sub

    Private Sub mskCdVerbaCovid19_Leave() Handles MskCdVerbaCovid19.Leave
        Controlador.mskCdVerbaCovid19_Leave()
    End Sub

    Private Sub optinGeraTomador_Click() Handles optinGeraTomador.Click
        Controlador.optinGeraTomador_Click()
    End Sub

    Private Sub optinGeraTomador_Leave() Handles optinGeraTomador.Leave
        Controlador.optinGeraTomador_Leave()
    End Sub

    Private Sub OptInGeraTrabalhador_Click() Handles OptInGeraTrabalhador.Click
        Controlador.OptInGeraTrabalhador_Click()
    End Sub

    Private Sub OptInGeraTrabalhador_Leave() Handles OptInGeraTrabalhador.Leave
        Controlador.OptInGeraTrabalhador_Leave()
    End Sub

    Private Sub trgFpasTerceiros_ButtonClick() Handles trgFpasTerceiros.ButtonClick
        Controlador.trgFpasTerceiros_ButtonClick()
    End Sub

    ''' <summary>
    ''' Row insertions and deletions in both grids pass the row index by value. The controller
    ''' learns which row changed but cannot alter the index the grid holds.
    ''' </summary>
    Private Sub trgFpasTerceiros_RowInsert(ByVal Row As Integer) Handles trgFpasTerceiros.RowInsert
        Controlador.trgFpasTerceiros_RowInsert(Row)
    End Sub

    Private Sub trgFpasTerceiros_RowDelete(ByVal Row As Integer) Handles trgFpasTerceiros.RowDelete
        Controlador.trgFpasTerceiros_RowDelete(Row)
    End Sub

    Private Sub trgFpasTerceiros_Leave() Handles trgFpasTerceiros.Leave
        Controlador.trgFpasTerceiros_Leave()
    End Sub

    ''' <summary>
    ''' This grid forwards Click, while the FpasTerceiros grid above forwards ButtonClick. Both
    ''' grids also forward row insert, row delete and Leave.
    ''' </summary>
    Private Sub trgGPSPendente_Click() Handles trgGPSPendente.Click
        Controlador.trgGPSPendente_Click()
    End Sub

    Private Sub trgGPSPEndente_RowInsert(ByVal Row As Integer) Handles trgGPSPendente.RowInsert
        Controlador.trgGPSPEndente_RowInsert(Row)
    End Sub

    Private Sub trgGPSPEndente_RowDelete(ByVal Row As Integer) Handles trgGPSPendente.RowDelete
        Controlador.trgGPSPEndente_RowDelete(Row)
    End Sub

    Private Sub trgGPSPendente_Leave() Handles trgGPSPendente.Leave
        Controlador.trgGPSPendente_Leave()
    End Sub

    Private Sub TxtVlEmpresa_Enter() Handles TxtVlEmpresa.Enter
        Controlador.TxtVlEmpresa_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed on by reference. A controller that takes them ByRef can change
    ''' the values the raising text box reads back after this handler returns. txtvlFAP, txtVlLimite
    ''' and txtVlSat forward KeyDown the same way.
    ''' </summary>
    Private Sub TxtVlEmpresa_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TxtVlEmpresa.KeyDown
        Controlador.TxtVlEmpresa_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub TxtVlEmpresa_Leave() Handles TxtVlEmpresa.Leave
        Controlador.TxtVlEmpresa_Leave()
    End Sub

    ''' <summary>
    ''' Of the value text boxes, only txtvlFAP also forwards a ButtonClick, in addition to Enter,
    ''' KeyDown and Leave.
    ''' </summary>
    Private Sub txtvlFAP_ButtonClick() Handles txtvlFAP.ButtonClick
        Controlador.txtvlFAP_ButtonClick()
    End Sub

    Private Sub txtvlFAP_Enter() Handles txtvlFAP.Enter
        Controlador.txtvlFAP_Enter()
    End Sub

    Private Sub txtvlFAP_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtvlFAP.KeyDown
        Controlador.txtvlFAP_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtvlFAP_Leave() Handles txtvlFAP.Leave
        Controlador.txtvlFAP_Leave()
    End Sub

    Private Sub txtVlLimite_Enter() Handles txtVlLimite.Enter
        Controlador.txtVlLimite_Enter()
    End Sub

    Private Sub txtVlLimite_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlLimite.KeyDown
        Controlador.txtVlLimite_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlLimite_Leave() Handles txtVlLimite.Leave
        Controlador.txtVlLimite_Leave()
    End Sub

    Private Sub txtVlSat_Enter() Handles txtVlSat.Enter
        Controlador.txtVlSat_Enter()
    End Sub

    Private Sub txtVlSat_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtVlSat.KeyDown
        Controlador.txtVlSat_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtVlSat_Leave() Handles txtVlSat.Leave
        Controlador.txtVlSat_Leave()
    End Sub

    ''' <summary>
    ''' Changing delivers both the target tab and a Cancel flag as ByRef variables. If the
    ''' controller's parameters are ByRef too, its writes to NextTab or Cancel flow back to the tab
    ''' control that raised the event.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    Private Sub cboTpProcessoFAP_Leave(sender As Object, e As EventArgs) Handles cboTpProcessoFAP.Leave

    End Sub

    Private Sub cboTpProcessoRAT_Leave(sender As Object, e As EventArgs) Handles cboTpProcessoRAT.Leave

    End Sub

    Private Sub trgGPSPendente_Leave(sender As Object, e As EventArgs) Handles trgGPSPendente.Leave

    End Sub

    Private Sub trgFpasTerceiros_Leave(sender As Object, e As EventArgs) Handles trgFpasTerceiros.Leave

    End Sub

    Private Sub CboCriterioPagto_Leave(sender As Object, e As EventArgs) Handles CboCriterioPagto.Leave

    End Sub

    Private Sub CboFpas620_Leave(sender As Object, e As EventArgs) Handles CboFpas620.Leave

    End Sub

    Private Sub mskCodigoSuspensaoRAT_Leave(sender As Object, e As EventArgs) Handles mskCodigoSuspensaoRAT.Leave

    End Sub

    Private Sub mskCodigoSuspensaoFAP_Leave(sender As Object, e As EventArgs) Handles mskCodigoSuspensaoFAP.Leave

    End Sub

    Private Sub mskNrProcessoFAP_Leave(sender As Object, e As EventArgs) Handles mskNrProcessoFAP.Leave

    End Sub

    Private Sub mskNrProcessoRAT_Leave(sender As Object, e As EventArgs) Handles mskNrProcessoRAT.Leave

    End Sub

    Private Sub txtvlFAP_Enter(sender As Object, e As EventArgs) Handles txtvlFAP.Enter

    End Sub

    Private Sub txtvlFAP_Leave(sender As Object, e As EventArgs) Handles txtvlFAP.Leave

    End Sub

    Private Sub MskCdFpas_Leave(sender As Object, e As EventArgs) Handles MskCdFpas.Leave

    End Sub

    Private Sub TxtVlEmpresa_Enter(sender As Object, e As EventArgs) Handles TxtVlEmpresa.Enter

    End Sub

    Private Sub TxtVlEmpresa_Leave(sender As Object, e As EventArgs) Handles TxtVlEmpresa.Leave

    End Sub

    Private Sub txtVlSat_Enter(sender As Object, e As EventArgs) Handles txtVlSat.Enter

    End Sub

    Private Sub txtVlSat_Leave(sender As Object, e As EventArgs) Handles txtVlSat.Leave

    End Sub

    Private Sub MskCdPagamentoGps_Leave(sender As Object, e As EventArgs) Handles MskCdPagamentoGps.Leave

    End Sub

    Private Sub PicEndereco_Click() Handles PicEndereco.Click

    End Sub

    Private Sub SuCheckBox1_Click() Handles EnviarFAPCheckBox.Click

    End Sub

#Region " Código de inicialização do form "

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

#End Region

End Class
