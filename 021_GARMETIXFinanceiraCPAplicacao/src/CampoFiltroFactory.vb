' Picks the filter-field service for a filter enum member. Each of the five Reinf members produces
' a CampoFiltroCredorReinfServico for the obligation type of the same name, and all of them
' receive the CPC and PPA databases passed in.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary

Public NotInheritable Class CampoFiltroFactory

    Public Shared Function Obter(parClasse As enuCamposDoFiltro,
            parDataBaseCPC As DAODatabase, parDataBasePPA As DAODatabase,
            parDataBaseMovto As DAODatabase,
            Optional parDataProviderMock As Boolean = False) As ICampoFiltroServico

        Select Case parClasse
            Case enuCamposDoFiltro.CredorReinf
                Return New CampoFiltroCredorReinfServico(TipoObrigacaoReinf.CredorReinf,
                    parDataBaseCPC, parDataBasePPA)

            Case enuCamposDoFiltro.CredorReinfNFS
                Return New CampoFiltroCredorReinfServico(TipoObrigacaoReinf.CredorReinfNFS,
                    parDataBaseCPC, parDataBasePPA)

            Case enuCamposDoFiltro.CredorReinfRPS
                Return New CampoFiltroCredorReinfServico(TipoObrigacaoReinf.CredorReinfRPS,
                    parDataBaseCPC, parDataBasePPA)

            Case enuCamposDoFiltro.CredorReinfAssociacaoDesportiva
                Return New CampoFiltroCredorReinfServico(TipoObrigacaoReinf.CredorReinfAssociacaoDesportiva,
                    parDataBaseCPC, parDataBasePPA)

            Case enuCamposDoFiltro.CredorReinfProdutorRural
                Return New CampoFiltroCredorReinfServico(TipoObrigacaoReinf.CredorReinfProdutorRural,
                    parDataBaseCPC, parDataBasePPA)


            ' Any other member is reported through TratamentoExcecoes.sugRepassaMensagemExcecao.
            ' If that call returns, the caller receives Nothing and has to check for it.
            Case Else
                TratamentoExcecoes.sugRepassaMensagemExcecao("Classe não implementada para o enumerador informado.")
                Return Nothing

        End Select

    End Function

End Class
