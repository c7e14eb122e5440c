' Supplies the filter options for a grid of Reinf retention records. The constructor stores an
' obligation type in glbTipoObrigacao, which is only assigned there. ObterOpcoes then adds four
' fixed filters to a new container, followed by one creditor filter that FunIncluiFiltroCredor
' picks from that stored type.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class ConfiguradorGridFiltrosRetencaoReinf
    Inherits ConfiguradorGridFiltros

    Private glbTipoObrigacao As Integer

    Public Sub New(ByVal parTipoObrigacao As Integer)
        glbTipoObrigacao = parTipoObrigacao
    End Sub
    Protected Overrides Function ObterOpcoes() As clsContainer

        Dim container As New clsContainer

        ConfiguradorGridFiltros.IncluirFiltros(container, enuCamposDoFiltro.FiltroAnoExercicioOpcional)
        ConfiguradorGridFiltros.IncluirFiltros(container, enuCamposDoFiltro.FiltroMesExercicio)
        ConfiguradorGridFiltros.IncluirFiltros(container, enuCamposDoFiltro.FiltroMesMovimentacao)
        ConfiguradorGridFiltros.IncluirFiltros(container, enuCamposDoFiltro.FiltroOrgaoExercicio)
        ' The creditor filter is resolved from glbTipoObrigacao on each call; for example,
        ' DesoneracaoFolha yields FiltroCredorReinfDesoneracao.
        ConfiguradorGridFiltros.IncluirFiltros(container, FunIncluiFiltroCredor)

        Return container
    End Function

    Private Function FunIncluiFiltroCredor() As enuCamposDoFiltro
        Select Case glbTipoObrigacao
            Case TipoObrigacaoReinf.Rendimentosessegurados
                Return enuCamposDoFiltro.FiltroCredorReinfRendimentos
            Case TipoObrigacaoReinf.DesoneracaoFolha ' #02-Evento-Desoneração Folha
                Return enuCamposDoFiltro.FiltroCredorReinfDesoneracao
            Case TipoObrigacaoReinf.PresServPeriodicas
                Return enuCamposDoFiltro.FiltroCredorReinfServicos
            Case TipoObrigacaoReinf.RetContrSubempreitada
                Return enuCamposDoFiltro.FiltroCredorReinfSubempreitada
            Case TipoObrigacaoReinf.RetContrConstrucCivil
                Return enuCamposDoFiltro.FiltroCredorReinfConstrucaoCivil
            ' Any obligation type not listed returns Nothing, which for this enum return type is
            ' its default value.
            Case Else
                Return Nothing
        End Select
    End Function


End Class
