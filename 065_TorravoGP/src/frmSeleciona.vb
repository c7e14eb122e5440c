' Pairs a selection form with a clrSeleciona controller: the form positions its frames, grids and
' picture boxes, and every event it handles is passed straight to the matching method on the
' controller. The controller is built on first use of Controlador, and CriaAssociaControlador
' hands it references to this form's own controls, so both work on the same control instances.
' Form_Load finishes all layout before calling the controller's Form_Load. The two date-button
' handlers set shared calendar coordinates in modComum before delegating, so code run during that
' call can read the position of the field that was clicked.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmSeleciona
    Inherits frmBase
    Implements ISUFormControlado(Of clrSeleciona)

    ''' <summary>
    ''' Declaring the controls WithEvents is what lets the Handles clauses below bind to them; if
    ''' one of these fields is assigned a new instance, its handlers move to that instance.
    ''' </summary>
    Public WithEvents optQlotacao As SUControls.SUOptionButton
    Public WithEvents picTabs_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents picClassificacao As SUControls.SUPictureBox
    Public WithEvents fraOrdem As SUControls.SUFrame
    Public WithEvents optNumerica As SUControls.SUOptionButton
    Public WithEvents optAlfabetica As SUControls.SUOptionButton
    Public WithEvents picTabs_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents picFiltro As SUControls.SUPictureBox
    Public WithEvents chkinConsideraRetificacao As SUControls.SUCheckBox
    Public WithEvents fraCampoBaseDadosGerador As SUControls.SUFrame
    Public WithEvents trgCampoBaseDadosGerador As SUControls.SUGrid
    Public WithEvents cmdHide As SUControls.SUCommandButton
    Public WithEvents nmPesquisaCampo As SUControls.SUMask
    Public WithEvents trgCondicao As SUControls.SUGrid
    Public WithEvents mskcdFiltro As SUControls.SUMask
    Public WithEvents txtnmFiltro As SUControls.SUMask
    Public WithEvents chkGravaFiltro As SUControls.SUCheckBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents lbltpCalculo As SUControls.SULabel
    Public WithEvents lblsqCalculo As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label14 As SUControls.SULabel

    ''' <summary>
    ''' Every handler goes through this property, so whichever event reads it first builds the
    ''' controller. Later reads return the cached instance while glfControlador stays set, so state
    ''' kept in the controller persists across events.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrSeleciona Implements ISUFormControlado(Of clrSeleciona).Controlador
        Get
            If glfControlador Is Nothing Then : glfControlador = CriaAssociaControlador : End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Calls Show through the clrSeleciona type name with the selection data, not through this
    ''' form's Controlador instance. Because the parameter is ByRef, the callee can replace the
    ''' caller's Seleciona reference.
    ''' </summary>
    Sub Show(ByRef dadosSelecaoFuncionario As Seleciona)
        clrSeleciona.Show(dadosSelecaoFuncionario)
    End Sub

    Public Function CriaAssociaControlador() As clrSeleciona Implements ISUFormControlado(Of clrSeleciona).CriaAssociaControlador

        ' Me goes to the constructor, but the control references in the With block are assigned
        ' only after New returns. The constructor therefore cannot use any of them. A control the
        ' controller needs must be listed here, or its controller property stays unset.
        Return New clrSeleciona(Me) With {.mskcdFiltro = mskcdFiltro,
                                           .cboTpCalculo = cboTpCalculo,
                                           .cboSqCalculo = cboSqCalculo,
                                           .lblsqCalculo = lblsqCalculo,
                                           .mskDtDe = mskDtDe,
                                           .chkCargo = chkCargo,
                                           .chkGrupoCargo = chkGrupoCargo,
                                           .fraGrupoCargo = fraGrupoCargo,
                                           .chkVinculo = chkVinculo,
                                           .fraVinculo = fraVinculo,
                                           .fraCargo = fraCargo,
                                           .trgCargo = trgCargo,
                                           .trgGrupoCargo = trgGrupoCargo,
                                           .trgVinculo = trgVinculo,
                                           .cmd_C = cmd_C,
                                           .picTabs = picTabs,
                                           .mskcdOrganograma = mskcdOrganograma,
                                           .cmd_F = cmd_F,
                                           .cmd_Q = cmd_Q,
                                           .cmd_S = cmd_S,
                                           .cmdHide = cmdHide,
                                           .fraCampoBaseDadosGerador = fraCampoBaseDadosGerador,
                                           .trgCondicao = trgCondicao,
                                           .optLotacao = optLotacao,
                                           .mskCdNivel0 = mskCdNivel0,
                                           .lblNivel0 = lblNivel0,
                                           .nmPesquisaCampo = nmPesquisaCampo,
                                           .mskdtAte = mskdtAte,
                                           .cmdConsultaNivel0 = cmdConsultaNivel0,
                                           .mskCdNivel1 = mskCdNivel1,
                                           .mskCdNivel2 = mskCdNivel2,
                                           .trgLotacao = trgLotacao,
                                           .sbbButtonBar = sbbButtonBar,
                                           .chkConsDadosAlt = chkConsDadosAlt,
                                           .chkAtivo = chkAtivo,
                                           .chkInativo = chkInativo,
                                           .chkPensionista = chkPensionista,
                                           .chkPensaoJudicial = chkPensaoJudicial,
                                           .optIndicadorFuncional = optIndicadorFuncional,
                                           .optMatricula = optMatricula,
                                           .trgmatricula = trgmatricula,
                                           .optEntidade = optEntidade,
                                           .chkPgtoEntidade = chkPgtoEntidade,
                                           .chkPgtoEmpresa = chkPgtoEmpresa,
                                           .fraEntidade = fraEntidade,
                                           .trgEntidade = trgEntidade,
                                           .optQcargo = optQcargo,
                                           .optLotacaoCargo = optLotacaoCargo,
                                           .optCargoLotacao = optCargoLotacao,
                                           .chkTotalNovaPagina = chkTotalNovaPagina,
                                           .optAnalitico = optAnalitico,
                                           .optNumerica = optNumerica,
                                           .chkExceto = chkExceto,
                                           .chkGravaFiltro = chkGravaFiltro,
                                           .chkinConsideraRetificacao = chkinConsideraRetificacao,
                                           .optFiltraTodos = optFiltraTodos,
                                           .optCedido = optCedido,
                                           .chkReintegrados = chkReintegrados,
                                           .chkHistoricoBancario = chkHistoricoBancario,
                                           .chkDemitidosMes = chkDemitidosMes,
                                           .chkinIncluiDemitidos = chkinIncluiDemitidos,
                                           .chkCedencia = chkCedencia,
                                           .optQlotacao = optQlotacao,
                                           .optQvinculo = optQvinculo,
                                           .chkFuncao = chkFuncao,
                                           .chkinCargoSaltaPagina = chkinCargoSaltaPagina,
                                           .optLotacaoVinculo = optLotacaoVinculo,
                                           .optVinculoLotacao = optVinculoLotacao,
                                           .chkinQuebraPaginaVinculo = chkinQuebraPaginaVinculo,
                                           .chkLocalCCheque = chkLocalCCheque,
                                           .cmdI = cmdI,
                                           .fraSelecao = fraSelecao,
                                           .fraOrganograma = fraOrganograma,
                                           .fraMatricula = fraMatricula,
                                           .picSelecao = picSelecao,
                                           .picQuebra = picQuebra,
                                           .picClassificacao = picClassificacao,
                                           .picFiltro = picFiltro,
                                           .frmSeqQuebraCargo = frmSeqQuebraCargo,
                                           .frmseqQuebraVinculo = frmseqQuebraVinculo,
                                           .Label15 = Label15,
                                           .trgCampoBaseDadosGerador = trgCampoBaseDadosGerador,
                                           .txtnmFiltro = txtnmFiltro,
                                           .optSintetico = optSintetico,
                                           .optAlfabetica = optAlfabetica,
                                           .Label10 = Label10,
                                           .optRecebido = optRecebido,
                                           .fraQuebra = fraQuebra,
                                           .lbltpCalculo = lbltpCalculo,
                                           .frmNiveisLotacao = frmNiveisLotacao}


    End Function

    ''' <summary>
    ''' Each handler from here on only forwards to the controller method of the same name. Behaviour
    ''' changes belong in clrSeleciona, and these methods only decide which control events reach it.
    ''' </summary>
    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()

    End Sub

    ''' <summary>
    ''' The cargo, grupo de cargo and vinculo checkboxes each forward their Click separately, so the
    ''' controller decides how each one affects its frame.
    ''' </summary>
    Private Sub chkCargo_click() Handles chkCargo.Click
        Controlador.chkCargo_click()
    End Sub

    Private Sub chkGrupoCargo_click() Handles chkGrupoCargo.Click
        Controlador.chkGrupoCargo_click()
    End Sub

    Private Sub chkVinculo_Click() Handles chkVinculo.Click
        Controlador.chkVinculo_Click()
    End Sub
    ''' <summary>
    ''' cmd_C forwards both Click and Enter. Enter fires on focus arrival, so the controller can act
    ''' before the button is clicked.
    ''' </summary>
    Private Sub cmd_C_Click() Handles cmd_C.Click
        Controlador.cmd_C_Click()
    End Sub

    Private Sub cmd_C_Enter() Handles cmd_C.Enter
        Controlador.cmd_C_Enter()
    End Sub


    Private Sub cmd_F_Click() Handles cmd_F.Click
        Controlador.cmd_F_Click()
    End Sub

    Private Sub cmd_Q_click() Handles cmd_Q.Click
        Controlador.cmd_Q_click()
    End Sub
    ''' <summary>
    ''' The Enter handler for cmd_Q mirrors the one for cmd_C.
    ''' </summary>
    Private Sub cmd_Q_Enter() Handles cmd_Q.Enter
        Controlador.cmd_Q_Enter()
    End Sub

    Private Sub cmd_S_Click() Handles cmd_S.Click
        Controlador.cmd_S_Click()
    End Sub

    Private Sub cmdHide_Click() Handles cmdHide.Click
        Controlador.cmdHide_Click()
    End Sub

    ''' <summary>
    ''' Activate, Paint and Unload are raised on Me and go to controller methods named in VB6
    ''' form-event style.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        Controlador.Form_Activate()
    End Sub
    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed on ByRef, so a value the controller sets is seen by whatever raised Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' Lookup buttons embedded in the SUMask fields (nmPesquisaCampo, mskcdFiltro, the nivel fields
    ''' and mskcdOrganograma) all forward their ButtonClick event unchanged.
    ''' </summary>
    Private Sub nmPesquisaCampo_ButtonClick() Handles nmPesquisaCampo.ButtonClick
        Controlador.nmPesquisaCampo_ButtonClick()
    End Sub

    Private Sub mskDtDe_ButtonClick() Handles mskDtDe.ButtonClick
        ' Adds the field's Top to the form's Top, then a fixed 3200. For example, a form Top of
        ' 1000 and a field Top of 500 give 4700. The globals are written before the controller
        ' call, so anything reading them during that call sees this field's position.
        modComum.glbTopCalendario = Me.Top + mskDtDe.Top + 3200
        modComum.glbLeftCalendario = Me.Left + mskDtDe.Left
        Controlador.mskDtDe_ButtonClick()
    End Sub

    ''' <summary>
    ''' Works the same as the mskDtDe handler but uses mskdtAte's offsets. Only the source control
    ''' differs, so both stay consistent if the 3200 offset is changed.
    ''' </summary>
    Private Sub mskDtAte_ButtonClick() Handles mskdtAte.ButtonClick
        modComum.glbTopCalendario = Me.Top + mskdtAte.Top + 3200
        modComum.glbLeftCalendario = Me.Left + mskdtAte.Left
        Controlador.mskDtAte_ButtonClick()
    End Sub

    Private Sub mskcdFiltro_ButtonClick() Handles mskcdFiltro.ButtonClick
        Controlador.mskcdFiltro_ButtonClick()
    End Sub

    Private Sub cmdConsultaNivel0_Click() Handles cmdConsultaNivel0.Click
        Controlador.cmdConsultaNivel0_Click()
    End Sub

    Private Sub mskCdNivel1_ButtonClick() Handles mskCdNivel1.ButtonClick
        Controlador.mskCdNivel1_ButtonClick()
    End Sub

    Private Sub mskCdNivel2_ButtonClick() Handles mskCdNivel2.ButtonClick
        Controlador.mskCdNivel2_ButtonClick()
    End Sub

    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick
        Controlador.mskcdOrganograma_ButtonClick()
    End Sub


    ''' <summary>
    ''' Grava and Limpa are custom events raised by the SUButtonBar and forwarded unchanged.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub cmdI_Click() Handles cmdI.Click
        Controlador.cmdI_Click()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' Centres the form on the screen. With a screen height of 9000 and a form height of 6000,
        ' Top becomes 1500. The / 2! divides as Single, and the result is converted on assignment.
        Me.Top = (VB6Methods.Screen6.Height - Me.Height) / 2!
        Me.Left = (VB6Methods.Screen6.Width - Me.Width) / 2!
        fraSelecao.Top = 2070
        fraSelecao.Left = 10

        ' fraOrganograma takes its width from fraSelecao, and the other selection frames then copy
        ' fraOrganograma's width and height. fraOrganograma's width must therefore be set before
        ' those copies.
        fraSelecao.Width = 9090
        fraOrganograma.Width = fraSelecao.Width
        fraSelecao.Width = fraOrganograma.Width
        fraMatricula.Width = fraOrganograma.Width
        fraMatricula.Height = fraOrganograma.Height
        fraVinculo.Width = fraOrganograma.Width
        fraVinculo.Height = fraOrganograma.Height

        ' The cargo, entidade, matricula, vinculo and grupo de cargo frames all take
        ' fraOrganograma's Top and Left. They end up in the same rectangle, so moving
        ' fraOrganograma moves all of them.
        fraOrganograma.Top = 2730
        fraOrganograma.Left = fraSelecao.Left

        ' fraMatricula's width and height were copied earlier. Only its position is set here and
        ' at the Left assignment further down.
        fraMatricula.Top = fraOrganograma.Top
        fraCargo.Top = fraOrganograma.Top
        fraCargo.Width = fraOrganograma.Width
        fraCargo.Height = fraOrganograma.Height
        fraCargo.Left = fraOrganograma.Left

        fraEntidade.Height = fraOrganograma.Height
        fraEntidade.Top = fraOrganograma.Top
        fraEntidade.Width = fraOrganograma.Width
        fraEntidade.Left = fraOrganograma.Left

        fraMatricula.Left = fraOrganograma.Left
        fraVinculo.Top = fraOrganograma.Top
        fraVinculo.Left = fraOrganograma.Left

        ' fraGrupoCargo gets the full set of position and size values in one block, matching
        ' fraCargo and fraEntidade.
        fraGrupoCargo.Top = fraOrganograma.Top
        fraGrupoCargo.Width = fraOrganograma.Width
        fraGrupoCargo.Height = fraOrganograma.Height
        fraGrupoCargo.Left = fraOrganograma.Left

        ' All four picture boxes are set to no border.
        picSelecao.BorderStyle = VB6BorderStyleConstants.vbBSNone
        picQuebra.BorderStyle = VB6BorderStyleConstants.vbBSNone
        picClassificacao.BorderStyle = VB6BorderStyleConstants.vbBSNone
        picFiltro.BorderStyle = VB6BorderStyleConstants.vbBSNone

        ' The vinculo break-sequence frame is placed on the cargo one's position, so both occupy
        ' the same spot.
        frmseqQuebraVinculo.Top = frmSeqQuebraCargo.Top
        frmseqQuebraVinculo.Left = frmSeqQuebraCargo.Left

        ' fraCampoBaseDadosGerador gets a fixed position instead of one taken from another frame.
        fraCampoBaseDadosGerador.Top = 800
        fraCampoBaseDadosGerador.Left = 3030

        ' The grids use system colours, so they follow the Windows colour scheme. Refresh follows
        ' the colour assignments in each block.
        trgCondicao.BackColor = SystemColors.Window
        trgCondicao.InactiveBackColor = SystemColors.Control
        trgCondicao.InactiveForeColor = SystemColors.ControlText
        trgCondicao.Refresh(0)

        trgCampoBaseDadosGerador.BackColor = SystemColors.Window
        trgCampoBaseDadosGerador.InactiveBackColor = SystemColors.Control
        trgCampoBaseDadosGerador.InactiveForeColor = SystemColors.ControlText
        trgCampoBaseDadosGerador.Refresh(0)

        ' The controller's Form_Load runs only after all sizes and positions above are set, so it
        ' sees the final layout. It may also be the first read of Controlador, in which case it
        ' creates the controller.
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' mskcdFiltro forwards its Enter and Leave as a pair, letting the controller act both when
    ''' focus arrives and when it departs.
    ''' </summary>
    Private Sub mskcdFiltro_Enter() Handles mskcdFiltro.Enter
        Controlador.mskcdFiltro_Enter()

    End Sub

    Private Sub mskcdFiltro_Leave() Handles mskcdFiltro.Leave
        Controlador.mskcdFiltro_Leave()
    End Sub


End Class
