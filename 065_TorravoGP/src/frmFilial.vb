' Gives the form no logic of its own: every control, grid, tab, button-bar and form event it
' handles is forwarded, unchanged, to a single clrFilial controller. The controller is created
' once, on the first read of the Controlador property. It receives the form itself plus references
' to its controls and to the glfGrid field, so it reads and writes those controls directly.
' Whichever handler runs first creates the controller, and every later handler reuses that same
' instance and its state. Parameters declared ByRef, such as Cancel, KeyAscii, KeyCode, NextTab
' and PreviousTab, are passed straight through, so values the controller sets reach the control
' that raised the event.
Imports SULibrary

Public Partial Class frmFilial
    Inherits Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrFilial)

    ''' <summary>
    ''' Declared WithEvents so the three glfGrid handlers below follow whatever object this field
    ''' holds. The controller receives the value the field has at the moment CriaAssociaControlador
    ''' runs.
    ''' </summary>
    Private WithEvents glfGrid As SULibrary.clsGridData

    ''' <summary>
    ''' Calls the overridden InitializeComponents rather than the designer method directly, so
    ''' designer setup always runs inside the base class's initializing flag.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub


#Region "Controlador"

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the first read of the property, then
    ''' holds the same instance for the life of the form.
    ''' </summary>
    Private glfControlador As clrFilial
    ''' <summary>
    ''' Lazily created, so the handlers never need to know whether the controller exists yet. Each
    ''' handler reads this property, which guarantees they all talk to one shared controller.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrFilial Implements ISUFormControlado(Of clrFilial).Controlador
        Get
            ' The Nothing check is what limits creation to the first access. Without it, each
            ' event would build a fresh controller and lose any state kept between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            ' Assigning to the property name sets the Get's return value, the older VB form of
            ' Return.
            Controlador = glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Builds the controller around this form, then copies the form's control references into its
    ''' members through an object initializer. The initializer assignments run after the clrFilial
    ''' constructor finishes, so code inside that constructor cannot yet use these controls.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrFilial Implements ISUFormControlado(Of clrFilial).CriaAssociaControlador
        ' Each reference is read at the time of this call. The controller therefore holds whatever
        ' object each control field, including glfGrid, contains at first access, and does not see
        ' a control replaced afterwards.
        Return New clrFilial(Me) With {.mskCdFilial = Me.mskCdFilial,
             .cboContApr = Me.cboContApr,
             .mskNrProcessoAprendiz = Me.mskNrProcessoAprendiz,
             .cboContPCD = Me.cboContPCD,
             .mskNrProcessoDeficiente = Me.mskNrProcessoDeficiente,
             .cboContEntEd = Me.cboContEntEd,
             .trgGrade = Me.trgGrade,
             .cboRegPt = Me.cboRegPt,
             .chkFilialMatriz = Me.chkFilialMatriz,
             .ocxTab = Me.ocxTab,
             .txtNaFilial = Me.txtNaFilial,
             .txtCdMunicipio = Me.txtCdMunicipio,
             .mskNrBancoContaCor = Me.mskNrBancoContaCor,
             .chkAtividadeRural = Me.chkAtividadeRural,
             .mskdtDesativacao = Me.mskdtDesativacao,
             .chkInCentralizaRecFGTS = Me.chkInCentralizaRecFGTS,
             .Cmd_Gravarenumera = Me.Cmd_Gravarenumera,
             .txtNmFilial = Me.txtNmFilial,
             .mskNrInscricao = Me.mskNrInscricao,
             .mskCdLogradouro = Me.mskCdLogradouro,
             .txtDsEndereco = Me.txtDsEndereco,
             .MskCdBairro = Me.MskCdBairro,
             .mskCdCep = Me.mskCdCep,
             .mskNrAgenciaContaCor = Me.mskNrAgenciaContaCor,
             .txtnrContaCorrente = Me.txtnrContaCorrente,
             .mskNrBancoContaFGTS = Me.mskNrBancoContaFGTS,
             .mskNrAgenciaContaFGTS = Me.mskNrAgenciaContaFGTS,
             .txtnrContaFGTS = Me.txtnrContaFGTS,
             .sbbButtonBar = Me.sbbButtonBar,
             .txtdsComplemento = Me.txtdsComplemento,
             .txtNrTelefone = Me.txtNrTelefone,
             .txtNrFoneFax = Me.txtNrFoneFax,
             .txtEmail = Me.txtEmail,
             .txtNrInscricaoEstadual = Me.txtNrInscricaoEstadual,
             .mskNrEndereco = Me.mskNrEndereco,
             .msknrCaixaPostal = Me.msknrCaixaPostal,
             .mskcdIndicador = Me.mskcdIndicador,
             .mskcdIndicadorSlr = Me.mskcdIndicadorSlr,
             .msknrMesDataBaseReajuste = Me.msknrMesDataBaseReajuste,
             .MsknrRegistroFichaInicial = Me.MsknrRegistroFichaInicial,
             .pnlAviso = Me.pnlAviso,
             .lblNmPais = Me.lblNmPais,
             .lblPnlAviso = Me.lblPnlAviso,
             .cmdFilialAnterior = Me.cmdFilialAnterior,
             .cmdPrimeiraFilial = Me.cmdPrimeiraFilial,
             .cmdProximaFilial = Me.cmdProximaFilial,
             .cmdUltimaFilial = Me.cmdUltimaFilial,
             .lblnrInscricao = Me.lblnrInscricao,
             .glfGrid = Me.glfGrid
        }


    End Function


    ''' <summary>
    ''' cboContApr, cboContEntEd and cboContPCD each forward both Click and Leave. What either event
    ''' does for each combo box is decided entirely in the controller.
    ''' </summary>
    Private Sub cboContApr_Click() Handles cboContApr.Click
        Call Controlador.cboContApr_Click()
    End Sub


    Private Sub cboContApr_Leave() Handles cboContApr.Leave
        Call Controlador.cboContApr_Leave()
    End Sub


    Private Sub cboContEntEd_Click() Handles cboContEntEd.Click
        Call Controlador.cboContEntEd_Click()
    End Sub


    Private Sub cboContEntEd_Leave() Handles cboContEntEd.Leave
        Call Controlador.cboContEntEd_Leave()
    End Sub

    Private Sub cboContPCD_Click() Handles cboContPCD.Click
        Call Controlador.cboContPCD_Click()
    End Sub

    Private Sub cboContPCD_Leave() Handles cboContPCD.Leave
        Call Controlador.cboContPCD_Leave()
    End Sub

    ''' <summary>
    ''' The Leave handlers that follow forward focus loss from their control. They are where the
    ''' controller can act on a value once the user moves away from the field.
    ''' </summary>
    Private Sub cboRegPt_Leave() Handles cboRegPt.Leave
        Call Controlador.cboRegPt_Leave()
    End Sub

    Private Sub chkAtividadeRural_Leave() Handles chkAtividadeRural.Leave
        Call Controlador.chkAtividadeRural_Leave()
    End Sub

    Private Sub chkFilialMatriz_Leave() Handles chkFilialMatriz.Leave
        Call Controlador.chkFilialMatriz_Leave()
    End Sub

    Private Sub chkInCentralizaRecFGTS_Leave() Handles chkInCentralizaRecFGTS.Leave
        Call Controlador.chkInCentralizaRecFGTS_Leave()
    End Sub

    ''' <summary>
    ''' Only the Click of Cmd_Gravarenumera is forwarded; the controller holds the button itself as
    ''' well, through the reference passed at creation.
    ''' </summary>
    Private Sub Cmd_Gravarenumera_Click() Handles Cmd_Gravarenumera.Click
        Call Controlador.Cmd_Gravarenumera_Click()
    End Sub

    ''' <summary>
    ''' Paint fires on every repaint, not once, so the controller's Form_Paint can run many times
    ''' during the form's life.
    ''' </summary>
    Private Sub Form_Paint() Handles Me.Paint
        Call Controlador.Form_Paint()
    End Sub


    ''' <summary>
    ''' Row identifies the grid row about to be removed. Cancel is ByRef, so a value the controller
    ''' sets is handed back to clsGridData, which raised AntesExcluirExt.
    ''' </summary>
    Private Sub glfGrid_AntesExcluirExt(Row As Integer, ByRef Cancel As Boolean) Handles glfGrid.AntesExcluirExt
        Call Controlador.glfGrid_AntesExcluirExt(Row, Cancel)
    End Sub


    ''' <summary>
    ''' The handler is named ButtonClick but is bound to the grid's ClickButton event. ColumnName
    ''' tells the controller which column's button was pressed.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton
        Call Controlador.glfGrid_ButtonClick(ColumnName)
    End Sub

    ''' <summary>
    ''' Bound to the grid's ValidateCell event and carries Row, the Short column index, ColumnName
    ''' and the Value being entered. The controller's verdict goes back to the grid through the
    ''' ByRef Cancel.
    ''' </summary>
    Private Sub glfGrid_CellValidate(Row As Integer, col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Call Controlador.glfGrid_CellValidate(Row, col, ColumnName, Value, Cancel)
    End Sub


    ''' <summary>
    ''' The ButtonClick handlers on masked and text fields forward a press of the button attached to
    ''' that field, separately from its Leave handler.
    ''' </summary>
    Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick
        Call Controlador.MskCdBairro_ButtonClick()
    End Sub

    Private Sub mskCdFilial_ButtonClick() Handles mskCdFilial.ButtonClick
        Call Controlador.mskCdFilial_ButtonClick()
    End Sub

    Private Sub mskcdIndicador_ButtonClick() Handles mskcdIndicador.ButtonClick
        Call Controlador.mskcdIndicador_ButtonClick()
    End Sub

    Private Sub mskcdIndicadorSlr_ButtonClick() Handles mskcdIndicadorSlr.ButtonClick
        Call Controlador.mskcdIndicadorSlr_ButtonClick()
    End Sub

    Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick
        Call Controlador.mskCdLogradouro_ButtonClick()
    End Sub

    Private Sub mskdtDesativacao_Leave() Handles mskdtDesativacao.Leave
        Call Controlador.mskdtDesativacao_Leave()
    End Sub

    Private Sub mskNrBancoContaCor_ButtonClick() Handles mskNrBancoContaCor.ButtonClick
        Call Controlador.mskNrBancoContaCor_ButtonClick()
    End Sub

    ''' <summary>
    ''' Enter handlers forward focus arriving at a field. For mskNrBancoContaCor this pairs with its
    ''' ButtonClick, KeyDown and Leave handlers further down.
    ''' </summary>
    Private Sub mskNrBancoContaCor_Enter() Handles mskNrBancoContaCor.Enter
        Call Controlador.mskNrBancoContaCor_Enter()
    End Sub

    Private Sub mskNrProcessoAprendiz_ButtonClick() Handles mskNrProcessoAprendiz.ButtonClick
        Call Controlador.mskNrProcessoAprendiz_ButtonClick()
    End Sub

    Private Sub mskNrProcessoAprendiz_Leave() Handles mskNrProcessoAprendiz.Leave
        Call Controlador.mskNrProcessoAprendiz_Leave()
    End Sub


    Private Sub mskNrProcessoDeficiente_ButtonClick() Handles mskNrProcessoDeficiente.ButtonClick
        Call Controlador.mskNrProcessoDeficiente_ButtonClick()
    End Sub

    Private Sub mskNrProcessoDeficiente_Leave() Handles mskNrProcessoDeficiente.Leave
        Call Controlador.mskNrProcessoDeficiente_Leave()
    End Sub

    Private Sub MsknrRegistroFichaInicial_Enter() Handles MsknrRegistroFichaInicial.Enter
        Call Controlador.MsknrRegistroFichaInicial_Enter()
    End Sub

    Private Sub MsknrRegistroFichaInicial_Leave() Handles MsknrRegistroFichaInicial.Leave
        Call Controlador.MsknrRegistroFichaInicial_Leave()
    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef and passed through, so the controller can read the tab being left and
    ''' hand a value back to ocxTab.
    ''' </summary>
    Private Sub ocxTab_Click(ByRef PreviousTab As Short) Handles ocxTab.Click
        Call Controlador.ocxTab_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' OutrosEventos carries the event name as the string parEvento. The controller tells
    ''' button-bar actions apart by that string rather than through separate handlers.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Call Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtCdMunicipio_ButtonClick() Handles txtCdMunicipio.ButtonClick
        Call Controlador.txtCdMunicipio_ButtonClick()
    End Sub

    ''' <summary>
    ''' Exclui, Grava and Limpa each have their own button-bar event and are forwarded separately.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Call Controlador.sbbButtonBar_Exclui()
    End Sub

    ''' <summary>
    ''' The four navigation buttons, cmdPrimeiraFilial, cmdFilialAnterior, cmdProximaFilial and
    ''' cmdUltimaFilial, each forward their Click on its own. How the controller moves between
    ''' records is not decided here.
    ''' </summary>
    Private Sub cmdFilialAnterior_Click() Handles cmdFilialAnterior.Click
        Call Controlador.cmdFilialAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Call Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Call Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiraFilial_Click() Handles cmdPrimeiraFilial.Click
        Call Controlador.cmdPrimeiraFilial_Click()
    End Sub


    Private Sub cmdProximaFilial_Click() Handles cmdProximaFilial.Click
        Call Controlador.cmdProximaFilial_Click()
    End Sub

    Private Sub cmdUltimaFilial_Click() Handles cmdUltimaFilial.Click
        Call Controlador.cmdUltimaFilial_Click()
    End Sub

    ''' <summary>
    ''' The form's Load event is forwarded like any other event. If no earlier event has read
    ''' Controlador, this read creates the controller.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Call Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is a ByRef Short here, not a Boolean as in the grid and tab events. Whatever the
    ''' controller writes to it is returned to the Unload event's raiser.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Call Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub MskCdBairro_Leave() Handles MskCdBairro.Leave
        Call Controlador.MskCdBairro_Leave()
    End Sub

    ''' <summary>
    ''' The handler is named mskcdCep while the control is mskCdCep. VB names are case-insensitive,
    ''' so the Handles clause still binds.
    ''' </summary>
    Private Sub mskcdCep_Leave() Handles mskCdCep.Leave
        Call Controlador.mskcdCep_Leave()
    End Sub

    Private Sub mskCdFilial_Leave() Handles mskCdFilial.Leave
        Call Controlador.mskCdFilial_Leave()
    End Sub

    Private Sub mskcdIndicador_Leave() Handles mskcdIndicador.Leave
        Call Controlador.mskcdIndicador_Leave()
    End Sub


    Private Sub mskcdIndicadorSlr_Leave() Handles mskcdIndicadorSlr.Leave
        Call Controlador.mskcdIndicadorSlr_Leave()
    End Sub

    Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave
        Call Controlador.mskCdLogradouro_Leave()
    End Sub


    Private Sub mskNrAgenciaContaCor_ButtonClick() Handles mskNrAgenciaContaCor.ButtonClick
        Call Controlador.mskNrAgenciaContaCor_ButtonClick()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so the controller can change the key seen by
    ''' mskNrAgenciaContaCor. The FGTS agency field and both bank fields below follow the same
    ''' pattern.
    ''' </summary>
    Private Sub mskNrAgenciaContaCor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskNrAgenciaContaCor.KeyDown
        Call Controlador.mskNrAgenciaContaCor_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskNrAgenciaContaCor_Leave() Handles mskNrAgenciaContaCor.Leave
        Call Controlador.mskNrAgenciaContaCor_Leave()
    End Sub


    Private Sub mskNrAgenciaContaFGTS_ButtonClick() Handles mskNrAgenciaContaFGTS.ButtonClick
        Call Controlador.mskNrAgenciaContaFGTS_ButtonClick()
    End Sub

    Private Sub mskNrAgenciaContaFGTS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskNrAgenciaContaFGTS.KeyDown
        Call Controlador.mskNrAgenciaContaFGTS_KeyDown(KeyCode, Shift)
    End Sub


    Private Sub mskNrAgenciaContaFGTS_Leave() Handles mskNrAgenciaContaFGTS.Leave
        Call Controlador.mskNrAgenciaContaFGTS_Leave()
    End Sub


    Private Sub mskNrBancoContaCor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskNrBancoContaCor.KeyDown
        Call Controlador.mskNrBancoContaCor_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskNrBancoContaCor_Leave() Handles mskNrBancoContaCor.Leave
        Call Controlador.mskNrBancoContaCor_Leave()
    End Sub


    Private Sub mskNrBancoContaFGTS_ButtonClick() Handles mskNrBancoContaFGTS.ButtonClick
        Call Controlador.mskNrBancoContaFGTS_ButtonClick()
    End Sub

    Private Sub mskNrBancoContaFGTS_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskNrBancoContaFGTS.KeyDown
        Call Controlador.mskNrBancoContaFGTS_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub mskNrBancoContaFGTS_Leave() Handles mskNrBancoContaFGTS.Leave
        Call Controlador.mskNrBancoContaFGTS_Leave()
    End Sub

    Private Sub msknrCaixaPostal_Leave() Handles msknrCaixaPostal.Leave
        Call Controlador.msknrCaixaPostal_Leave()
    End Sub

    Private Sub mskNrEndereco_Leave() Handles mskNrEndereco.Leave
        Call Controlador.mskNrEndereco_Leave()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace the typed character before mskNrInscricao
    ''' handles it. The same applies to the other KeyPress handlers in this region.
    ''' </summary>
    Private Sub mskNrInscricao_KeyPress(ByRef KeyAscii As Short) Handles mskNrInscricao.KeyPress
        Call Controlador.mskNrInscricao_KeyPress(KeyAscii)
    End Sub

    ''' <summary>
    ''' The lowercase msknrInscricao in the handler name still matches mskNrInscricao, because
    ''' identifiers are compared without case.
    ''' </summary>
    Private Sub msknrInscricao_Leave() Handles mskNrInscricao.Leave
        Call Controlador.msknrInscricao_Leave()
    End Sub

    Private Sub msknrMesDataBaseReajuste_Leave() Handles msknrMesDataBaseReajuste.Leave
        Call Controlador.msknrMesDataBaseReajuste_Leave()
    End Sub

    Private Sub txtCdMunicipio_Enter() Handles txtCdMunicipio.Enter
        Call Controlador.txtCdMunicipio_Enter()
    End Sub

    Private Sub txtCdMunicipio_KeyPress(ByRef KeyAscii As Short) Handles txtCdMunicipio.KeyPress
        Call Controlador.txtCdMunicipio_KeyPress(KeyAscii)
    End Sub

    Private Sub txtCdMunicipio_Leave() Handles txtCdMunicipio.Leave
        Call Controlador.txtCdMunicipio_Leave()
    End Sub

    Private Sub txtdsComplemento_Leave() Handles txtdsComplemento.Leave
        Call Controlador.txtdsComplemento_Leave()
    End Sub

    Private Sub txtdsEndereco_Leave() Handles txtDsEndereco.Leave
        Call Controlador.txtdsEndereco_Leave()
    End Sub

    Private Sub txtEmail_Leave() Handles txtEmail.Leave
        Call Controlador.txtEmail_Leave()
    End Sub

    Private Sub txtNaFilial_Leave() Handles txtNaFilial.Leave
        Call Controlador.txtNaFilial_Leave()
    End Sub

    Private Sub txtNmFilial_Leave() Handles txtNmFilial.Leave
        Call Controlador.txtNmFilial_Leave()
    End Sub

    ''' <summary>
    ''' txtNrContaCorrente_Leave handles txtnrContaCorrente, and txtNrContaFGTS_Leave handles
    ''' txtnrContaFGTS. The case differences do not affect binding.
    ''' </summary>
    Private Sub txtNrContaCorrente_Leave() Handles txtnrContaCorrente.Leave
        Call Controlador.txtNrContaCorrente_Leave()
    End Sub

    Private Sub txtnrContaFGTS_Enter() Handles txtnrContaFGTS.Enter
        Call Controlador.txtnrContaFGTS_Enter()
    End Sub

    Private Sub txtNrContaFGTS_Leave() Handles txtnrContaFGTS.Leave
        Call Controlador.txtNrContaFGTS_Leave()
    End Sub

    ''' <summary>
    ''' txtNrFoneFax forwards Enter, KeyPress and Leave, so the controller sees the field's whole
    ''' edit cycle.
    ''' </summary>
    Private Sub txtNrFoneFax_Enter() Handles txtNrFoneFax.Enter
        Call Controlador.txtNrFoneFax_Enter()
    End Sub

    Private Sub txtNrFoneFax_KeyPress(ByRef KeyAscii As Short) Handles txtNrFoneFax.KeyPress
        Call Controlador.txtNrFoneFax_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNrFoneFax_Leave() Handles txtNrFoneFax.Leave
        Call Controlador.txtNrFoneFax_Leave()
    End Sub

    Private Sub txtNrInscricaoEstadual_KeyPress(ByRef KeyAscii As Short) Handles txtNrInscricaoEstadual.KeyPress
        Call Controlador.txtNrInscricaoEstadual_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNrInscricaoEstadual_Leave() Handles txtNrInscricaoEstadual.Leave
        Call Controlador.txtNrInscricaoEstadual_Leave()
    End Sub

    Private Sub txtNrTelefone_KeyPress(ByRef KeyAscii As Short) Handles txtNrTelefone.KeyPress
        Call Controlador.txtNrTelefone_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNrTelefone_Leave() Handles txtNrTelefone.Leave
        Call Controlador.txtNrTelefone_Leave()
    End Sub

#End Region

    ''' <summary>
    ''' Sits outside the Controlador region but forwards the same way. NextTab and Cancel are both
    ''' ByRef and handed back to ocxTab, so the controller can change the target tab or refuse the
    ''' change before ocxTab_Click runs.
    ''' </summary>
    Private Sub ocxTab_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles ocxTab.Changing
        Call Controlador.ocxTab_Changing(NextTab, Cancel)
    End Sub

End Class
