' Wires a windows form to a controller object that holds its behaviour. On first use the form
' builds one controller, hands it the form itself and references to its input controls, and caches
' it. Every event handler below then forwards its event, with any arguments, to the controller
' method of the same name. The form keeps no other state of its own, so all validation, lookups
' and button-bar actions happen in the controller.
Imports GP.Dominio
Imports SULibrary
Imports SUControls

Partial Public Class frmResponsavel
    Implements ISUFormControlado(Of clrResponsavel)
    ''' <summary>
    ''' Cached controller. It stays Nothing until the Controlador property first runs, then keeps
    ''' that instance for the form's lifetime.
    ''' </summary>
    Dim glfControlador As clrResponsavel

    ''' <summary>
    ''' The constructor only runs the designer setup. ObjectIsInitializing is raised just while
    ''' InitializeComponent runs and lowered afterwards, so it reads False once construction
    ''' finishes.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Entry point used by every event handler. It creates the controller on the first read, and
    ''' every later read returns that same instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrResponsavel Implements SULibrary.ISUFormControlado(Of clrResponsavel).Controlador
        Get
            ' Lazy creation means whichever event or property read comes first, often Form_Load,
            ' pays for building the controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Returns a new controller on every call and does not store it. Only the Controlador property
    ''' caches the result in glfControlador.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrResponsavel Implements ISUFormControlado(Of clrResponsavel).CriaAssociaControlador
        ' The control references are copied into the controller when it is built. It must
        ' therefore be created after InitializeComponent has filled these fields, or the
        ' controller would receive Nothing for each control.
        Return New clrResponsavel(
                Me) With {
                .cbotpProcesso = cbotpProcesso,
                .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica,
                .sbbButtonBar = sbbButtonBar,
                .mskCelular = mskCelular,
                .mskDDDCelular = mskDDDCelular,
                .mskDtNascimento = mskDtNascimento,
                .txtCdCidadeLogradouro = txtCdCidadeLogradouro,
                .lblNmPais = lblNmPais,
                .mskCdLogradouro = mskCdLogradouro,
                .txtEmail = txtEmail,
                .MskCdBairro = MskCdBairro,
                .txtCdMatricula = txtCdMatricula,
                .txtNmFuncionario = txtNmFuncionario,
                .mskNrCpf = mskNrCpf,
                .txtNrFoneRespons = txtNrFoneRespons,
                .txtNrDDD = txtNrDDD,
                .mskNrPis = mskNrPis,
                .txtDsEndereco = txtDsEndereco,
                .mskNrEndereco = mskNrEndereco,
                .mskcdCep = mskcdCep,
                .txtnrRamal = txtnrRamal,
                .txtnrFax = txtnrFax,
                .txtDsComplLogradouro = txtDsComplLogradouro,
                .mskSqContrato = mskSqContrato,
                .lbltpProcesso = lbltpProcesso
                    }
    End Function

    ''' <summary>
    ''' The handlers from here down contain no logic of their own. Each one passes its event
    ''' straight to the matching controller method, so changes in behaviour belong in the
    ''' controller.
    ''' </summary>
    Private Sub cbotpProcesso_Leave() Handles cbotpProcesso.Leave
        Controlador.cbotpProcesso_Leave()
    End Sub
    Private Sub Form_Activate() Handles Me.Activate
        Controlador.Form_Activate()
    End Sub
    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub
    ''' <summary>
    ''' KeyCode and Shift arrive ByRef and are passed on as received. The form does not inspect or
    ''' change them itself.
    ''' </summary>
    Private Sub mskCelular_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskCelular.KeyDown
        Controlador.mskCelular_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskCelular_Leave() Handles mskCelular.Leave
        Controlador.mskCelular_Leave()
    End Sub
    Private Sub mskDDDCelular_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskDDDCelular.KeyDown
        Controlador.mskDDDCelular_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub mskDDDCelular_Leave() Handles mskDDDCelular.Leave
        Controlador.mskDDDCelular_Leave()
    End Sub
    Private Sub mskDtNascimento_Leave() Handles mskDtNascimento.Leave
        Controlador.mskDtNascimento_Leave()
    End Sub
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub
    Private Sub txtCdCidadeLogradouro_ButtonClick() Handles txtCdCidadeLogradouro.ButtonClick
        Controlador.txtCdCidadeLogradouro_ButtonClick()
    End Sub
    Private Sub txtEmail_Leave() Handles txtEmail.Leave
        Controlador.txtEmail_Leave()
    End Sub
    Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick
        Controlador.MskCdBairro_ButtonClick()
    End Sub
    Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick
        Controlador.mskCdLogradouro_ButtonClick()
    End Sub
    ''' <summary>
    ''' The button bar raises its own Exclui, Grava and Limpa events, and the form relays each one
    ''' to the controller unchanged.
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
    ''' Form_Load is usually the first handler to run, so this is typically where the controller
    ''' gets built.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is received ByRef and handed to the controller. The form does not set it itself.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub
    Private Sub MskCdBairro_Leave() Handles MskCdBairro.Leave
        Controlador.MskCdBairro_Leave()
    End Sub
    Private Sub mskcdCep_Enter() Handles mskcdCep.Enter
        Controlador.mskcdCep_Enter()
    End Sub
    Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave
        Controlador.mskCdLogradouro_Leave()
    End Sub
    Private Sub mskNrCpf_Leave() Handles mskNrCpf.Leave
        Controlador.mskNrCpf_Leave()
    End Sub
    Private Sub mskNrPis_Leave() Handles mskNrPis.Leave
        Controlador.mskNrPis_Leave()
    End Sub
    Private Sub txtCdCidadeLogradouro_Enter() Handles txtCdCidadeLogradouro.Enter
        Controlador.txtCdCidadeLogradouro_Enter()
    End Sub
    ''' <summary>
    ''' KeyAscii is forwarded as received, with no filtering done in the form.
    ''' </summary>
    Private Sub txtCdCidadeLogradouro_KeyPress(ByRef KeyAscii As Short) Handles txtCdCidadeLogradouro.KeyPress
        Controlador.txtCdCidadeLogradouro_KeyPress(KeyAscii)
    End Sub
    Private Sub txtCdCidadeLogradouro_Leave() Handles txtCdCidadeLogradouro.Leave
        Controlador.txtCdCidadeLogradouro_Leave()
    End Sub
    Private Sub txtdsEndereco_Enter() Handles txtDsEndereco.Enter
        Controlador.txtdsEndereco_Enter()
    End Sub
    Private Sub txtNrDDD_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrDDD.KeyDown
        Controlador.txtNrDDD_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtNrDDD_Leave() Handles txtNrDDD.Leave
        Controlador.txtNrDDD_Leave()
    End Sub
    Private Sub txtnrFax_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtnrFax.KeyDown
        Controlador.txtnrFax_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtnrFax_Leave() Handles txtnrFax.Leave
        Controlador.txtnrFax_Leave()
    End Sub
    Private Sub txtNrFoneRespons_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrFoneRespons.KeyDown
        Controlador.txtNrFoneRespons_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtNrFoneRespons_Leave() Handles txtNrFoneRespons.Leave
        Controlador.txtNrFoneRespons_Leave()
    End Sub
    Private Sub txtnrRamal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtnrRamal.KeyDown
        Controlador.txtnrRamal_KeyDown(KeyCode, Shift)
    End Sub
    Private Sub txtnrRamal_Leave() Handles txtnrRamal.Leave
        ' Last relay in the form, and it follows the same pattern as the handlers above.
        Controlador.txtnrRamal_Leave()
    End Sub
End Class
