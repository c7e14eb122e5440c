' Declares the designer half of the frmLinhaTempo form, which inherits SUControls.SUForm, and
' holds its state fields and setup and teardown. A group of Boolean flags comes in glfMostra_ and
' glfSit_Atual_ pairs, one pair per document kind, alongside glfOrdena_Desc, glfPrimeiraVez and
' glfControle. References to a clsContainer, a clsProgresso and a clsProcessoLicitatorio sit next
' to those flags. InitializeComponents raises the base ObjectIsInitializing flag around
' InitializeComponent, so SUForm can tell designer setup apart from later changes. Dispose frees
' the designer container before handing off to the base class.
Imports System.ComponentModel
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports Torravo.[AS]


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLinhaTempo
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Const CNT_ORDERNARDECRESCENTE         As String = "OrdernarDecrescente"

    Private lofKEY As String
    Private locCalendarioAberto As Boolean
    Dim glfInstrumentosContratuais As clsContainer
    ''' <summary>
    ''' Visual Basic starts each of these Boolean fields at False, so every glfMostra_ and
    ''' glfSit_Atual_ flag reads False until some code assigns it.
    ''' </summary>
    Dim glfMostra_PedEmpenho As Boolean
    Dim glfMostra_PedEmpenhoComplementar As Boolean
    Dim glfMostra_Contrato As Boolean
    Dim glfMostra_CartaContrato As Boolean
    Dim glfMostra_TermoAditivo As Boolean
    Dim glfMostra_PubContratos As Boolean
    Dim glfMostra_PubTermoAditivo As Boolean
    Dim glfMostra_PubCartaContrato As Boolean
    Dim glfMostra_AutorizacaoCompras As Boolean
    Dim glfMostra_OrdemExecucaoServicos As Boolean
    Dim glfMostra_SuspensaoContrato As Boolean
    Dim glfMostra_CancelamentoContrato As Boolean
    Dim glfMostra_RescisaoContratos As Boolean
    Dim glfMostra_ReajusteContratos As Boolean
    Dim glfMostra_Ata As Boolean
    Dim glfMostra_PubTermoAditivoAtaRegistroPreco As Boolean
    Dim glfMostra_PubRescisaoContratual As Boolean
    Dim glfMostra_PubAtaRegistroPreco As Boolean
    Dim glfMostra_TermoAditivoAtaRegistroPreco As Boolean
    Dim glfMostra_InicioVigencia As Boolean
    Dim glfMostra_Assinatura As Boolean
    Dim glfOrdena_Desc As Boolean
    Dim glfPrimeiraVez As Boolean
    Dim glfSit_Atual_PedEmpenho As Boolean
    Dim glfSit_Atual_PedEmpenhoComplementar As Boolean
    Dim glfSit_Atual_Contrato As Boolean
    Dim glfSit_Atual_CartaContrato As Boolean
    Dim glfSit_Atual_TermoAditivo As Boolean
    Dim glfSit_Atual_PubContratos As Boolean
    Dim glfSit_Atual_PubTermoAditivo As Boolean
    Dim glfSit_Atual_PubCartaContrato As Boolean
    Dim glfSit_Atual_AutorizacaoCompras As Boolean
    Dim glfSit_Atual_OrdemExecucaoServicos As Boolean
    Dim glfSit_Atual_SuspensaoContrato As Boolean
    Dim glfSit_Atual_CancelamentoContrato As Boolean
    Dim glfSit_Atual_RescisaoContratos As Boolean
    Dim glfSit_Atual_ReajusteContratos As Boolean
    Dim glfSit_Atual_Ata As Boolean
    Dim glfSit_Atual_PubTermoAditivoAtaRegistroPreco As Boolean
    Dim glfSit_Atual_PubRescisaoContratual As Boolean
    Dim glfSit_Atual_PubAtaRegistroPreco As Boolean
    Dim glfSit_Atual_TermoAditivoAtaRegistroPreco As Boolean
    Dim glfSit_Atual_InicioVigencia As Boolean
    Dim glfSit_Atual_Assinatura As Boolean
    Dim glfProgresso As clsProgresso
    Dim glfIntegraCP As String
    Dim glfProcesso As clsProcessoLicitatorio
    Dim glfControle As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even when disposing the component container
        ' throws.
        Try
            ' components stays Nothing when the designer added no container-managed components.
            ' When disposing is False, the call comes from finalization, and managed objects are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
