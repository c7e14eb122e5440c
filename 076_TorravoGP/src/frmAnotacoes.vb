' A form that forwards each of its control events to a clrAnotacoes controller. The form does no
' work of its own in these handlers. The controller is created lazily through the Controlador
' property on the first event and then reused. When it is created it is given the form itself and
' references to the form's controls. Form_Unload passes its Cancel flag by reference, so the
' controller can write a value back into it.
Imports GP
Imports SULibrary

Partial Public Class frmAnotacoes
    Inherits frmBase
    Implements ISUFormControlado(Of clrAnotacoes)

    ''' <summary>
    ''' Holds the controller. It stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrAnotacoes

    ReadOnly Property Controlador() As clrAnotacoes Implements ISUFormControlado(Of clrAnotacoes).Controlador
        Get
            ' Lazy creation: whichever handler fires first (normally Form_Load) builds the
            ' controller here. Every later call returns that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Function CriaAssociaControlador() As clrAnotacoes Implements ISUFormControlado(Of clrAnotacoes).CriaAssociaControlador
        ' The object initializer hands the controller the form (Me) and the control references the
        ' form holds at this moment. A control field assigned after the controller exists is not
        ' passed on again.
        Return New clrAnotacoes(Me) With _
        {.CmdBotaoConsultaEspecifica = Me.CmdBotaoConsultaEspecifica, _
        .txtNmFuncionario = Me.txtNmFuncionario, _
        .mskCdSequencia = Me.mskCdSequencia, _
        .sbbButtonBar = Me.sbbButtonBar, _
        .txtCdMatricula = Me.txtCdMatricula, _
        .mskSqContrato = Me.mskSqContrato, _
        .txtAnotacoes = Me.txtAnotacoes, _
        .ChkImprimiFormatador = Me.ChkImprimiFormatador, _
        .cmdHistoricoAnterior = Me.cmdHistoricoAnterior, _
        .cmdPrimeiroHistorico = Me.cmdPrimeiroHistorico, _
        .cmdProximoHistorico = Me.cmdProximoHistorico, _
        .cmdUltimoHistorico = Me.cmdUltimoHistorico, _
        .SelecaoFuncionario = Me.SelecaoFuncionario}
    End Function


    ''' <summary>
    ''' Declared WithEvents so it can raise events. The same reference is given to the controller in
    ''' CriaAssociaControlador.
    ''' </summary>
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario


    ''' <summary>
    ''' Each handler below does nothing but call the controller method of the same name, passing
    ''' along any arguments.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdSequencia_ButtonClick() Handles mskCdSequencia.ButtonClick
        Controlador.mskCdSequencia_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub cmdHistoricoAnterior_Click() Handles cmdHistoricoAnterior.Click
        Controlador.cmdHistoricoAnterior_Click()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroHistorico_Click() Handles cmdPrimeiroHistorico.Click
        Controlador.cmdPrimeiroHistorico_Click()
    End Sub

    Private Sub cmdProximoHistorico_Click() Handles cmdProximoHistorico.Click
        Controlador.cmdProximoHistorico_Click()
    End Sub

    Private Sub cmdUltimoHistorico_Click() Handles cmdUltimoHistorico.Click
        Controlador.cmdUltimoHistorico_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller assigns to it reaches the code that raised
    ''' Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdSequencia_Leave() Handles mskCdSequencia.Leave
        Controlador.mskCdSequencia_Leave()
    End Sub

    Private Sub txtAnotacoes_Leave() Handles txtAnotacoes.Leave
        Controlador.txtAnotacoes_Leave()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs)
        Controlador.SelecaoFuncionario_AposSelecao(sender, e)
    End Sub

    ''' <summary>
    ''' The constructor calls InitializeComponents, which sets the base class's ObjectIsInitializing
    ''' to True only while the designer's InitializeComponent runs.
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
End Class
