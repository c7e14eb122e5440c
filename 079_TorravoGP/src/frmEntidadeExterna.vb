' Implements a data-entry form that keeps no logic of its own: every event its controls raise is
' passed on to a single clrEntidadeExterna controller, and that controller does all the reading,
' checking and writing of the controls. The controller is built lazily on the first read of
' Controlador, which calls CriaAssociaControlador. That method hands the new controller this form
' plus references to the form's controls and to the grid object, so from then on both the form and
' the controller work on the same control instances. Handlers pass their arguments straight
' through, including ByRef ones such as Cancel, KeyAscii, KeyCode, NextTab and PreviousTab, so any
' value the controller assigns reaches the code that raised the event. Two Leave handlers pass the
' event on only while their control reports Visible as True.
Partial Public Class frmEntidadeExterna
    Implements SULibrary.ISUFormControlado(Of clrEntidadeExterna)

    ''' <summary>
    ''' Backing field for Controlador; it is Nothing until the first read of Controlador, and after
    ''' that the same instance is returned, so every handler in the form shares one controller and
    ''' whatever state it holds.
    ''' </summary>
    Private glfControlador As clrEntidadeExterna
    ''' <summary>
    ''' Every handler reaches the controller through this property, so whichever event fires first
    ''' triggers creation. The form's controls therefore need to exist before any handler runs,
    ''' because CriaAssociaControlador copies their current references.
    ''' </summary>
    Public ReadOnly Property Controlador As clrEntidadeExterna Implements SULibrary.ISUFormControlado(Of clrEntidadeExterna).Controlador
        Get
            ' Creates the controller only while the field is Nothing. Calling
            ' CriaAssociaControlador directly from anywhere else would build a second controller
            ' that is not stored here and that the handlers never use.
            If glfControlador Is Nothing Then
                ' Storing the result makes every later read skip creation and return this
                ' instance.
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Returns a new controller on each call, wired to the control references the fields hold at
    ''' that moment. A control or grid assigned to a field after this runs is not seen by a
    ''' controller that already exists. glfGrid in particular is passed as whatever it holds at call
    ''' time, so it must be assigned before the first Controlador read if the controller is to
    ''' receive it.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEntidadeExterna Implements SULibrary.ISUFormControlado(Of clrEntidadeExterna).CriaAssociaControlador
        ' The object initializer assigns these properties only after the clrEntidadeExterna
        ' constructor has returned. Inside its constructor the controller has the form (Me) but
        ' none of the control properties yet.
        Return New clrEntidadeExterna(Me) With {
            .cboContApr = cboContApr,
            .mskNrProcessoAprendiz = mskNrProcessoAprendiz,
            .cboRegPt = cboRegPt,
            .cboContEntEd = cboContEntEd,
            .mskCdAtividadeEconomica = mskCdAtividadeEconomica,
            .trgGrade = trgGrade,
            .mskCdEntidade = mskCdEntidade,
            .mskcdAgenteNocivo = mskcdAgenteNocivo,
            .txtNaEntidade = txtNaEntidade,
            .txtnmEntidade = txtnmEntidade,
            .txtDtNascimento = txtDtNascimento,
            .cboTpInscricao = cboTpInscricao,
            .msknrInscricao = msknrInscricao,
            .TxtNmOrgaoIdentidade = TxtNmOrgaoIdentidade,
            .txtSgEstadoIdentidade = txtSgEstadoIdentidade,
            .txtNrIdentidade = txtNrIdentidade,
            .mskcdCategoria = mskcdCategoria,
            .mskcdCategoriaTrabalhadorESocial = mskcdCategoriaTrabalhadorESocial,
            .mskNrContaCorrente = mskNrContaCorrente,
            .mskDigContaCorrente = mskDigContaCorrente,
            .mskNrBancoContaCor = mskNrBancoContaCor,
            .mskNrAgenciaContaCor = mskNrAgenciaContaCor,
            .txtNrInscricaoEstadual = txtNrInscricaoEstadual,
            .lblNmPais = lblNmPais,
            .txtCdMunicipio = txtCdMunicipio,
            .mskNrEndereco = mskNrEndereco,
            .txtdsEndereco = txtdsEndereco,
            .MskCdBairro = MskCdBairro,
            .mskCdCep = mskCdCep,
            .txtdsComplemento = txtdsComplemento,
            .txtNrTelefone = txtNrTelefone,
            .txtEmail = txtEmail,
            .mskCdLogradouro = mskCdLogradouro,
            .msknrContrato = msknrContrato,
            .mskDtFimContrato = mskDtFimContrato,
            .SSTabEntidade = SSTabEntidade,
            .txtnrCampo1 = txtnrCampo1,
            .txtnrCampo2 = txtnrCampo2,
            .chkCooperativa = chkCooperativa,
            .chkinConsideraSefip = chkinConsideraSefip,
            .mskcdRegistroTrab = mskcdRegistroTrab,
            .chkinPessoa = chkinPessoa,
            .ChkinProdutorRural = ChkinProdutorRural,
            .cmdAtoLegal = cmdAtoLegal,
            .sbbButtonBar = sbbButtonBar,
            .CmdCancela = CmdCancela,
            .CmdOk = CmdOk,
            .mskCdTipoLogradouro = mskCdTipoLogradouro,
            .mskdsServicos = mskdsServicos,
            .mskDtIniContrato = mskDtIniContrato,
            .cmdEntidadeAnterior = cmdEntidadeAnterior,
            .txtNrFoneFax = txtNrFoneFax,
            .msknrCaixaPostal = msknrCaixaPostal,
            .cmdPrimeiraEntidade = cmdPrimeiraEntidade,
            .cmdProximaEntidade = cmdProximaEntidade,
            .cmdUltimaEntidade = cmdUltimaEntidade,
            .txtNrEndereco = txtNrEndereco,
            .Frame1 = Frame1,
            .Label15 = Label15,
            .Label3 = Label3,
            .fraImpressao = fraImpressao,
            .Frame2 = Frame2,
            .OptCompleta = OptCompleta,
            .OptSimplificada = OptSimplificada,
            .glfGrid = glfGrid
        }
    End Function

