' Partial form class deriving from SUControls.SUForm that holds the designer-managed components,
' four tab-assist controls and fields for clsProcessoLicitatorio, clsAjusteAudesp, clsContrato,
' clsTermoAditivo and clsPedidoEmpenho objects with their key numbers. InitializeComponents runs
' InitializeComponent while the base ObjectIsInitializing flag is raised, and Dispose releases the
' components container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAjustesAudesp
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tasPublicacoes As SUControls.SUTabAssist
    Friend WithEvents tasPedidosEmpenho As SUControls.SUTabAssist
    Friend WithEvents tasExigenciaObras As SUControls.SUTabAssist
    Friend WithEvents tasAjuste As SUControls.SUTabAssist

    Private Const CNT_MENSAGEM_ALTERACAO As String = "Não existe código para efetuar alteração."

    Private glfProcesso As clsProcessoLicitatorio
    Private glfAjusteAudesp As clsAjusteAudesp
    Private glfContrato As clsContrato
    Private glfTermoAditivo As clsTermoAditivo
    Private glfPedidoEmpenho As clsPedidoEmpenho

    Private glfUltimaLinha As Integer
    Private glfExecutarRowChangeTrgAjustes As Boolean

    ''' <summary>
    ''' These numeric key fields start at zero until assigned.
    ''' </summary>
    Private glfNrEmpenho As Integer
    Private glfDtAnoEmpenho As Short

    Private glfdtAnoInstrumentoContratual As Short
    Private glfnrInstrumentoContratual As Integer
    Private glfcdUnidadeGestoraInstrumentoContratual As Integer
    Private glfNrTermoAditivo As Integer
    Private glfCD_TP_AJUSTE As Short

    Private glfExecutaLimpa As Boolean
    Private EnviaArquivosFacultativos As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally lets MyBase.Dispose run even if components.Dispose throws.
        Try
            ' Managed components are released only when disposing is True, and only if the
            ' container exists, avoiding a null reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
