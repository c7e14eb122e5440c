' Builds the layout record for an admission or appointment act from the source item. Dates become
' yyyy-MM-dd text. Unset values become either an empty string or Nothing, depending on the field,
' and some flags become S or N letters. Nothing is kept between calls, so one instance can convert
' any number of items.
Namespace Conversor
Public Class AdmissaoNomeacaoConversor
    Implements IConversor(Of AdmissaoNomeacao.AdmissaoNomeacao, Layout.admissaoNomeacao)

    Public Function Converter(Item As AdmissaoNomeacao.AdmissaoNomeacao) As Layout.admissaoNomeacao Implements IConversor(Of AdmissaoNomeacao.AdmissaoNomeacao, Layout.admissaoNomeacao).Converter

        Dim retorno As New Layout.admissaoNomeacao

        ' The act number and the legal-document year are joined with a slash, so the act number is
        ' always followed by a slash and the year.
        retorno.numeroAto = Item.numeroAto & "/" & Item.DtAnoDocumentoLegal.ToString
        retorno.idRetorno = Item.idRetorno

        ' Comparing with Nothing tests against the type's default value, so an unset date is sent
        ' as an empty string instead of a year-one date; the same pattern repeats for the fields
        ' below.
        If Item.dataInicioVigenciaAto <> Nothing Then
            retorno.dataInicioVigenciaAto = Item.dataInicioVigenciaAto.ToString("yyyy-MM-dd")
        Else
            retorno.dataInicioVigenciaAto = String.Empty
        End If

        If Item.dataPublicacaoAto <> Nothing Then
            retorno.dataPublicacaoAto = Item.dataPublicacaoAto.ToString("yyyy-MM-dd")
        Else
            retorno.dataPublicacaoAto = String.Empty
        End If

        ' The contract sequence is padded to two digits and appended to the registration code, so
        ' registration 4521 with sequence 3 gives 452103.
        retorno.numeroMatricula = String.Format("{0}{1}", Item.CdMatricula, Item.SqContrato.ToString("00"))

        If Item.tipoQuadro <> Nothing Then
            retorno.tipoQuadro = Item.tipoQuadro.ToString
        Else
            retorno.tipoQuadro = String.Empty
        End If

        If Item.codigoCargo <> Nothing Then
            retorno.codigoCargo = Item.codigoCargo.ToString
        Else
            retorno.codigoCargo = String.Empty
        End If

        If Item.dataInicioVigenciaCargo <> Nothing Then
            retorno.dataInicioVigenciaCargo = Item.dataInicioVigenciaCargo.ToString("yyyy-MM-dd")
        Else
            retorno.dataInicioVigenciaCargo = String.Empty
        End If

        ' A blank description is sent as Nothing rather than an empty string; in VB string
        ' comparison a Nothing description also counts as empty here.
        If Item.descricaoLotacao <> String.Empty Then
            retorno.descricaoLotacao = Item.descricaoLotacao
        Else
            retorno.descricaoLotacao = Nothing
        End If

        ' The edital number is the trimmed text plus C when the contest type is 0 and P otherwise,
        ' so " 005 " with type 0 becomes 005C; blank text sends Nothing.
        If Not String.IsNullOrWhiteSpace(Item.cdNroAno) Then
            retorno.numeroEdital = Item.cdNroAno.Trim

            If Item.cdTipoConcurso = 0 Then
                retorno.numeroEdital &= "C"
            Else
                retorno.numeroEdital &= "P"
            End If

        Else
            retorno.numeroEdital = Nothing
        End If

        If Not String.IsNullOrWhiteSpace(Item.nrInscricao) Then
            retorno.numeroInscricaoAprovado = Item.nrInscricao
        Else
            retorno.numeroInscricaoAprovado = Nothing
        End If

        If Item.dataPosse <> Nothing Then
            retorno.dataPosse = Item.dataPosse.ToString("yyyy-MM-dd")
        Else
            retorno.dataPosse = String.Empty
        End If

        If Not Item.dataProrrogacaoPosse = Nothing Then
            retorno.dataProrrogacaoPosse = Item.dataProrrogacaoPosse.ToString("yyyy-MM-dd")
        Else
            retorno.dataProrrogacaoPosse = Nothing
        End If

        ' A zero amount equals the default and is sent as Nothing; any other amount is rounded to
        ' two decimals, so 1500.456 becomes 1500.46.
        If Item.valorVencimento <> Nothing Then
            retorno.valorVencimento = Math.Round(Item.valorVencimento, 2)
        Else
            retorno.valorVencimento = Nothing
        End If

        If Item.tipoAto <> Nothing Then
            retorno.tipoAto = Item.tipoAto.ToString
        Else
            retorno.tipoAto = String.Empty
        End If

        If Item.dataAto <> Nothing Then
            retorno.dataAto = Item.dataAto.ToString("yyyy-MM-dd")
        Else
            retorno.dataAto = String.Empty
        End If

        If Item.descricaoHabilitacaoEscolaridade <> String.Empty Then
            retorno.descricaoHabilitacaoEscolaridade = Item.descricaoHabilitacaoEscolaridade
        Else
            retorno.descricaoHabilitacaoEscolaridade = Nothing
        End If

        If Item.dataLaudoSaude <> Nothing Then
            retorno.dataLaudoSaude = Item.dataLaudoSaude.ToString("yyyy-MM-dd")
        Else
            retorno.dataLaudoSaude = Nothing
        End If

        If Item.indAptidao = True Then
            retorno.indicativoAptidao = "N"
        Else
            retorno.indicativoAptidao = "S"
        End If

        retorno.indicativoAcumulacaoCargo = Item.indicativoAcumulacaoCargo

        ' The accumulated-position name, sphere and weekly hours are copied only when the flag is
        ' S; for any other value they stay at the layout's defaults.
        If retorno.indicativoAcumulacaoCargo = "S" Then
            retorno.nomeCargoAcumulado = Item.nomeCargoAcumulado
            retorno.codigoEsferaCargoAcumulado = Item.codigoEsferaCargoAcumulado
            retorno.quantidadeCargaHoraria = Item.quantidadeCargaHoraria.ToString
        End If

        If Item.inEleitoral = True Then
            retorno.indicativoQuitacaoEleitoral = "N"
        Else
            retorno.indicativoQuitacaoEleitoral = "S"
        End If

        ' With no asset-declaration date the admission date is sent instead, so this field always
        ' carries a date string.
        If Item.dtDeclaracaoBens <> Nothing Then
            retorno.dataDeclaracaoBens = Item.dtDeclaracaoBens.ToString("yyyy-MM-dd")
        Else
            retorno.dataDeclaracaoBens = Item.dtAdmissao.ToString("yyyy-MM-dd")
        End If

        If Item.InParecerInternoFavoravel = True Then
            retorno.indicativoParecerCIFavoravel = "N"
        Else
            retorno.indicativoParecerCIFavoravel = "S"
        End If

        Return retorno
    End Function

End Class
End Namespace