#Region "Eventos do Grid"
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below attach to whatever grid object this
    ''' field holds. Reassigning the field moves the two handlers to the new object. The same
    ''' reference is handed to the controller in CriaAssociaControlador.
    ''' </summary>
    Private WithEvents glfGrid As SULibrary.clsGridData

    ''' <summary>
    ''' Passes the grid's ClickButton column name unchanged to the controller, which decides what to
    ''' do for that column.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Controlador.glfGrid_ButtonClick(ColumnName)
    End Sub

    ''' <summary>
    ''' Cancel is ByRef. If the controller sets it, the new value goes back to the grid that raised
    ''' ValidateCell, so the grid's cell validation is decided by the controller.
    ''' </summary>
    Private Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Controlador.glfGrid_CellValidate(Row, Col, ColumnName, Value, Cancel)
    End Sub

#End Region

#Region "Eventos"

    Private Sub cboRegPt_Enter() Handles cboRegPt.Enter
        Controlador.cboRegPt_Enter()
    End Sub

    Private Sub mskCdAtividadeEconomica_Leave() Handles mskCdAtividadeEconomica.Leave
        Controlador.mskCdAtividadeEconomica_Leave()
    End Sub

    Private Sub cboContApr_Leave() Handles cboContApr.Leave
        Controlador.cboContApr_Leave()
    End Sub

    Private Sub cboContEntEd_Leave() Handles cboContEntEd.Leave
        Controlador.cboContEntEd_Leave()
    End Sub

    Private Sub cboTpInscricao_Enter() Handles cboTpInscricao.Enter
        Controlador.cboTpInscricao_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef, so any value the controller writes into them is what the combo
    ''' box sees once the event returns.
    ''' </summary>
    Private Sub cboTpInscricao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTpInscricao.KeyDown
        Controlador.cboTpInscricao_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub cboTpInscricao_Leave() Handles cboTpInscricao.Leave
        Controlador.cboTpInscricao_Leave()
    End Sub

    Private Sub chkinConsideraSefip_Click() Handles chkinConsideraSefip.Click
        Controlador.chkinConsideraSefip_Click()
    End Sub

    Private Sub chkinPessoa_Click() Handles chkinPessoa.Click
        Controlador.chkinPessoa_Click()
    End Sub

    Private Sub ChkinProdutorRural_Click() Handles ChkinProdutorRural.Click
        Controlador.ChkinProdutorRural_Click()
    End Sub

    Private Sub cmdAtoLegal_Click() Handles cmdAtoLegal.Click
        Controlador.cmdAtoLegal_Click()
    End Sub

    ''' <summary>
    ''' Handles names the field CmdCancela, while the controller method is cmdCancela_Click. VB
    ''' identifiers ignore case, so the two casings refer to the same names.
    ''' </summary>
    Private Sub cmdCancela_Click() Handles CmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    ''' <summary>
    ''' The OK button's click goes entirely to the controller; the form itself checks nothing before
    ''' passing it on.
    ''' </summary>
    Private Sub cmdOK_Click() Handles CmdOk.Click
        Controlador.cmdOK_Click()
    End Sub

    Private Sub mskcdAgenteNocivo_ButtonClick() Handles mskcdAgenteNocivo.ButtonClick
        Controlador.mskcdAgenteNocivo_ButtonClick()
    End Sub

    Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick
        Controlador.MskCdBairro_ButtonClick()
    End Sub

    Private Sub mskCdLogradouro_Enter() Handles mskCdLogradouro.Enter
        Controlador.mskCdLogradouro_Enter()
    End Sub

    Private Sub mskcdRegistroTrab_Leave() Handles mskcdRegistroTrab.Leave
        Controlador.mskcdRegistroTrab_Leave()
    End Sub

    Private Sub mskCdTipoLogradouro_ButtonClick() Handles mskCdTipoLogradouro.ButtonClick
        Controlador.mskCdTipoLogradouro_ButtonClick()
    End Sub

    Private Sub mskCdTipoLogradouro_Leave() Handles mskCdTipoLogradouro.Leave
        Controlador.mskCdTipoLogradouro_Leave()
    End Sub

    Private Sub mskDigContaCorrente_Enter() Handles mskDigContaCorrente.Enter
        Controlador.mskDigContaCorrente_Enter()
    End Sub

    Private Sub mskDigContaCorrente_Leave() Handles mskDigContaCorrente.Leave
        Controlador.mskDigContaCorrente_Leave()
    End Sub

    Private Sub mskdsServicos_Enter() Handles mskdsServicos.Enter
        Controlador.mskdsServicos_Enter()
    End Sub
    Private Sub mskdsServicos_Leave() Handles mskdsServicos.Leave
        Controlador.mskdsServicos_Leave()
    End Sub


    ''' <summary>
    ''' Contract start and end dates are each handled on Leave, so the controller checks them one
    ''' field at a time as focus moves rather than together on save.
    ''' </summary>
    Private Sub mskDtFimContrato_Leave() Handles mskDtFimContrato.Leave
        Controlador.mskDtFimContrato_Leave()
    End Sub

    Private Sub mskDtIniContrato_Leave() Handles mskDtIniContrato.Leave
        Controlador.mskDtIniContrato_Leave()
    End Sub

    Private Sub mskNrAgenciaContaCor_ButtonClick() Handles mskNrAgenciaContaCor.ButtonClick
        Controlador.mskNrAgenciaContaCor_ButtonClick()
    End Sub

    Private Sub mskNrBancoContaCor_ButtonClick() Handles mskNrBancoContaCor.ButtonClick
        Controlador.mskNrBancoContaCor_ButtonClick()
    End Sub

    ''' <summary>
    ''' msknrContrato has three handlers (ButtonClick, Enter, Leave), each forwarding to a separate
    ''' controller method.
    ''' </summary>
    Private Sub mskNrContrato_ButtonClick() Handles msknrContrato.ButtonClick
        Controlador.mskNrContrato_ButtonClick()
    End Sub

    Private Sub msknrContrato_Enter() Handles msknrContrato.Enter
        Controlador.msknrContrato_Enter()
    End Sub

    Private Sub mskNrContrato_Leave() Handles msknrContrato.Leave
        Controlador.mskNrContrato_Leave()
    End Sub

    Private Sub mskNrProcessoAprendiz_ButtonClick() Handles mskNrProcessoAprendiz.ButtonClick
        Controlador.mskNrProcessoAprendiz_ButtonClick()
    End Sub

    Private Sub mskNrProcessoAprendiz_Leave() Handles mskNrProcessoAprendiz.Leave
        Controlador.mskNrProcessoAprendiz_Leave()
    End Sub

    ''' <summary>
    ''' The button bar's print request is handed on as is; the Frame2, OptCompleta and
    ''' OptSimplificada references given to the controller are available to it here.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    ''' <summary>
    ''' PreviousTab is ByRef, so the controller can both read it and assign it, and the tab control
    ''' sees any new value.
    ''' </summary>
    Private Sub SSTabEntidade_Click(ByRef PreviousTab As Short) Handles SSTabEntidade.Click
        Controlador.SSTabEntidade_Click(PreviousTab)
    End Sub

    Private Sub txtnmEntidade_Click() Handles txtnmEntidade.Click
        Controlador.txtnmEntidade_Click()
    End Sub

    Private Sub txtnrCampo1_ButtonClick() Handles txtnrCampo1.ButtonClick
        Controlador.txtnrCampo1_ButtonClick()
    End Sub

    Private Sub txtnrCampo2_ButtonClick() Handles txtnrCampo2.ButtonClick
        Controlador.txtnrCampo2_ButtonClick()
    End Sub

    Private Sub mskcdCategoria_ButtonClick() Handles mskcdCategoria.ButtonClick
        Controlador.mskcdCategoria_ButtonClick()
    End Sub

    Private Sub mskCdEntidade_ButtonClick() Handles mskCdEntidade.ButtonClick
        Controlador.mskCdEntidade_ButtonClick()
    End Sub

    Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick
        Controlador.mskCdLogradouro_ButtonClick()
    End Sub

    Private Sub txtCdMunicipio_ButtonClick() Handles txtCdMunicipio.ButtonClick
        Controlador.txtCdMunicipio_ButtonClick()
    End Sub

#End Region

#Region "Botões"

    ''' <summary>
    ''' The four navigation buttons (first, previous, next, last) only forward their clicks; the
    ''' controller holds whatever position or record choice they move through.
    ''' </summary>
    Private Sub cmdEntidadeAnterior_Click() Handles cmdEntidadeAnterior.Click
        Controlador.cmdEntidadeAnterior_Click()
    End Sub

    ''' <summary>
    ''' The delete, save and clear events of the button bar are all routed to the controller; this
    ''' form keeps no record state of its own.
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

    Private Sub cmdPrimeiraEntidade_Click() Handles cmdPrimeiraEntidade.Click
        Controlador.cmdPrimeiraEntidade_Click()
    End Sub

    Private Sub cmdProximaEntidade_Click() Handles cmdProximaEntidade.Click
        Controlador.cmdProximaEntidade_Click()
    End Sub

    Private Sub cmdUltimaEntidade_Click() Handles cmdUltimaEntidade.Click
        Controlador.cmdUltimaEntidade_Click()
    End Sub

