' Declares the form's menu items as event-bound fields and adds two helpers that open and close a
' progress window kept in the shared glfProgresso variable. subMostraProgresso builds a fresh
' clsProgresso with a three-line "search in progress" message and an hourglass image, shows it,
' and sets the screen cursor to the hourglass. SubDestroiProgresso hides that window and clears
' the reference. The two are meant to bracket a long search, and both report failures in a
' critical message box instead of raising them.
Imports SULibrary
Partial Public Class frmLinhaTempo
    Inherits SUControls.SUForm

    ''' <summary>
    ''' WithEvents lets handlers in this class attach to these items through Handles clauses.
    ''' </summary>
    Public WithEvents mnuExpandir As SUControls.SUMenu
    Public WithEvents mnuExpAno As SUControls.SUMenu
    Public WithEvents mnuExpMes As SUControls.SUMenu
    Public WithEvents mnuExpDia As SUControls.SUMenu
    Public WithEvents mnuExpTudo As SUControls.SUMenu
    Public WithEvents mnuRecolher As SUControls.SUMenu
    Public WithEvents mnuRecAno As SUControls.SUMenu
    Public WithEvents mnuRecMes As SUControls.SUMenu
    Public WithEvents mnuRecDia As SUControls.SUMenu
    Public WithEvents mnuRecTudo As SUControls.SUMenu
    Public WithEvents mnuSeparador3 As ToolStripSeparator
    Public WithEvents mnuPedEmpenho As SUControls.SUMenu
    Public WithEvents mnuPedEmpenhoComplementar As SUControls.SUMenu
    Public WithEvents mnuPedEmpenhoConcessao As SUControls.SUMenu
    Public WithEvents mnuContrato As SUControls.SUMenu
    Public WithEvents mnuCartaContrato As SUControls.SUMenu
    Public WithEvents mnuTermoAditivo As SUControls.SUMenu
    Public WithEvents mnuPubContratos As SUControls.SUMenu
    Public WithEvents mnuPubTermoAditivo As SUControls.SUMenu
    Public WithEvents mnuPubCartaContrato As SUControls.SUMenu
    Public WithEvents mnuAutorizacaoCompras As SUControls.SUMenu
    Public WithEvents mnuOrdemExecucaoServicos As SUControls.SUMenu
    Public WithEvents mnuSuspensaoContrato As SUControls.SUMenu
    Public WithEvents mnuCancelamentoContrato As SUControls.SUMenu
    Public WithEvents mnuRescisaoContratos As SUControls.SUMenu
    Public WithEvents mnuReajusteContratos As SUControls.SUMenu
    Public WithEvents mnuAta As SUControls.SUMenu
    Public WithEvents mnuPubAtaRegistroPreco As SUControls.SUMenu
    Public WithEvents mnuTermoAditivoAtaRegistroPreco As SUControls.SUMenu
    Public WithEvents mnuPubTermAditAtaRegisPreco As SUControls.SUMenu
    Public WithEvents mnuPubRescisaoContratual As SUControls.SUMenu
    Public WithEvents mnuSeparador4 As ToolStripSeparator
    Public WithEvents mnuOrdernarDecrescente As SUControls.SUMenu

    Private Sub subMostraProgresso()
        Try
            ' Each call stores a new instance in the shared variable, replacing any earlier one.
            glfProgresso = New clsProgresso
            glfProgresso.Mensagem(1) = "Efetuando a pesquisa."
            glfProgresso.Mensagem(2) = "Este processo pode levar"
            glfProgresso.Mensagem(3) = "alguns segundos."

            glfProgresso.TipoImagem = enuImagemProgresso.ampulheta
            glfProgresso.BotaoCancela = False
            glfProgresso.MostraJanela()
            ' The cursor changes only after the window has been shown successfully.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        Catch ex As Exception
            ' Inside a Catch, Err holds the caught exception, so the translated text describes the
            ' failure above.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub SubDestroiProgresso()
        Try
            ' This check lets the method run when no window is open, or after an earlier call has
            ' already cleared it.
            If Not glfProgresso Is Nothing Then
                glfProgresso.EscondeJanela()
                ' Clearing the shared reference makes a repeated call skip the hide.
                glfProgresso = Nothing
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

End Class
