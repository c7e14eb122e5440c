' Maps a FENRETEC.Contratacao.Contratacao record onto the Layout.Contratacao output record, field
' by field, turning typed values into the strings the layout expects. Each field follows one of a
' few patterns. Text is trimmed and sent as Nothing when blank, and some text is cut to a maximum
' length. Dates are written as yyyy-MM-dd and sent as Nothing when unset. Positive numbers become
' text and other numbers become Nothing. Booleans become "S" or "N". The converter keeps no state,
' so one instance can convert many records in turn.
Imports FENRETEC.Layout

Namespace Conversor

    Public Class ContratacaoConversor
        Implements IConversor(Of FENRETEC.Contratacao.Contratacao, FENRETEC.Layout.Contratacao)
        Public Function Converter(Item As FENRETEC.Contratacao.Contratacao) As FENRETEC.Layout.Contratacao Implements IConversor(Of FENRETEC.Contratacao.Contratacao, FENRETEC.Layout.Contratacao).Converter
            Dim dadoLayout = New Layout.Contratacao()
            dadoLayout.idRetorno = Item.idRetorno


            ' A blank or whitespace-only act number is sent as Nothing; any other value is
            ' trimmed.
            If Not String.IsNullOrWhiteSpace(Item.NumeroAto) Then
                dadoLayout.numeroAto = Item.NumeroAto.Trim()
            Else
                dadoLayout.numeroAto = Nothing
            End If

            ' Nothing compared with a Date is its default, 01/01/0001, so only set dates are
            ' formatted, and 2023-03-05 becomes "2023-03-05". The other date fields below use the
            ' same test.
            If Item.DataInicioVigenciaAto > Nothing Then
                dadoLayout.dataInicioVigenciaAto = Item.DataInicioVigenciaAto.ToString("yyyy-MM-dd")
            Else
                dadoLayout.dataInicioVigenciaAto = Nothing
            End If

            If Item.DataFimContrato > Nothing Then
                dadoLayout.dataFimContrato = Item.DataFimContrato.ToString("yyyy-MM-dd")
            Else
                dadoLayout.dataFimContrato = Nothing
            End If

            If Item.DataPublicacaoAto > Nothing Then
                dadoLayout.dataPublicacaoAto = Item.DataPublicacaoAto.ToString("yyyy-MM-dd")
            Else
                dadoLayout.dataPublicacaoAto = Nothing
            End If

            ' Here the value is trimmed only for the blank test. The stored text keeps its spaces
            ' and is cut at 255 characters, so a 300-character value keeps its first 255.
            If Not String.IsNullOrWhiteSpace((Item.DescricaoFundamentoLegal).Trim()) Then
                If Item.DescricaoFundamentoLegal.Length > 255 Then
                    dadoLayout.descricaoFundamentoLegal = Item.DescricaoFundamentoLegal.Substring(0, 255)
                Else
                    dadoLayout.descricaoFundamentoLegal = Item.DescricaoFundamentoLegal
                End If
            Else
                dadoLayout.descricaoFundamentoLegal = Nothing
            End If

            ' The registration number, work-card number and work-card series are only trimmed,
            ' never cut to a length.
            If Not String.IsNullOrWhiteSpace(Item.NumeroMatricula) Then
                dadoLayout.numeroMatricula = Item.NumeroMatricula.Trim()
            Else
                dadoLayout.numeroMatricula = Nothing
            End If

            ' Zero or negative codes mean the value was not informed, and they are sent as
            ' Nothing.
            If Item.TipoQuadro > 0 Then
                dadoLayout.tipoQuadro = Item.TipoQuadro.ToString
            Else
                dadoLayout.tipoQuadro = Nothing
            End If

            ' The cargo code comes from CodigoCargoFuncionario and follows the same
            ' positive-or-Nothing rule.
            If Item.CodigoCargoFuncionario > 0 Then
                dadoLayout.codigoCargo = Item.CodigoCargoFuncionario.ToString
            Else
                dadoLayout.codigoCargo = Nothing
            End If

            If Item.DataInicioVigenciaCargo > Nothing Then
                dadoLayout.dataInicioVigenciaCargo = Item.DataInicioVigenciaCargo.ToString("yyyy-MM-dd")
            Else
                dadoLayout.dataInicioVigenciaCargo = Nothing
            End If

            If Not String.IsNullOrWhiteSpace(Item.DescricaoLotacao) Then
                ' The value is trimmed before the length test, so surrounding spaces never count
                ' toward the 100-character limit.
                If (Item.DescricaoLotacao.Trim()).Length > 100 Then
                    dadoLayout.descricaoLotacao = Item.DescricaoLotacao.Trim().Substring(0, 100)
                Else
                    dadoLayout.descricaoLotacao = Item.DescricaoLotacao.Trim()
                End If
            Else
                dadoLayout.descricaoLotacao = Nothing
            End If

            If Not String.IsNullOrWhiteSpace(Item.NumeroCarteiraTrabalho) Then
                dadoLayout.numeroCarteiraTrabalho = Item.NumeroCarteiraTrabalho.Trim()
            Else
                dadoLayout.numeroCarteiraTrabalho = Nothing
            End If

            If Not String.IsNullOrWhiteSpace(Item.SerieCarteiraTrabalho) Then
                dadoLayout.serieCarteiraTrabalho = Item.SerieCarteiraTrabalho.Trim()
            Else
                dadoLayout.serieCarteiraTrabalho = Nothing
            End If

            ' The edital number is the trimmed number/year text plus a suffix taken from the
            ' contest type: type 0 adds "C" and any other value adds "P". For example, "0012023"
            ' with type 0 becomes "0012023C".
            If Not String.IsNullOrWhiteSpace(Item.cdnroAno) Then
                dadoLayout.numeroEdital = Item.cdnroAno.Trim()
                If Item.cdTipoConcurso = 0 Then
                    dadoLayout.numeroEdital += "C"
                Else
                    dadoLayout.numeroEdital += "P"
                End If
            Else
                dadoLayout.numeroEdital = Nothing
            End If

            If Not String.IsNullOrWhiteSpace(Item.NumeroInscricaoAprovado) Then
                dadoLayout.numeroInscricaoAprovado = Item.NumeroInscricaoAprovado.Trim()
            Else
                dadoLayout.numeroInscricaoAprovado = Nothing
            End If

            ' The value is rounded to two decimals with Math.Round's default midpoint rule, which
            ' rounds to even. Unlike the other numeric fields, a zero or negative value is sent as
            ' 0.0 rather than Nothing.
            If Item.ValorVencimento > 0 Then
                dadoLayout.valorVencimento = Math.Round(Item.ValorVencimento, 2)
            Else
                dadoLayout.valorVencimento = 0.0
            End If

            If Item.TipoAto > 0 Then
                ' The "00" format pads to two digits, so 5 becomes "05" and 12 stays "12".
                dadoLayout.tipoAto = Item.TipoAto.ToString("00")
            Else
                dadoLayout.tipoAto = Nothing
            End If

            If Item.DataAto > Nothing Then
                dadoLayout.dataAto = Item.DataAto.ToString("yyyy-MM-dd")
            Else
                dadoLayout.dataAto = Nothing
            End If

            If Not String.IsNullOrWhiteSpace(Item.DescricaoHabilitacaoEscolaridade) Then

                If (Item.DescricaoHabilitacaoEscolaridade.Trim()).Length > 100 Then
                    dadoLayout.descricaoHabilitacaoEscolaridade = Item.DescricaoHabilitacaoEscolaridade.Trim().Substring(0, 100)
                Else
                    dadoLayout.descricaoHabilitacaoEscolaridade = Item.DescricaoHabilitacaoEscolaridade.Trim()
                End If
            Else
                dadoLayout.descricaoHabilitacaoEscolaridade = Nothing
            End If

            If Item.DataLaudoSaude > Nothing Then
                dadoLayout.dataLaudoSaude = Item.DataLaudoSaude.ToString("yyyy-MM-dd")
            Else
                dadoLayout.dataLaudoSaude = Nothing
            End If

            ' True maps to "S" and any other value to "N"; the flag fields below use the same
            ' mapping.
            If Item.IndicativoAptidao = True Then
                dadoLayout.indicativoAptidao = "S"
            Else
                dadoLayout.indicativoAptidao = "N"
            End If

            If Item.IndicativoAcumulacaoCargo = True Then
                dadoLayout.indicativoAcumulacaoCargo = "S"
            Else
                dadoLayout.indicativoAcumulacaoCargo = "N"
            End If

            If Not String.IsNullOrWhiteSpace(Item.NomeCargoAcumulado) Then

                If (Item.NomeCargoAcumulado.Trim()).Length > 100 Then
                    dadoLayout.nomeCargoAcumulado = Item.NomeCargoAcumulado.Trim().Substring(0, 100)
                Else
                    dadoLayout.nomeCargoAcumulado = Item.NomeCargoAcumulado.Trim()
                End If
            Else
                dadoLayout.nomeCargoAcumulado = Nothing
            End If

            ' The sphere code is trimmed but not length-checked.
            If Not String.IsNullOrWhiteSpace(Item.CodigoEsferaCargoAcumulado) Then
                dadoLayout.codigoEsferaCargoAcumulado = Item.CodigoEsferaCargoAcumulado.Trim()
            Else
                dadoLayout.codigoEsferaCargoAcumulado = Nothing
            End If

            If Not String.IsNullOrWhiteSpace(Item.DescricaoCargaHoraria) Then

                ' The workload description is limited to 20 characters after trimming.
                If (Item.DescricaoCargaHoraria.Trim()).Length > 20 Then
                    dadoLayout.descricaoCargaHoraria = Item.DescricaoCargaHoraria.Trim().Substring(0, 20)
                Else
                    dadoLayout.descricaoCargaHoraria = Item.DescricaoCargaHoraria.Trim()
                End If
            Else
                dadoLayout.descricaoCargaHoraria = Nothing
            End If

            If Item.QuantidadeCargaHoraria > 0 Then
                ' ToString without a culture uses the current culture, so the decimal separator
                ' depends on the machine's settings. For example, 40.256 is rounded to 40.26
                ' before conversion.
                dadoLayout.quantidadeCargaHoraria = Math.Round(Item.QuantidadeCargaHoraria, 2).ToString()
            Else
                dadoLayout.quantidadeCargaHoraria = Nothing
            End If

            If Item.IndicativoQuitacaoEleitoral = True Then
                dadoLayout.indicativoQuitacaoEleitoral = "S"
            Else
                dadoLayout.indicativoQuitacaoEleitoral = "N"
            End If

            If Item.DataDeclaracaoBens > Nothing Then
                dadoLayout.dataDeclaracaoBens = Item.DataDeclaracaoBens.ToString("yyyy-MM-dd")
            Else
                dadoLayout.dataDeclaracaoBens = Nothing
            End If

            If Item.IndicativoParecerCIFavoravel = True Then
                dadoLayout.indicativoParecerCIFavoravel = "S"
            Else
                dadoLayout.indicativoParecerCIFavoravel = "N"
            End If

            Return dadoLayout
        End Function

    End Class
End Namespace
