' Gives this form a separate controller object and sends its control events to that controller.
' The controller is built lazily the first time Controlador is read. It receives the form itself
' and references to the form's controls, then is cached for all later reads. Each handler in the
' Delegates region calls the controller method of the same name, so the screen's behaviour lives
' in clrTORSATECManutencao rather than in the form.
Imports SULibrary

Partial Class frmTORSATECManutencao

    Implements SULibrary.ISUFormControlado(Of clrTORSATECManutencao)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public ReadOnly Property Controlador As clrTORSATECManutencao Implements ISUFormControlado(Of clrTORSATECManutencao).Controlador
        Get
            ' Whichever handler runs first creates the controller. Every later handler reuses the
            ' cached instance, so all events share one controller and its state.
            If (IsNothing(glfControlador)) Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Stays Nothing until the first read of Controlador.
    ''' </summary>
    Private glfControlador As clrTORSATECManutencao

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Function CriaAssociaControlador() As clrTORSATECManutencao Implements ISUFormControlado(Of clrTORSATECManutencao).CriaAssociaControlador

        Dim lclControlador As New clrTORSATECManutencao(Me)

        ' The controller's control fields are filled only here, after its constructor has run. A
        ' control added to the form needs a matching assignment here before the controller can
        ' reach it.
        lclControlador.txtNmFuncionario = txtNmFuncionario
        lclControlador.txtCdMatricula = txtCdMatricula
        lclControlador.mskSqContrato = mskSqContrato
        lclControlador.CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica
        lclControlador.pnlAviso = pnlAviso
        lclControlador.cmdCancelaProcesso = cmdCancelaProcesso
        lclControlador.sbbButtonBar = sbbButtonBar
        lclControlador.chkFundef = chkFundef
        lclControlador.optColetiva = optColetiva
        lclControlador.optIndividual = optIndividual

        Return lclControlador

    End Function

#Region "Delegates"
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub optColetiva_Click() Handles optColetiva.Click
        Controlador.optColetiva_Click()
    End Sub

    Private Sub optColetiva_Leave() Handles optColetiva.Leave
        Controlador.optColetiva_Leave()
    End Sub

    Private Sub optIndividual_Click() Handles optIndividual.Click
        Controlador.optIndividual_Click()
    End Sub

    Private Sub optIndividual_Leave() Handles optIndividual.Leave
        Controlador.optIndividual_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' The button bar's event name is passed through unchanged; the controller decides what it
    ''' means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' Paint can fire many times, so the controller's Form_Paint runs on every repaint, not once.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing() = True
        InitializeComponent()
        ObjectIsInitializing() = False
    End Sub

End Class
