''' <summary>
''' Validates a list of cargo/função update records and returns one Critica per problem found, each
''' built by ObterCritica with the file name "atualizacaoCargo". Every record runs through all
''' checks independently, so one record can produce several messages, and an empty input list gives
''' an empty result. Several rules depend on TipoAtualizacao: 1 makes the name, cargo type and
''' acumulação type mandatory, 1 or 2 require the carga horária fields, and 3 requires an end date.
''' For other update types the type fields are checked only when a positive value is present. Most
''' messages identify the record by CodigoCargoFuncao.
''' </summary>
Public Class AtualizacaoCargoFuncaoCritica

    ''' <summary>
    ''' Checks are not short-circuited between fields, so the result lists every failing rule in
    ''' record order and then in the order the checks appear below.
    ''' </summary>
    Public Shared Function ObterCriticas(pList As List(Of AtualizacaoCargoFuncao)) As List(Of Critica.Critica)

        ' Accepted TipoCargoFuncao codes; whether a value outside this set is reported as "not
        ' filled" or "invalid" depends on TipoAtualizacao.
        Dim lTiposCargo = {1, 2, 3, 4, 9}
        ' Accepted TipoAtualizacao codes; 0 or a negative value gives the "not filled" message,
        ' and any other value outside the set, such as 5, gives "invalid".
        Dim lTiposAtualizacao = {1, 2, 3, 99}
        Dim lTiposCargoAcumulacao = {1, 2, 99}

        Dim lstRetorno As New List(Of Critica.Critica)

        For Each atualizacaoCargoFuncao As AtualizacaoCargoFuncao In pList

            '***************************************************** CRITICAS******************************************************************
            'todos os campos são obrigatórios:
            'tipo de atualizaçao
            'tipo de Quadro
            'nome do cargo ou Função
            'cod do cargo ou Função
            'inicio de vigencia do cargo ou função

            'crítica: cargo sem ato legal
            If atualizacaoCargoFuncao.InCargoSemAtoLegal Then
                ' The flag is read as given; this method does not derive it from the legal text
                ' fields checked further down.
                lstRetorno.Add(ObterCritica(String.Format("Ato Legal não preenchido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

            End If

            'crítica: tipo de atualizacao
            If atualizacaoCargoFuncao.TipoAtualizacao <= 0 Then
                lstRetorno.Add(ObterCritica(String.Format("Tipo de Atualização não preenchido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

            ElseIf Not lTiposAtualizacao.Contains(atualizacaoCargoFuncao.TipoAtualizacao) Then
                lstRetorno.Add(ObterCritica(String.Format("Tipo de Atualização inválido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

            End If

            'crítica: tipo do texto jurídico
            If atualizacaoCargoFuncao.TipoTextoJuridico <= 0 Then
                ' The test is on TipoTextoJuridico, but the message names the record by
                ' CdTipoDocumentoLegal and the cargo code.
                lstRetorno.Add(ObterCritica(String.Format("Tipo do Texto Jurídico não preenchido para o texto jurídico {0} do cargo {1}.", atualizacaoCargoFuncao.CdTipoDocumentoLegal, atualizacaoCargoFuncao.CodigoCargoFuncao)))
            End If

            'crítica: número do texto jurídico
            If String.IsNullOrEmpty(atualizacaoCargoFuncao.NumeroTextoJuridico) Then
                ' A null or empty number is "not filled"; anything longer than 16 characters is
                ' "invalid", so 16 is the largest accepted length.
                lstRetorno.Add(ObterCritica(String.Format("Número do Texto Jurídico não preenchido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))
            ElseIf atualizacaoCargoFuncao.NumeroTextoJuridico.Length > 16 Then
                lstRetorno.Add(ObterCritica(String.Format("Número do Texto Jurídico inválido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))
            End If


            ' Tipo de QUadro
            If atualizacaoCargoFuncao.TipoQuadro <= 0 Or atualizacaoCargoFuncao.TipoQuadro > 3 Then
                ' Only 1, 2 and 3 pass; 0, negatives and 4 or more all get the same message.
                lstRetorno.Add(ObterCritica(String.Format("Tipo de Quadro inválido para o cargo {0}. ", atualizacaoCargoFuncao.CodigoCargoFuncao)))
            End If
            'crítica: cod do cargo ou função
            If String.IsNullOrEmpty(atualizacaoCargoFuncao.CodigoCargoFuncao) Then
                ' With no code there is nothing to name, so these two messages omit the cargo; the
                ' limit is 16 characters, as for the legal text number.
                lstRetorno.Add(ObterCritica("Código do Cargo ou Função não preenchido."))
            ElseIf atualizacaoCargoFuncao.CodigoCargoFuncao.Length > 16 Then
                lstRetorno.Add(ObterCritica("Código do Cargo ou Função inválido."))
            End If

            'crítica: data de Inicio de Vigencia do cargo ou função
            If atualizacaoCargoFuncao.DataInicioVigenciaCargoFuncao = Nothing Or atualizacaoCargoFuncao.DataInicioVigenciaCargoFuncao = #12:00:00 AM# Then
                ' Either comparison catches an unset start date, and the message is added once per
                ' record even when both are true.
                lstRetorno.Add(ObterCritica(String.Format("Data de Início de Vigência do Cargo ou Função não preenchida para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

            End If

            'crítica: nome do cargo ou função
            If atualizacaoCargoFuncao.TipoAtualizacao = 1 Then
                ' The name is mandatory only for TipoAtualizacao 1; the length limit below applies
                ' to every update type.
                If String.IsNullOrEmpty(atualizacaoCargoFuncao.NomeCargoFuncao) Or atualizacaoCargoFuncao.NomeCargoFuncao = "" Then
                    lstRetorno.Add(ObterCritica(String.Format("Nome do Cargo ou Função não preenchido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

                End If
            End If

            If Not String.IsNullOrEmpty(atualizacaoCargoFuncao.NomeCargoFuncao) Then
                ' Names longer than 100 characters are rejected whatever the update type.
                If atualizacaoCargoFuncao.NomeCargoFuncao.Length > 100 Then
                    lstRetorno.Add(ObterCritica(String.Format("Nome do Cargo ou Função inválido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))
                End If
            End If



            'PG-7320 validação data fim vigência 
            'crítica: data de fim de Vigencia do cargo ou função
            If atualizacaoCargoFuncao.TipoAtualizacao = 3 Then
                ' The end date is required only when TipoAtualizacao is 3; for other types it is
                ' not checked at all.
                If Not IsDate(atualizacaoCargoFuncao.DataFimVigenciaCargoFuncao) Or atualizacaoCargoFuncao.DataFimVigenciaCargoFuncao = Nothing Or atualizacaoCargoFuncao.DataFimVigenciaCargoFuncao = #12:00:00 AM# Then
                    lstRetorno.Add(ObterCritica(String.Format("Data do Fim da Vigência do Cargo ou Função não preenchida para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

                End If
            End If



            'crítica: tipo de cargo
            If atualizacaoCargoFuncao.TipoAtualizacao = 1 Then
                ' For type 1 the value must be in lTiposCargo, so both 0 and an unknown code like
                ' 5 get the "not filled" message; for other types 0 is accepted and only a
                ' positive code outside the set, such as 5, gets the "invalid" message.
                If Not lTiposCargo.Contains(atualizacaoCargoFuncao.TipoCargoFuncao) Then
                    lstRetorno.Add(ObterCritica(String.Format("Tipo de Cargo ou Função não preenchido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

                End If

            ElseIf atualizacaoCargoFuncao.TipoCargoFuncao > 0 And Not lTiposCargo.Contains(atualizacaoCargoFuncao.TipoCargoFuncao) Then
                'crítica: tipo de cargo 
                lstRetorno.Add(ObterCritica(String.Format("Tipo de Cargo ou Função inválido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

            End If


            'crítica: descrição da carga horária
            If atualizacaoCargoFuncao.TipoAtualizacao = 1 Or atualizacaoCargoFuncao.TipoAtualizacao = 2 Then
                ' The description is mandatory for update types 1 and 2; the 20-character limit
                ' below applies to all types.
                If String.IsNullOrEmpty(atualizacaoCargoFuncao.DescricaoCargaHoraria) Then
                    lstRetorno.Add(ObterCritica(String.Format("Descrição da Carga Horária não preenchida para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

                End If
            End If

            If Not String.IsNullOrEmpty(atualizacaoCargoFuncao.DescricaoCargaHoraria) Then
                If atualizacaoCargoFuncao.DescricaoCargaHoraria.Length > 20 Then
                    lstRetorno.Add(ObterCritica(String.Format("Descrição da Carga Horária inválida para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))
                End If
            End If

            'crítica: quantidade da carga horária diferente de zero
            If atualizacaoCargoFuncao.TipoAtualizacao = 1 Or atualizacaoCargoFuncao.TipoAtualizacao = 2 Then
                ' The quantity must be positive for types 1 and 2; for other types it is not
                ' validated.
                If atualizacaoCargoFuncao.QuantidadeCargaHoraria <= 0 Then
                    lstRetorno.Add(ObterCritica(String.Format("Quantidade da Carga Horária não preenchida para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

                End If
            End If

            'crítica: tipo de cargo para fins de acumulação
            If atualizacaoCargoFuncao.TipoAtualizacao = 1 Then
                ' Same pattern as the cargo type: for type 1 the value must be 1, 2 or 99, so 0
                ' fails; for other types only a positive value outside that set is reported. Both
                ' branches use the same message.
                If Not lTiposCargoAcumulacao.Contains(atualizacaoCargoFuncao.TipoCargoFinsAcumulacao) Then
                    lstRetorno.Add(ObterCritica(String.Format("Tipo de Cargo para Fins de Acumulação inválido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))
                End If

            ElseIf atualizacaoCargoFuncao.TipoCargoFinsAcumulacao > 0 And Not lTiposCargoAcumulacao.Contains(atualizacaoCargoFuncao.TipoCargoFinsAcumulacao) Then
                lstRetorno.Add(ObterCritica(String.Format("Tipo de Cargo para Fins de Acumulação inválido para o cargo {0}.", atualizacaoCargoFuncao.CodigoCargoFuncao)))

            End If


        Next

        Return lstRetorno

    End Function

    ''' <summary>
    ''' Every Critica from this class gets Arquivo "atualizacaoCargo", so callers can tell which
    ''' file each message refers to.
    ''' </summary>
    Private Shared Function ObterCritica(msg As String) As Critica.Critica
        Dim novaCritica As New Critica.Critica()
        novaCritica.Arquivo = "atualizacaoCargo"
        novaCritica.Mensagem = msg
        Return novaCritica
    End Function


End Class
