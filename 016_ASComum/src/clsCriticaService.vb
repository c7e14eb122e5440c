' Builds info for the named grid column carrying the Aviso and Erro images from
' clsCriticaRepository, keyed by enuTipoCritica value.
Imports Torravo.AS

Public Class clsCriticaService

    Public Shared Function RetornaInfoColunaTipoCritica(nomeColuna As String) As Torravo.AS.clsASInfoColuna
        Dim tipos As List(Of Torravo.AS.clsASImagemColuna) = clsCriticaRepository.RetornaTiposCritica()

        Dim infoColuna As New Torravo.AS.clsASInfoColuna(nomeColuna)
        infoColuna.Imagens.AddRange(tipos)

        Return infoColuna
    End Function
End Class
