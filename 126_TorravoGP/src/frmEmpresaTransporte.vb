' Acts as a thin view: each control event it handles is passed unchanged to the method of the same
' name on a clrEmpresaTransporte controller, so no field logic lives in the form itself. The
' controller is created the first time Controlador is read. It receives this form and direct
' references to the form's masked edits, text boxes, labels, navigation buttons, tab strip and
' button bar. Every handler reuses that one cached instance, so any state the controller keeps
' between events lasts as long as the form. Handlers with ByRef parameters pass them through by
' reference, so values the controller writes go back to the event's caller.
Partial Public Class frmEmpresaTransporte
    Implements SULibrary.ISUFormControlado(Of clrEmpresaTransporte)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the first event or property read
    ''' creates the controller.
    ''' </summary>
    Private glfControlador As clrEmpresaTransporte

    Public ReadOnly Property Controlador As clrEmpresaTransporte Implements SULibrary.ISUFormControlado(Of clrEmpresaTransporte).Controlador
        Get
            ' Lazy creation: the first read builds and caches the controller, and later reads
            ' return that same object. Because of this, the handlers never end up talking to two
            ' different controllers.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes Me to the constructor, then assigns each control to the same-named controller member
    ''' through an object initializer. These assignments run after the constructor finishes, so the
    ''' constructor itself cannot see the controls. Controlador calls this once and caches the
    ''' result, while a direct call returns a fresh controller that is not stored.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEmpresaTransporte Implements SULibrary.ISUFormControlado(Of clrEmpresaTransporte).CriaAssociaControlador
        Return New clrEmpresaTransporte(Me) With {
            .cboTpInscricao = cboTpInscricao,
            .mskNrInscricao = mskNrInscricao,
            .chkUsoCartao = chkUsoCartao,
            .MskCdBairro = MskCdBairro,
            .txtCdMunicipio = txtCdMunicipio,
            .mskCdEmpresaTransp = mskCdEmpresaTransp,
            .txtCdLotacao = txtCdLotacao,
            .txtDsEmpresaTransp = txtDsEmpresaTransp,
            .mskCdLogradouro = mskCdLogradouro,
            .txtDsEndereco = txtDsEndereco,
            .mskCdCep = mskCdCep,
            .txtdsComplemento = txtdsComplemento,
            .picTabs = picTabs,
            .lblNmPais = lblNmPais,
            .cmdEmpTranspAnterior = cmdEmpTranspAnterior,
            .sbbButtonBar = sbbButtonBar,
            .cmdPrimeiraEmpTransp = cmdPrimeiraEmpTransp,
            .cmdProximaEmpTransp = cmdProximaEmpTransp,
            .cmdUltimaEmpTransp = cmdUltimaEmpTransp,
            .lblLotacaoi0 = lblLotacaoi0,
            .lblLotacaoi3 = lblLotacaoi3,
            .picCadastroEmpresa = picCadastroEmpresa,
            .picEnderecoEmpresa = picEnderecoEmpresa,
            .mskNrDDD = mskNrDDD,
            .msknrTelefone = msknrTelefone,
            .MskNrDDDFax = MskNrDDDFax,
            .MskNrFax = MskNrFax,
            .mskNrEndereco = mskNrEndereco,
            .lbldsVerba = lbldsVerba,
            .lbldsVerbaDesc = lbldsVerbaDesc
            }
    End Function

    ''' <summary>
    ''' From here on, each handler only forwards to the matching controller method. Whichever
    ''' handler fires first triggers the controller's creation through Controlador.
    ''' </summary>
    Private Sub cboTpInscricao_DropDown() Handles cboTpInscricao.DropDown
        Controlador.cboTpInscricao_DropDown()
    End Sub
    Private Sub cboTpInscricao_Enter() Handles cboTpInscricao.Enter
        Controlador.cboTpInscricao_Enter()
    End Sub
    Private Sub cboTpInscricao_Leave() Handles cboTpInscricao.Leave
        Controlador.cboTpInscricao_Leave()
    End Sub
    Private Sub chkUsoCartao_Leave() Handles chkUsoCartao.Leave
        Controlador.chkUsoCartao_Leave()
    End Sub
    Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick
        Controlador.MskCdBairro_ButtonClick()
    End Sub
    Private Sub mskCdEmpresaTransp_ButtonClick() Handles mskCdEmpresaTransp.ButtonClick
        Controlador.mskCdEmpresaTransp_ButtonClick()
    End Sub
    Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick
        Controlador.mskCdLogradouro_ButtonClick()
    End Sub
    ''' <summary>
    ''' PreviousTab is received ByRef and passed on ByRef, so the controller works on the same
    ''' variable the tab control's event supplied.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub
    Private Sub txtCdLotacao_ButtonClick() Handles txtCdLotacao.ButtonClick
        Controlador.txtCdLotacao_ButtonClick()
    End Sub
    Private Sub txtCdMunicipio_ButtonClick() Handles txtCdMunicipio.ButtonClick
        Controlador.txtCdMunicipio_ButtonClick()
    End Sub
    Private Sub cmdEmpTranspAnterior_Click() Handles cmdEmpTranspAnterior.Click
        Controlador.cmdEmpTranspAnterior_Click()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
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
    Private Sub cmdPrimeiraEmpTransp_Click() Handles cmdPrimeiraEmpTransp.Click
        Controlador.cmdPrimeiraEmpTransp_Click()
    End Sub
    Private Sub cmdProximaEmpTransp_Click() Handles cmdProximaEmpTransp.Click
        Controlador.cmdProximaEmpTransp_Click()
    End Sub
    Private Sub cmdUltimaEmpTransp_Click() Handles cmdUltimaEmpTransp.Click
        Controlador.cmdUltimaEmpTransp_Click()
    End Sub
    ''' <summary>
    ''' Delegates form start-up to the controller. Unlike the other handlers it has no Handles
    ''' clause, so it runs only when something calls it.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub MskCdBairro_Leave() Handles MskCdBairro.Leave
        Controlador.MskCdBairro_Leave()
    End Sub
    Private Sub mskcdCep_Leave() Handles mskCdCep.Leave
        Controlador.mskcdCep_Leave()
    End Sub
    Private Sub mskCdEmpresaTransp_Leave() Handles mskCdEmpresaTransp.Leave
        Controlador.mskCdEmpresaTransp_Leave()
    End Sub
    Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave
        Controlador.mskCdLogradouro_Leave()
    End Sub
    Private Sub mskNrDDD_Leave() Handles mskNrDDD.Leave
        Controlador.mskNrDDD_Leave()
    End Sub
    Private Sub MskNrDDDFax_Leave() Handles MskNrDDDFax.Leave
        Controlador.MskNrDDDFax_Leave()
    End Sub
    Private Sub mskNrEndereco_Leave() Handles mskNrEndereco.Leave
        Controlador.mskNrEndereco_Leave()
    End Sub
    Private Sub MskNrFax_Leave() Handles MskNrFax.Leave
        Controlador.MskNrFax_Leave()
    End Sub
    Private Sub mskNrInscricao_Leave() Handles mskNrInscricao.Leave
        Controlador.mskNrInscricao_Leave()
    End Sub
    Private Sub msknrTelefone_Leave() Handles msknrTelefone.Leave
        Controlador.msknrTelefone_Leave()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift are forwarded by reference, so any value the controller writes to them
    ''' ends up in the event's own variables.
    ''' </summary>
    Private Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdLotacao.KeyDown
        Controlador.txtCdLotacao_KeyDown(KeyCode, Shift)
    End Sub
    ''' <summary>
    ''' keyascii is forwarded by reference, so a replacement character code set by the controller
    ''' reaches the event's caller.
    ''' </summary>
    Private Sub txtCdLotacao_KeyPress(ByRef keyascii As Short) Handles txtCdLotacao.KeyPress
        Controlador.txtCdLotacao_KeyPress(keyascii)
    End Sub
    Private Sub txtCdLotacao_Leave() Handles txtCdLotacao.Leave
        Controlador.txtCdLotacao_Leave()
    End Sub
    Private Sub txtCdMunicipio_Enter() Handles txtCdMunicipio.Enter
        Controlador.txtCdMunicipio_Enter()
    End Sub
    Private Sub txtCdMunicipio_Leave() Handles txtCdMunicipio.Leave
        Controlador.txtCdMunicipio_Leave()
    End Sub
    Private Sub txtdsComplemento_Leave() Handles txtdsComplemento.Leave
        Controlador.txtdsComplemento_Leave()
    End Sub
    Private Sub txtDsEmpresaTransp_Leave() Handles txtDsEmpresaTransp.Leave
        Controlador.txtDsEmpresaTransp_Leave()
    End Sub
    Private Sub txtDsEndereco_Leave() Handles txtDsEndereco.Leave
        Controlador.txtDsEndereco_Leave()
    End Sub
    ''' <summary>
    ''' Both NextTab and Cancel are forwarded ByRef, so a Cancel value set by the controller flows
    ''' back to the tab control that raised Changing.
    ''' </summary>
    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
