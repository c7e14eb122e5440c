''' <summary>
''' Shows the integration history window for a contract or an amendment. The controller field is
''' created with Me as the constructor starts. The parameterized constructor stores the type and
''' record before calling InicializaGrid, which reads them to set the caption and fill the grid.
''' ChamaFormulario opens the window as an MDI child through clsFormModalMdi.
''' </summary>
Public Class frmHistoricoIntegracao

    Private _controller As New clsHistoricoIntegracaoController(Me)
    Public TipoIntegracao As enuTipoIntegracao
    Public Contrato As clsContrato
    Public TermoAditivo As clsTermoAditivo

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        ' Chamada necessária pelo Windows Form Designer.
        InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    Public Sub New(ByVal tipoIntegracao As enuTipoIntegracao, Optional contrato As clsContrato = Nothing, Optional termoAditivo As clsTermoAditivo = Nothing)

        ' Chamada necessária pelo Windows Form Designer.
        InitializeComponent()

        Me.TipoIntegracao = tipoIntegracao
        Me.Contrato = contrato
        Me.TermoAditivo = termoAditivo
        _controller.InicializaGrid()

    End Sub

    Public Sub ChamaFormulario(ByVal parFormPai As Object)

        Me.MDIChild = True

        Dim mFormModalMDI As New Global.AS.Comum.clsFormModalMdi
        mFormModalMDI.ExibeFormulario(parFormPai, Me, Nothing, Nothing, Nothing)

    End Sub

    Public Enum enuTipoIntegracao
        Contratos = 1
        TermoAditivo = 2
    End Enum

End Class
