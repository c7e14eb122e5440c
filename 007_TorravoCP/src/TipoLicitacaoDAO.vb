' Seeds the PPATipoLicitacao table with bidding types that depend on the municipality's state and
' the fiscal exercise. InsereTodosTiposLicitacao is the entry point: for RS from 2018 it writes
' the RS list, and for SP from 2022 it adds one extra type. Every row goes through GravaLicitacao,
' an update-or-insert keyed on type code plus validity date, so repeated runs target the same key
' pairs. The first failed write stops the remaining ones and returns False, and rows already
' written stay in place.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class TipoLicitacaoDAO

    'Inclui novo tipo de licitação Resolução Nº 446/2017  do Estado do RS
    'Cada UF poderá ter sua própria lista de tipos de licitação
    Private Function funInsereTodosTiposLicitacao_RS() As Boolean
        ' Arguments are type code, display order, description, creation year, validity start and
        ' situation 0. Each failure returns False at once, skipping every later type.
        If Not GravaLicitacao(14, 5, "Chamamento Público", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(22, 6, "Chamamento Público Credenciado", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(23, 7, "Chamada Pública-PNAE", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        ' Type 15 is dated 2019, while its neighbours are dated 2018. The display order still
        ' follows the call sequence, 8 after 7.
        If Not GravaLicitacao(15, 8, "Registro de Preço de Outro Órgão", 2019, CDate("01/01/2019"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If

        ' Type codes and display positions are independent, so code 5 is shown at position 9.
        If Not GravaLicitacao(5, 9, "Concorrência", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(6, 10, "Tomada de Preços", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(7, 11, "Convite", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(8, 12, "Concurso", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(9, 13, "Pregão Presencial", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(16, 14, "Pregão Eletrônico", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If

        If Not GravaLicitacao(10, 15, "Registro de Preço/Concorrência", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(11, 16, "Registro de Preço/Pregão Presencial", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(17, 17, "Registro de Preço/Pregão Eletrônico", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If

        If Not GravaLicitacao(12, 18, "Leilão", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If

        If Not GravaLicitacao(13, 19, "RDC (Lei nº 12.462) - Presencial", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If
        If Not GravaLicitacao(24, 20, "RDC (Lei nº 12.462) - Eletrônico", 2018, CDate("01/01/2018"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If

        ' These two types are the remaining 2019 entries, with codes 25 and 26 at positions 21 and
        ' 22.
        If Not GravaLicitacao(25, 21, "Regras Internacionais", 2019, CDate("01/01/2019"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If

        If Not GravaLicitacao(26, 22, "Processo de Dispensa Eletrônica", 2019, CDate("01/01/2019"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function
        End If

        ' The four Lei 14.133 types take codes 27 to 30 and positions 23 to 26, all valid from
        ' 2021.
        If Not GravaLicitacao(27, 23, "Concorrência Lei 14.133 Presencial", 2021, CDate("01/01/2021"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function

        End If

        If Not GravaLicitacao(28, 24, "Concorrência Lei 14.133 Eletrônica", 2021, CDate("01/01/2021"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function

        End If
        If Not GravaLicitacao(29, 25, "Pregão Lei 14.133 Presencial", 2021, CDate("01/01/2021"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function

        End If
        If Not GravaLicitacao(30, 26, "Pregão Lei 14.133 Eletrônico", 2021, CDate("01/01/2021"), 0) Then
            funInsereTodosTiposLicitacao_RS = False
            Exit Function

        End If

        ' Reached only after all 22 writes in this list succeed.
        funInsereTodosTiposLicitacao_RS = True

    End Function

    Private Function funInsereTipoLicitacao_Dialogo_Competitivo_SP() As Boolean
        ' Code 31 uses display position 18, which the RS list gives to Leilão.
        ' InsereTodosTiposLicitacao writes at most one of the two lists for a given municipality,
        ' because a single glbUFPrefeitura value cannot equal both RS and SP.
        If Not GravaLicitacao(31, 18, "Diálogo Competitivo", 2022, CDate("01/01/2022"), 0) Then
            funInsereTipoLicitacao_Dialogo_Competitivo_SP = False
            Exit Function
        End If

        funInsereTipoLicitacao_Dialogo_Competitivo_SP = True

    End Function

    ''' <summary>
    ''' Writes one row and returns exactly the result of the container's Executar. Short arguments
    ''' are widened into Integer fields.
    ''' </summary>
    Private Function GravaLicitacao(ByVal parcdTipoLicitacao As Short, ByVal parcdOrdemRegistros As Short, _
                                    ByVal pardsTipoLicitacao As String, ByVal pardtAnoCriacao As Short, _
                                    ByVal parDtVigencia As Date, ByVal paridSituacao As Short) As Boolean
        Dim objContainer As clsContainerDB
        objContainer = New clsContainerDB
        objContainer.Inicializar("PPATipoLicitacao", enuBancoFinanceira.enuPA, TipoParametro.ODBC)
        objContainer.Servico = enumContainerDBServico.enuUpdateInsert
        ' The comma-separated list gives a two-field key: the same type code with a different
        ' validity date is a different key pair.
        objContainer.CamposChave = "cdTipoLicitacao,dtVigencia"

        objContainer.Data.FieldByName("cdTipoLicitacao").AsInteger = parcdTipoLicitacao
        objContainer.Data.FieldByName("cdTipoLicitacaoOrdem").AsInteger = parcdOrdemRegistros
        objContainer.Data.FieldByName("dsTipoLicitacao").AsString = pardsTipoLicitacao
        objContainer.Data.FieldByName("dtAnoCriacao").AsInteger = pardtAnoCriacao
        objContainer.Data.FieldByName("dtVigencia").AsDate = parDtVigencia
        objContainer.Data.FieldByName("idSituacao").AsInteger = paridSituacao

        If Not objContainer.Executar Then
            GravaLicitacao = False
            Exit Function
        End If

        GravaLicitacao = True

    End Function


    ''' <summary>
    ''' The two state checks are independent, and a municipality in any other state, or an earlier
    ''' exercise, gets True without writing anything. For example, RS with exercise 2017 writes
    ''' nothing, while RS with exercise 2018 writes the 22 RS types.
    ''' </summary>
    Public Function InsereTodosTiposLicitacao() As Boolean
        If glbExercicio >= 2018 AndAlso glbUFPrefeitura = "RS" Then
            If funInsereTodosTiposLicitacao_RS() = False Then
                InsereTodosTiposLicitacao = False
                Exit Function
            End If
        End If

        'Diálogo Competitivo
        If glbExercicio >= 2022 AndAlso glbUFPrefeitura = "SP" Then
            If funInsereTipoLicitacao_Dialogo_Competitivo_SP() = False Then
                InsereTodosTiposLicitacao = False
                Exit Function
            End If
        End If

        InsereTodosTiposLicitacao = True
    End Function

End Class
