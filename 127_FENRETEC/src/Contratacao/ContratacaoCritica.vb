' Checks contratação records against field rules and turns every rule violation into a Critica
' message. ObterCriticas tests each record against a fixed sequence of independent rules. A failed
' rule never stops the later ones, so one record can produce many messages and a record that
' passes every rule produces none. Each message goes through ObterCritica, which tags it with the
' file name and the record's matrícula and contract sequence.
Imports Torravo.AdmDados.Common
Imports FENRETEC.Critica
Imports FENRETEC.Contratacao

Namespace Contratacao
Public Class ContratacaoCritica
    ''' <summary>
    ''' An empty list returns an empty list. Messages follow record order, and within a record the
    ''' order of the rules below.
    ''' </summary>
    Public Shared Function ObterCriticas(pList As List(Of Contratacao)) As List(Of FENRETEC.Critica.Critica)
        Dim retorno As New List(Of FENRETEC.Critica.Critica)

        For Each item In pList
            If String.IsNullOrWhiteSpace(item.NumeroAto) Then
                retorno.Add(ObterCritica("'Número do Ato' é um campo obrigatório e está vazio.", item.CdMatricula, item.SqContrato))
            ElseIf item.NumeroAto.Length > 16 Then
                retorno.Add(ObterCritica("'Número do Ato' informado deve possuir no máximo 16 caracteres.", item.CdMatricula, item.SqContrato))
            End If

            ' A Date left unset holds Date.MinValue, which is what CDate(Nothing) returns. This
            ' check and the other date checks treat that value as not informed.
            If item.DataInicioVigenciaAto <= CDate(Nothing) Then
                retorno.Add(ObterCritica("'Data de Início da Vigência do Ato' é obrigatória e não foi informada.", item.CdMatricula, item.SqContrato))
            End If

            If item.DataPublicacaoAto <= CDate(Nothing) Then
                retorno.Add(ObterCritica("'Data de Publicação do Ato' é obrigatória e não foi informada.", item.CdMatricula, item.SqContrato))
            End If

            If Not String.IsNullOrWhiteSpace(item.DescricaoFundamentoLegal) Then
                If item.DescricaoFundamentoLegal.Length > 255 Then
                    retorno.Add(ObterCritica("'Descrição do Fundamento Legal' informado deve possuir no máximo 255 caracteres.", item.CdMatricula, item.SqContrato))
                End If
            End If

            If String.IsNullOrWhiteSpace(item.NumeroMatricula) Then
                retorno.Add(ObterCritica("'Número da Matrícula' é um campo obrigatório e está vazio.", item.CdMatricula, item.SqContrato))
            ElseIf item.NumeroMatricula.Length > 16 Then
                retorno.Add(ObterCritica("'Número da Matrícula' informado deve possuir no máximo 16 caracteres.", item.CdMatricula, item.SqContrato))
            End If

            ' Only 1, 2 and 3 pass. The value is echoed in the message padded to two digits, so 4
            ' is shown as "04".
            If item.TipoQuadro <= 0 Or item.TipoQuadro > 3 Then
                retorno.Add(ObterCritica($"Foi informado {item.TipoQuadro.ToString("00")} para o 'Tipo de Quadro' Os valores aceitos são 01, 02 e 03.", item.CdMatricula, item.SqContrato))
            End If

            If item.CodigoCargoFuncionario <= 0 Then
                retorno.Add(ObterCritica("'Código do Cargo' é um campo obrigatório e está vazio.", item.CdMatricula, item.SqContrato))
            ElseIf item.CodigoCargoFuncionario > 9999999999999999 Then
                retorno.Add(ObterCritica("'Código do Cargo' informado deve possuir no máximo 16 caracteres.", item.CdMatricula, item.SqContrato))
            End If

            If item.DataInicioVigenciaCargo <= CDate(Nothing) Then
                retorno.Add(ObterCritica("'Data de Inicio de Vigência do Cargo' é um campo obrigatório e está vazio.", item.CdMatricula, item.SqContrato))
            End If

            If Not String.IsNullOrWhiteSpace(item.DescricaoLotacao) Then
                If item.DescricaoLotacao.Length > 100 Then
                    retorno.Add(ObterCritica("'Descrição da Lotação' informado deve possuir no máximo 100 caracteres.", item.CdMatricula, item.SqContrato))
                End If
            End If

            If Not String.IsNullOrWhiteSpace(item.NumeroCarteiraTrabalho) Then
                If item.NumeroCarteiraTrabalho.Length > 16 Then
                    retorno.Add(ObterCritica("'Número da Carteira de Trabalho' informado deve possuir no máximo 16 caracteres.", item.CdMatricula, item.SqContrato))
                End If
            End If

            If Not String.IsNullOrWhiteSpace(item.SerieCarteiraTrabalho) Then
                If item.SerieCarteiraTrabalho.Length > 6 Then
                    retorno.Add(ObterCritica("'Série da Carteira de Trabalho' informado deve possuir no máximo 6 caracteres.", item.CdMatricula, item.SqContrato))
                End If
            End If

            ' An approved candidate's inscription number requires the edital number. When neither
            ' is informed, no message is added.
            If Not String.IsNullOrWhiteSpace(item.NumeroInscricaoAprovado) And String.IsNullOrWhiteSpace(item.cdnroAno) Then
                retorno.Add(ObterCritica("Quando tem o Número da Inscrição do Aprovado informado, o 'Número do Edital' é obrigatório!",
                                         item.CdMatricula, item.SqContrato))
            End If


            ' Length is measured after trimming, and anything longer than 15 characters is
            ' reported.
            If Not String.IsNullOrWhiteSpace(item.cdnroAno) Then
                If item.cdnroAno.Trim.Length > 15 Then
                    retorno.Add(ObterCritica("'Número do Edital' informado deve possuir no máximo 16 caracteres.", item.CdMatricula, item.SqContrato))
                End If
            End If

            ' A TipoAto of zero or below fails here and also fails the 1-or-2 check further down,
            ' so it yields two messages.
            If item.TipoAto <= 0 Then
                retorno.Add(ObterCritica("'Tipo de Ato' é um campo obrigatório e está vazio.", item.CdMatricula, item.SqContrato))
            End If

            If item.DataAto <= CDate(Nothing) Then
                retorno.Add(ObterCritica("'Data do Ato' é um campo obrigatório e está vazio.", item.CdMatricula, item.SqContrato))
            End If

            ' Unlike the other optional text fields, this one is required. Empty or whitespace
            ' text adds one message, and non-empty text longer than 20 characters adds a different
            ' one.
            If Not String.IsNullOrWhiteSpace(item.DescricaoHabilitacaoEscolaridade) Then
                If item.DescricaoHabilitacaoEscolaridade.Length > 20 Then
                    retorno.Add(ObterCritica("'Descrição da Habilitação de Escolaridade' informado deve possuir no máximo 16 caracteres.", item.CdMatricula, item.SqContrato))
                End If
            Else
                retorno.Add(ObterCritica("'Descrição da Habilitação de Escolaridade' é um campo obrigatório e está vazio.", item.CdMatricula, item.SqContrato))
            End If

            ' The four cargo-accumulation fields are checked only when IndicativoAcumulacaoCargo
            ' is True, and each missing field adds its own message.
            If item.IndicativoAcumulacaoCargo Then
                If String.IsNullOrWhiteSpace(item.NomeCargoAcumulado) Then
                    retorno.Add(ObterCritica("'Nome do Cargo Acumulado' deve ser informado quando o contratado acumula cargo.", item.CdMatricula, item.SqContrato))
                End If
                If String.IsNullOrWhiteSpace(item.CodigoEsferaCargoAcumulado) Then
                    retorno.Add(ObterCritica("'Código da Esfera do Cargo Acumulado' deve ser informado quando houver acumulação de cargo.", item.CdMatricula, item.SqContrato))
                End If
                If String.IsNullOrWhiteSpace(item.DescricaoCargaHoraria) Then
                    retorno.Add(ObterCritica("'Descrição da Carga Horária do Cargo Acumulado' deve ser informado quando houver acumulação de cargo.", item.CdMatricula, item.SqContrato))
                End If
                If item.QuantidadeCargaHoraria <= 0 Then
                    retorno.Add(ObterCritica("'Quantidade da Carga Horária do Cargo Acumulado' deve ser informado quando houver acumulação de cargo.", item.CdMatricula, item.SqContrato))
                End If
            End If

            If item.DataDeclaracaoBens <= CDate(Nothing) Then
                retorno.Add(ObterCritica("'Data da Declaração de Bens' deve ser informada.", item.CdMatricula, item.SqContrato))
            End If

            ' Only 1 (Portaria) and 2 (Decreto) are accepted, so any other positive value also
            ' fails here.
            If item.TipoAto <> 1 And item.TipoAto <> 2 Then
                retorno.Add(ObterCritica("'O Tipo de Documento Legal' deve ser 1-Portaria ou 2-Decreto. " &
                    "Verifique a Parametrização de Tipo de Ato.", item.CdMatricula, item.SqContrato))
            End If

            ' Only natureza codes 5 and 8 are accepted.
            If item.CdNaturezaTextoJuridico <> 5 And item.CdNaturezaTextoJuridico <> 8 Then
                retorno.Add(ObterCritica("'A Natureza do Documento Legal' deve ser '05-Estatuto do servidor publico ou alterações' ou '08-Lei (ou Normativa para Consórcios) que instituiu o quadro de pessoal ou alterações'. " &
                    "Verifique a Parametrização de Natureza de Documento Legal.", item.CdMatricula, item.SqContrato))
            End If
        Next

        Return retorno
    End Function

    ''' <summary>
    ''' Appends the record keys to the message: cdMatricula 123 and sqContrato 1 turn msg into msg
    ''' &amp; " (Matrícula: 123-1)".
    ''' </summary>
    Private Shared Function ObterCritica(msg As String, cdMatricula As Integer, sqContrato As Integer) As FENRETEC.Critica.Critica
        Return New FENRETEC.Critica.Critica With {
            .Arquivo = "Contratação",
            .Mensagem = msg & $" (Matrícula: {cdMatricula}-{sqContrato})"
        }
    End Function
End Class
End Namespace
