' Windows form that forwards its control events to a controller of type clrPermissaoLotacao, which
' receives the form and its controls when it is created. The controller is built the first time
' the Controlador property is read and then reused, so every handler shares one controller
' instance and its state. The handlers hold no logic of their own: the behaviour for the user code
' box, the user navigation buttons, the button bar and the grid lives in the controller.
Imports System.Data.SqlClient

Imports SUControls
Imports SULibrary
Imports GPDAO
Imports VBLibrary
Imports VBLibrary.Extensions
Imports System.Windows.Forms
<Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1001:TypesThatOwnDisposableFieldsShouldBeDisposable")> _
Friend Class frmPermissaoLotacao
    Inherits frmBase
    Implements ISUFormControlado(Of clrPermissaoLotacao)

    ''' <summary>
    ''' Cached controller. It stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrPermissaoLotacao

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador As clrPermissaoLotacao Implements ISUFormControlado(Of clrPermissaoLotacao).Controlador
        Get
            ' The first handler that fires, or any other caller, creates the controller here.
            ' Later reads return the same instance.
            If Me.glfControlador Is Nothing Then
                Me.glfControlador = CriaAssociaControlador()
            End If
            Return Me.glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrPermissaoLotacao Implements ISUFormControlado(Of clrPermissaoLotacao).CriaAssociaControlador
        ' The property initializers run after the constructor, so the constructor receives only
        ' the form. The controls are assigned to the controller just after that.
        Return New clrPermissaoLotacao(Me) With {.mskCdUsuario = mskCdUsuario, .sbbButtonBar = sbbButtonBar, .lblNmUsuario = lblNmUsuario, .cmdPrimeiroUsuario = cmdPrimeiroUsuario, .cmdProximoUsuario = cmdProximoUsuario, .cmdUltimoUsuario = cmdUltimoUsuario, .cmdUsuarioAnterior = cmdUsuarioAnterior, .trgLotacao = trgLotacao}

    End Function

    ''' <summary>
    ''' Each handler below passes its event on to the controller method of the same name. Reading
    ''' Controlador creates the controller if it does not exist yet.
    ''' </summary>
    Private Sub mskCdUsuario_ButtonClick() Handles mskCdUsuario.ButtonClick
        Controlador.mskCdUsuario_ButtonClick()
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
    Private Sub cmdPrimeiroUsuario_Click() Handles cmdPrimeiroUsuario.Click
        Controlador.cmdPrimeiroUsuario_Click()
    End Sub
    Private Sub cmdProximoUsuario_Click() Handles cmdProximoUsuario.Click
        Controlador.cmdProximoUsuario_Click()
    End Sub
    Private Sub cmdUltimoUsuario_Click() Handles cmdUltimoUsuario.Click
        Controlador.cmdUltimoUsuario_Click()
    End Sub
    Private Sub cmdUsuarioAnterior_Click() Handles cmdUsuarioAnterior.Click
        Controlador.cmdUsuarioAnterior_Click()
    End Sub
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub
    Private Sub mskCdUsuario_Leave() Handles mskCdUsuario.Leave
        Controlador.mskCdUsuario_Leave()
    End Sub
    Private Sub trgLotacao_CellChange() Handles trgLotacao.CellChange
        Controlador.trgLotacao_CellChange()
    End Sub

    Private Sub TrgLotacao_click() Handles trgLotacao.Click
        Controlador.TrgLotacao_click()
    End Sub

    Private Sub trgLotacao_ButtonClick() Handles trgLotacao.ButtonClick
        Controlador.trgLotacao_ButtonClick()
    End Sub


    Private Sub TrgLotacao_DblClick() Handles trgLotacao.DblClick
        Controlador.TrgLotacao_DblClick()
    End Sub

End Class
