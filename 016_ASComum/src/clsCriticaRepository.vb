' Builds the image entries for the enuTipoCritica values, pairing Aviso with the information icon
' and Erro with the error icon.
Imports Torravo.AS

Public Class clsCriticaRepository

    Public Shared Function RetornaTiposCritica() As List(Of Torravo.AS.clsASImagemColuna)
        Return New List(Of Torravo.AS.clsASImagemColuna) From
            {
                RetornaImagemColuna(enuTipoCritica.Aviso, My.Resources.imgInformacao),
                RetornaImagemColuna(enuTipoCritica.Erro, My.Resources.imgErro)
            }
    End Function

    Private Shared Function RetornaImagemColuna(tipo As enuTipoCritica, imagem As Image) As Torravo.AS.clsASImagemColuna
        ' Each entry is keyed by the enum's numeric value as a Short and takes its text from
        ' BuscaDescricao.
        Return New Torravo.AS.clsASImagemColuna(CShort(tipo), imagem, clsEnumValueUtils.BuscaDescricao(tipo))
    End Function
End Class
