' A form that hands all of its event behaviour to a controller object. The controller is built on
' first access to Controlador, given the form and five of its controls, and cached in
' glfControlador. Each handler below calls the controller method of the same name, so the logic
' lives there.
Partial Public Class frmInstalacaoRescisao
    Implements SULibrary.ISUFormControlado(Of clrInstalacaoRescisao)

    Private glfControlador As clrInstalacaoRescisao

    Public ReadOnly Property Controlador As clrInstalacaoRescisao Implements SULibrary.ISUFormControlado(Of clrInstalacaoRescisao).Controlador
        Get
            ' The controller is made only once. Later calls return the cached instance, so every
            ' handler shares one controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrInstalacaoRescisao Implements SULibrary.ISUFormControlado(Of clrInstalacaoRescisao).CriaAssociaControlador
        ' The control references are read when the controller is built, so the controls must exist
        ' before Controlador is first used.
        Return New clrInstalacaoRescisao(Me) With {.chkInPagtoJuntoFolha = chkInPagtoJuntoFolha, _
                                                   .sbbButtonBar = sbbButtonBar, _
                                                   .CmbModelo = CmbModelo, _
                                                   .mskcdIndEconomico = mskcdIndEconomico, _
                                                   .chkinNaoTransitaRescFolha = chkinNaoTransitaRescFolha}
    End Function

    Private Sub chkInPagtoJuntoFolha_Leave() Handles chkInPagtoJuntoFolha.Leave
        Controlador.chkInPagtoJuntoFolha_Leave()
    End Sub

    Private Sub CmbModelo_DropDown() Handles CmbModelo.DropDown
        Controlador.CmbModelo_DropDown()
    End Sub

    Private Sub mskcdIndEconomico_ButtonClick() Handles mskcdIndEconomico.ButtonClick
        Controlador.mskcdIndEconomico_ButtonClick()
    End Sub

    Private Sub mskcdIndEconomico_Leave() Handles mskcdIndEconomico.Leave
        Controlador.mskcdIndEconomico_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' If no earlier event has used Controlador, the controller is created here.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ' This call is required by the designer.
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False

    End Sub

End Class