#End Region

#Region "Métodos da Form"

    ''' <summary>
    ''' This method has no Handles clause, so nothing in this class attaches it to an event. It
    ''' forwards to the controller whenever it is called.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is a ByRef Short; a value the controller assigns is seen by the caller of
    ''' Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

#End Region

#Region "Métodos dos Objetos"

    Private Sub mskcdAgenteNocivo_Leave() Handles mskcdAgenteNocivo.Leave
        Controlador.mskcdAgenteNocivo_Leave()
    End Sub

    Private Sub MskCdBairro_Leave() Handles MskCdBairro.Leave
        Controlador.MskCdBairro_Leave()
    End Sub

    Private Sub mskcdCategoria_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskcdCategoria.Leave
    End Sub

    ''' <summary>
    ''' Forwards the category field's Leave event to the controller's own mskcdCategoria_Leave.
    ''' </summary>
    Private Sub mskcdCategoria_Leave() Handles mskcdCategoria.Leave
        Controlador.mskcdCategoria_Leave()
    End Sub

    Private Sub mskcdCep_Leave() Handles mskCdCep.Leave
        Controlador.mskcdCep_Leave()
    End Sub

    Private Sub mskCdEntidade_Leave() Handles mskCdEntidade.Leave
        Controlador.mskCdEntidade_Leave()
    End Sub

    Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave
        Controlador.mskCdLogradouro_Leave()
    End Sub

    Private Sub mskDtIniContrato_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskDtIniContrato.Leave
    End Sub


    Private Sub mskNrAgenciaContaCor_Leave() Handles mskNrAgenciaContaCor.Leave
        Controlador.mskNrAgenciaContaCor_Leave()
    End Sub

    Private Sub mskNrBancoContaCor_Leave() Handles mskNrBancoContaCor.Leave
        Controlador.mskNrBancoContaCor_Leave()
    End Sub

    Private Sub msknrCaixaPostal_Leave() Handles msknrCaixaPostal.Leave
        Controlador.msknrCaixaPostal_Leave()
    End Sub

    Private Sub mskNrContaCorrente_Leave() Handles mskNrContaCorrente.Leave
        Controlador.mskNrContaCorrente_Leave()
    End Sub

    Private Sub msknrEndereco_Leave() Handles mskNrEndereco.Leave
        Controlador.msknrEndereco_Leave()
    End Sub

    Private Sub mskNrInscricao_Leave() Handles msknrInscricao.Leave
        Controlador.mskNrInscricao_Leave()
    End Sub

    Private Sub txtCdMunicipio_Enter() Handles txtCdMunicipio.Enter
        Controlador.txtCdMunicipio_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace the character code typed into the
    ''' municipality field. The code left in KeyAscii when the call returns is what the caller
    ''' receives. The same ByRef pass-through applies to the other KeyPress handlers below.
    ''' </summary>
    Private Sub txtCdMunicipio_KeyPress(ByRef KeyAscii As Short) Handles txtCdMunicipio.KeyPress
        Controlador.txtCdMunicipio_KeyPress(KeyAscii)
    End Sub

    Private Sub txtCdMunicipio_Leave() Handles txtCdMunicipio.Leave
        Controlador.txtCdMunicipio_Leave()
    End Sub

    Private Sub txtdsComplemento_Leave() Handles txtdsComplemento.Leave
        Controlador.txtdsComplemento_Leave()
    End Sub

    Private Sub txtDsEndereco_Leave() Handles txtdsEndereco.Leave
        Controlador.txtDsEndereco_Leave()
    End Sub

    Private Sub txtEmail_Leave() Handles txtEmail.Leave
        Controlador.txtEmail_Leave()
    End Sub

    Private Sub txtNaEntidade_Enter() Handles txtNaEntidade.Enter
        Controlador.txtNaEntidade_Enter()
    End Sub

    Private Sub txtNaEntidade_Leave() Handles txtNaEntidade.Leave
        Controlador.txtNaEntidade_Leave()
    End Sub

    Private Sub txtNmEntidade_Leave() Handles txtnmEntidade.Leave
        Controlador.txtNmEntidade_Leave()
    End Sub

    Private Sub TxtNmOrgaoIdentidade_Leave() Handles TxtNmOrgaoIdentidade.Leave
        Controlador.TxtNmOrgaoIdentidade_Leave()
    End Sub

    ''' <summary>
    ''' Same ByRef KeyAscii forwarding as the municipality field, for the first extra-number field.
    ''' </summary>
    Private Sub txtnrCampo1_KeyPress(ByRef KeyAscii As Short) Handles txtnrCampo1.KeyPress
        Controlador.txtnrCampo1_KeyPress(KeyAscii)
    End Sub

    Private Sub txtnrCampo1_Leave() Handles txtnrCampo1.Leave
        Controlador.txtnrCampo1_Leave()
    End Sub

    Private Sub txtnrCampo2_KeyPress(ByRef KeyAscii As Short) Handles txtnrCampo2.KeyPress
        Controlador.txtnrCampo2_KeyPress(KeyAscii)
    End Sub

    Private Sub txtnrCampo2_Leave() Handles txtnrCampo2.Leave
        Controlador.txtnrCampo2_Leave()
    End Sub

    Private Sub txtNrFoneFax_Enter() Handles txtNrFoneFax.Enter
        Controlador.txtNrFoneFax_Enter()
    End Sub

    Private Sub txtNrFoneFax_KeyPress(ByRef KeyAscii As Short) Handles txtNrFoneFax.KeyPress
        Controlador.txtNrFoneFax_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNrFoneFax_Leave() Handles txtNrFoneFax.Leave
        Controlador.txtNrFoneFax_Leave()
    End Sub

    Private Sub txtNrIdentidade_Leave() Handles txtNrIdentidade.Leave
        Controlador.txtNrIdentidade_Leave()
    End Sub

    ''' <summary>
    ''' Key filtering for the state registration number is left to the controller through the ByRef
    ''' KeyAscii.
    ''' </summary>
    Private Sub txtNrInscricaoEstadual_KeyPress(ByRef KeyAscii As Short) Handles txtNrInscricaoEstadual.KeyPress
        Controlador.txtNrInscricaoEstadual_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNrInscricaoEstadual_Leave() Handles txtNrInscricaoEstadual.Leave
        Controlador.txtNrInscricaoEstadual_Leave()
    End Sub

    Private Sub txtNrTelefone_Enter() Handles txtNrTelefone.Enter
        Controlador.txtNrTelefone_Enter()
    End Sub

    Private Sub txtNrTelefone_KeyPress(ByRef KeyAscii As Short) Handles txtNrTelefone.KeyPress
        Controlador.txtNrTelefone_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNrTelefone_Leave() Handles txtNrTelefone.Leave
        Controlador.txtNrTelefone_Leave()
    End Sub

    Private Sub txtSgEstadoIdentidade_Leave() Handles txtSgEstadoIdentidade.Leave
        Controlador.txtSgEstadoIdentidade_Leave()
    End Sub

    ''' <summary>
    ''' Like Form_Load, this has no Handles clause here; it forwards to the controller whenever it
    ''' is called.
    ''' </summary>
    Private Sub FrmEntidadeExterna_Paint()
        Controlador.FrmEntidadeExterna_Paint()
    End Sub
#End Region

    ''' <summary>
    ''' NextTab and Cancel are ByRef, so the controller can change the target tab or set Cancel
    ''' before the tab change completes, and SSTabEntidade sees those values.
    ''' </summary>
    Private Sub SSTabEntidade_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTabEntidade.Changing
        Controlador.SSTabEntidade_Changing(NextTab, Cancel)
    End Sub

    ''' <summary>
    ''' The method name differs from the control it serves; the Handles clause ties it to
    ''' mskcdCategoriaTrabalhadorESocial.
    ''' </summary>
    Private Sub mskcdCategoriaESocial_ButtonClick() Handles mskcdCategoriaTrabalhadorESocial.ButtonClick
        Controlador.mskcdCategoriaTrabalhadorESocial_ButtonClick()
    End Sub

    Private Sub mskcdCategoriaESocial_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mskcdCategoriaTrabalhadorESocial.Leave
        ' The controller check runs only while the field reports Visible as True. When Visible is
        ' False, the Leave event ends here and the controller is not called.
        If mskcdCategoriaTrabalhadorESocial.Visible Then
            Controlador.mskcdCategoriaTrabalhadorESocial_Leave()
        End If
    End Sub

    Private Sub txtDtNascimento_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDtNascimento.Leave
        ' Same visibility gate as the eSocial category field: a Leave raised while txtDtNascimento
        ' reports Visible as False is not passed to the controller.
        If txtDtNascimento.Visible Then
            Controlador.txtDtNascimento_Leave()
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
