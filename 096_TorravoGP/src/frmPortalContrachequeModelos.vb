' A form that forwards each control event it handles, its button-bar actions and its own Load to a
' controller object, keeping no logic of its own. The controller is built once, on the first read
' of Controlador, and receives the form plus five of its controls, so whichever handler runs first
' triggers construction. Designer setup runs with ObjectIsInitializing raised.
Imports SULibrary
Imports GP.Comum

Public Class frmPortalContrachequeModelos
    Inherits frmBase
    Implements ISUFormControlado(Of clrPortalContrachequeModelos)


#Region " Controlador "

    '=========================================================================
    Private glfControlador As clrPortalContrachequeModelos

    ''' <summary>
    ''' Every handler below reads this property, so all of them reach the same instance.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrPortalContrachequeModelos Implements ISUFormControlado(Of clrPortalContrachequeModelos).Controlador
        Get
            'Inicializa a propriedade automaticamente sob demanda
            If glfControlador Is Nothing Then Me.glfControlador = CriaAssociaControlador()
            'Retorna a propriedade
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' The controller receives these controls through the references assigned here, so renaming,
    ''' adding or removing a control on the form means updating this initializer to match.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrPortalContrachequeModelos Implements ISUFormControlado(Of clrPortalContrachequeModelos).CriaAssociaControlador
        'Cria a instância da classe controladora
        Return New clrPortalContrachequeModelos(Me) With { _
                .mskCdModDocContracheque = Me.mskCdModDocContracheque, _
                .txtDsModContracheque = Me.txtDsModContracheque, _
                .sbbButtonBar = Me.sbbButtonBar, _
                .txtDsArqModContracheque = Me.txtDsArqModContracheque, _
                .cmdAchaArquivo = Me.cmdAchaArquivo _
        }
        'ATENÇÃO: Esta instrução foi gerada automaticamente, e pode gerar erro de compilação ou não atribuir
        '         corretamente valores às propriedades de objetos de interface, caso tenha havido alteração em 
        '         nomes de controles (propriedade "Name"), indexações ou arrays de objetos, 
        '         ou inserção/remoção de objetos.
    End Function

#End Region

    ''' <summary>
    ''' The code field's button and Leave events are each forwarded without arguments.
    ''' </summary>
    Private Sub mskCdModDocContracheque_ButtonClick() Handles mskCdModDocContracheque.ButtonClick

        Controlador.mskCdModDocContracheque_ButtonClick()

    End Sub

    Private Sub mskCdModDocContracheque_Leave() Handles mskCdModDocContracheque.Leave

        Controlador.mskCdModDocContracheque_Leave()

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

   
    ''' <summary>
    ''' Load also goes through the lazy getter, so the controller is created here if no earlier
    ''' event created it.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Controlador.Form_Load()

    End Sub

    Private Sub txtDsArqModContracheque_ButtonClick() Handles txtDsArqModContracheque.ButtonClick

        Controlador.txtDsArqModContracheque_ButtonClick()

    End Sub

    Private Sub txtDsArqModContracheque_Leave() Handles txtDsArqModContracheque.Leave

        Controlador.txtDsArqModContracheque_Leave()

    End Sub

    Private Sub txtDsModContracheque_Leave() Handles txtDsModContracheque.Leave

        Controlador.txtDsModContracheque_Leave()

    End Sub

    ''' <summary>
    ''' The event string is passed on unchanged, leaving its interpretation to the controller.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Controlador.sbbButtonBar_OutrosEventos(parEvento)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        'Inicializar a Windows Form Designer
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
