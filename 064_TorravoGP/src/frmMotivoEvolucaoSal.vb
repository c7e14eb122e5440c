' Windows form for evolution reasons that keeps no logic of its own: each control event is passed
' to a controller of type clrMotivoEvolucaoSal. The controller is created on first use and is
' given references to the form and its controls. Every handler reaches it through Controlador, so
' they all share one controller instance. InitializeComponents raises ObjectIsInitializing for the
' duration of InitializeComponent.
Partial Class frmMotivoEvolucaoSal
    Implements SULibrary.ISUFormControlado(Of clrMotivoEvolucaoSal)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Controlador"

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrMotivoEvolucaoSal

    ''' <summary>
    ''' Creates the controller on first access and returns that same instance on every later call.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrMotivoEvolucaoSal Implements SULibrary.ISUFormControlado(Of clrMotivoEvolucaoSal).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Hands the controller the form and each control it drives. A direct call builds a separate
    ''' controller that is not stored in glfControlador, so handlers would not use it.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMotivoEvolucaoSal Implements SULibrary.ISUFormControlado(Of clrMotivoEvolucaoSal).CriaAssociaControlador
        Return New clrMotivoEvolucaoSal(Me) With {.mskcdMotivo = mskcdMotivo, _
                                                 .txtdsMotivo = txtdsMotivo, _
                                                 .cmdEvolucaoAnterior = cmdEvolucaoAnterior, _
                                                 .chkAvaliacao = chkAvaliacao, _
                                                 .chkEnquadramento = chkEnquadramento, _
                                                 .sbbButtonBar = sbbButtonBar, _
                                                 .cmdPrimeiroMotEvolucao = cmdPrimeiroMotEvolucao, _
                                                 .cmdProximoMotEvolucao = cmdProximoMotEvolucao, _
                                                 .cmdUltimoMotEvolucao = cmdUltimoMotEvolucao}
    End Function

#End Region

#Region "Codigo/Descrição"

    ''' <summary>
    ''' Forwards the code field's button click to the controller's method of the same name.
    ''' </summary>
    Private Sub mskcdMotivo_ButtonClick() Handles mskcdMotivo.ButtonClick
        Controlador.mskcdMotivo_ButtonClick()
    End Sub
    Private Sub cmdEvolucaoAnterior_Click() Handles cmdEvolucaoAnterior.Click
        Controlador.cmdEvolucaoAnterior_Click()
    End Sub

#End Region

#Region "Barra de Botões"

    ''' <summary>
    ''' Exclui, Grava, Imprime and Limpa from the button bar each go unchanged to the controller.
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

#End Region

#Region "Navegação"

    ''' <summary>
    ''' The first, next and last navigation buttons are forwarded in the same way.
    ''' </summary>
    Private Sub cmdPrimeiroMotEvolucao_Click() Handles cmdPrimeiroMotEvolucao.Click
        Controlador.cmdPrimeiroMotEvolucao_Click()
    End Sub
    Private Sub cmdProximoMotEvolucao_Click() Handles cmdProximoMotEvolucao.Click
        Controlador.cmdProximoMotEvolucao_Click()
    End Sub
    Private Sub cmdUltimoMotEvolucao_Click() Handles cmdUltimoMotEvolucao.Click
        Controlador.cmdUltimoMotEvolucao_Click()
    End Sub

#End Region

#Region "Eventos de Formulario"

    ''' <summary>
    ''' Hands form loading to the controller.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

#End Region

#Region "Eventos Controles"

    ''' <summary>
    ''' Focus leaving the code or description field is reported to the controller.
    ''' </summary>
    Private Sub mskCdMotivo_Leave() Handles mskcdMotivo.Leave
        Controlador.mskCdMotivo_Leave()
    End Sub
    Private Sub txtDsMotivo_Leave() Handles txtdsMotivo.Leave
        Controlador.txtDsMotivo_Leave()
    End Sub

#End Region

End Class
