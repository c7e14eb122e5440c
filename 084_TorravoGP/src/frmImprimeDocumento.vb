' Connects the document, calculation-type and habilitation combos, two labels, an image and a
' button bar to a clrImprimeDocumento controller that holds the print logic. The controller is
' built on first access to Controlador and reused afterwards. Each handler passes its event
' straight to the controller method of the same name. These are the document click and leave, the
' calculation-type leave, form load and activate, and the print, clear and other button-bar
' events.
Partial Public Class frmImprimeDocumento

    Private glfControlador As clrImprimeDocumento

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region " Código do Controlador "

    Public ReadOnly Property Controlador() As clrImprimeDocumento Implements SULibrary.ISUFormControlado(Of clrImprimeDocumento).Controlador
        Get
            ' The controller is built here only the first time, so every forwarded event reaches
            ' the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrImprimeDocumento Implements SULibrary.ISUFormControlado(Of clrImprimeDocumento).CriaAssociaControlador
        ' Each control is copied onto the controller before it is returned, so the first forwarded
        ' event already finds them set.
        Dim Retorno As New clrImprimeDocumento(Me)

        Retorno.cboTpCalculo = cboTpCalculo
        Retorno.cboDocumento = cboDocumento
        Retorno.cboSqHabilitacao = cboSqHabilitacao
        Retorno.lblTpCalculo = lblTpCalculo
        Retorno.Label1 = Label1
        Retorno.sbbButtonBar = sbbButtonBar
        Retorno.ImgVulto = ImgVulto

        Return Retorno

    End Function

#End Region

#Region " Code Guardian - Não inclua linhas neste bloco "

    Private Sub cboDocumento_Click() Handles cboDocumento.Click
    Controlador.cboDocumento_Click()
    End Sub

    Private Sub cboDocumento_Leave() Handles cboDocumento.Leave
    Controlador.cboDocumento_Leave()
    End Sub

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
    Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub Form_Activate()
    Controlador.Form_Activate()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    ' The event name is passed on unchanged, and choosing an action from its value is left to the
    ' controller.
    Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
    Controlador.Form_Load()
    End Sub

#End Region

#Region " Código do programador "

#End Region

End Class
