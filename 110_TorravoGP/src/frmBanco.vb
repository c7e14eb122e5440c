' Gathers the bank and branch maintenance screen's controls and hands all of their behaviour to a
' clrBanco controller. The controller is built lazily on first access to Controlador. It receives
' the form and a reference to each control it works with, so it reads and writes the screen
' directly. Each event handler below calls the controller method of the same name through that
' property, so whichever event fires first creates the controller and every later event reuses it.
' The button bar's delete, save, print and clear actions go through the same path as the field and
' navigation events.
Imports Torravo.GP.BancoService
Imports SUControls
Imports System.Windows.Forms
Imports SULibrary

Partial Public Class frmBanco : Inherits frmBase : Implements ISUFormControlado(Of clrBanco)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and is then kept for the life of the form.
    ''' </summary>
    Private glfControlador As clrBanco
    Public ReadOnly Property Controlador() As clrBanco Implements ISUFormControlado(Of clrBanco).Controlador
        Get
            ' The Nothing check makes creation happen once. Calling CriaAssociaControlador
            ' directly does not set this field and yields a separate controller each time.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes Me and sets a controller member for each control. A control the controller needs must
    ''' be assigned here, or the controller's matching member stays unset.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrBanco Implements ISUFormControlado(Of clrBanco).CriaAssociaControlador
        Return New clrBanco(Me) With {.chkModuloResto = chkModuloResto, .chkResto = chkResto, _
                                        .cmdAgenciaAnterior = cmdAgenciaAnterior, .mskNrBanco = mskNrBanco, .MskNrAgencia = MskNrAgencia, _
                                        .txtDgAgencia = txtDgAgencia, .cmdPrimeirobanco = cmdPrimeirobanco, .cmdBancoAnterior = cmdBancoAnterior, _
                                        .cmdProximoBanco = cmdProximoBanco, .cmdUltimoBanco = cmdUltimoBanco, .sbbButtonBar = sbbButtonBar, _
                                        .txtNmBanco = txtNmBanco, .MskCdBairro = MskCdBairro, .mskcdMunicipio = mskcdMunicipio, _
                                        .lblNmPais = lblNmPais, .mskCdLogradouro = mskCdLogradouro, .mskCdCep = mskCdCep, _
                                        .txtDsEndereco = txtDsEndereco, .txtDsComplemento = txtDsComplemento, .txtNmAgencia = txtNmAgencia, _
                                        .cboInBanco = cboInBanco, .txtdsPesosCalculoDigito = txtdsPesosCalculoDigito, _
                                        .OptModulo11 = OptModulo11, .OptModulo10 = OptModulo10, .mskNrEndereco = mskNrEndereco, _
                                        .cmdPrimeiraAgencia = cmdPrimeiraAgencia, .cmdProximaAgencia = cmdProximaAgencia, _
                                        .cmdUltimaAgencia = cmdUltimaAgencia}
    End Function

    ''' <summary>
    ''' Focus-leave events on the two check boxes are forwarded without arguments. The controller
    ''' inspects the controls it was given in CriaAssociaControlador.
    ''' </summary>
    Private Sub chkModuloResto_Leave() Handles chkModuloResto.Leave
        Controlador.chkModuloResto_Leave()
    End Sub

    Private Sub chkResto_Leave() Handles chkResto.Leave
        Controlador.chkResto_Leave()
    End Sub

    ''' <summary>
    ''' The agency and bank navigation buttons each forward their click. Moving between records is
    ''' left entirely to the controller.
    ''' </summary>
    Private Sub cmdAgenciaAnterior_Click() Handles cmdAgenciaAnterior.Click
        Controlador.cmdAgenciaAnterior_Click()
    End Sub

    Private Sub cmdBancoAnterior_Click() Handles cmdBancoAnterior.Click
        Controlador.cmdBancoAnterior_Click()
    End Sub

    ''' <summary>
    ''' ButtonClick is raised by the SUControls masked fields. The handlers for the agency,
    ''' neighbourhood, bank, street and municipality fields all forward it unchanged.
    ''' </summary>
    Private Sub MskNrAgencia_ButtonClick() Handles MskNrAgencia.ButtonClick
        Controlador.MskNrAgencia_ButtonClick()
    End Sub

    Private Sub MskCdBairro_ButtonClick() Handles MskCdBairro.ButtonClick
        Controlador.MskCdBairro_ButtonClick()
    End Sub

    ''' <summary>
    ''' Enter and Leave are handled separately for the same field, so the controller can act both
    ''' when focus arrives and when it departs.
    ''' </summary>
    Private Sub MskNrAgencia_Enter() Handles MskNrAgencia.Enter
        Controlador.MskNrAgencia_Enter()
    End Sub

    Private Sub mskNrBanco_ButtonClick() Handles mskNrBanco.ButtonClick
        Controlador.mskNrBanco_ButtonClick()
    End Sub

    Private Sub mskCdLogradouro_ButtonClick() Handles mskCdLogradouro.ButtonClick
        Controlador.mskCdLogradouro_ButtonClick()
    End Sub

    Private Sub MSkCdMunicipio_ButtonClick() Handles mskcdMunicipio.ButtonClick
        Controlador.MSkCdMunicipio_ButtonClick()
    End Sub

    ''' <summary>
    ''' Exclui, Grava, Imprime and Limpa are custom events of the button bar. Each one maps to a
    ''' controller method of the same name.
    ''' </summary>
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

    Private Sub cmdPrimeiraAgencia_Click() Handles cmdPrimeiraAgencia.Click
        Controlador.cmdPrimeiraAgencia_Click()
    End Sub

    Private Sub cmdPrimeiroBanco_Click() Handles cmdPrimeirobanco.Click
        Controlador.cmdPrimeiroBanco_Click()
    End Sub

    Private Sub cmdProximaAgencia_Click() Handles cmdProximaAgencia.Click
        Controlador.cmdProximaAgencia_Click()
    End Sub

    Private Sub cmdProximoBanco_Click() Handles cmdProximoBanco.Click
        Controlador.cmdProximoBanco_Click()
    End Sub

    Private Sub cmdUltimaAgencia_Click() Handles cmdUltimaAgencia.Click
        Controlador.cmdUltimaAgencia_Click()
    End Sub

    Private Sub cmdUltimoBanco_Click() Handles cmdUltimoBanco.Click
        Controlador.cmdUltimoBanco_Click()
    End Sub

    ''' <summary>
    ''' Forwards to the controller's Form_Load. If it runs before any other handler, reading
    ''' Controlador here creates the controller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub MskCdBairro_Leave() Handles MskCdBairro.Leave
        Controlador.MskCdBairro_Leave()
    End Sub

    ''' <summary>
    ''' Leaving the postal code field hands control to the controller, the same as for the other
    ''' address fields around it.
    ''' </summary>
    Private Sub mskcdCep_Leave() Handles mskCdCep.Leave
        Controlador.mskcdCep_Leave()
    End Sub

    Private Sub mskCdLogradouro_Leave() Handles mskCdLogradouro.Leave
        Controlador.mskCdLogradouro_Leave()
    End Sub

    Private Sub MSkCdMunicipio_Enter() Handles mskcdMunicipio.Enter
        Controlador.MSkCdMunicipio_Enter()
    End Sub

    Private Sub MSkCdMunicipio_Leave() Handles mskcdMunicipio.Leave
        Controlador.MSkCdMunicipio_Leave()
    End Sub

    Private Sub mskNrAgencia_Leave() Handles MskNrAgencia.Leave
        Controlador.mskNrAgencia_Leave()
    End Sub

    Private Sub mskNrBanco_Leave() Handles mskNrBanco.Leave
        Controlador.mskNrBanco_Leave()
    End Sub

    Private Sub mskNrEndereco_Leave() Handles mskNrEndereco.Leave
        Controlador.mskNrEndereco_Leave()
    End Sub

    ''' <summary>
    ''' The modulo 10 and modulo 11 option buttons forward only their Leave events.
    ''' </summary>
    Private Sub OptModulo10_Leave() Handles OptModulo10.Leave
        Controlador.OptModulo10_Leave()
    End Sub

    Private Sub OptModulo11_Leave() Handles OptModulo11.Leave
        Controlador.OptModulo11_Leave()
    End Sub

    Private Sub txtDgAgencia_Enter() Handles txtDgAgencia.Enter
        Controlador.txtDgAgencia_Enter()
    End Sub

    Private Sub txtDgAgencia_Leave() Handles txtDgAgencia.Leave
        Controlador.txtDgAgencia_Leave()
    End Sub

    Private Sub txtdsComplemento_Leave() Handles txtDsComplemento.Leave
        Controlador.txtdsComplemento_Leave()
    End Sub

    Private Sub txtdsEndereco_Leave() Handles txtDsEndereco.Leave
        Controlador.txtdsEndereco_Leave()
    End Sub

    Private Sub txtdsPesosCalculoDigito_Enter() Handles txtdsPesosCalculoDigito.Enter
        Controlador.txtdsPesosCalculoDigito_Enter()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are passed ByRef through to the controller. Any change it makes to them is
    ''' seen by the code that raised the event.
    ''' </summary>
    Private Sub txtdsPesosCalculoDigito_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtdsPesosCalculoDigito.KeyDown
        Controlador.txtdsPesosCalculoDigito_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtdsPesosCalculoDigito_Leave() Handles txtdsPesosCalculoDigito.Leave
        Controlador.txtdsPesosCalculoDigito_Leave()
    End Sub

    ''' <summary>
    ''' Name fields for the agency and the bank forward both Enter and Leave. This matches the
    ''' pattern of the masked number fields.
    ''' </summary>
    Private Sub txtNmAgencia_Enter() Handles txtNmAgencia.Enter
        Controlador.txtNmAgencia_Enter()
    End Sub

    Private Sub txtNmAgencia_Leave() Handles txtNmAgencia.Leave
        Controlador.txtNmAgencia_Leave()
    End Sub

    Private Sub txtNmBanco_Enter() Handles txtNmBanco.Enter
        Controlador.txtNmBanco_Enter()
    End Sub

    Private Sub txtNmBanco_Leave() Handles txtNmBanco.Leave
        Controlador.txtNmBanco_Leave()
    End Sub

    Private Sub cboInBanco_Leave(sender As Object, e As EventArgs) Handles cboInBanco.Leave

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
