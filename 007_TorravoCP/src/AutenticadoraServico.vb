' Checks the treasury parameter that switches authentication on or off, authenticates an
' accounting entry's debit/credit pairs against the sequence numbers generated for it, and totals
' a day's authentication movements per operation code. ImprimirAutenticacaoDocumento calls
' AutenticarDocumento. AutenticarDocumento asks UsarAutenticacao whether authentication applies,
' then passes each validated account pair to funAutenticaDocumentos. CalculaTotaisAutenticacao
' runs on its own: it reads MovimentoAutenticacao joined to Movimento and returns a container of
' running totals. The methods keep no instance state and depend on module-level globals such as
' SISTEMA_ENTRADA, glbTipoInstituicao and the movement database settings.
Imports SULibrary.Aplicacao.clsGenerica
Imports SULibrary.Dados.Componentes.Funcoes
Imports GARMETIX.Financeira.Dados.Componentes
Imports SULibrary
Imports VBLibrary

Public Class AutenticadoraServico

    ''' <summary>
    ''' Returns True when the parameter was read, or when no read was needed, and False with
    ''' parMensagem set when an exception occurs. parUsaAutenticacao is written only when
    ''' SISTEMA_ENTRADA is "STcetil" and the parameter container has a row. Otherwise it keeps the
    ''' value the caller passed in, so that initial value decides the outcome.
    ''' </summary>
    Public Function UsarAutenticacao(ByRef parUsaAutenticacao As Boolean, ByRef parMensagem As String) As Boolean

        Try

            If SISTEMA_ENTRADA = "STcetil" Then
                Dim objDAO As New ParametrosTesourariaDAO
                Dim objParam As New clsContainer
                objParam = objDAO.ObterParametro

                If Not objParam.EOF Then
                    ' Authentication is on when idAutenticacao is above 1, for example 2, and off
                    ' for 1 or less.
                    parUsaAutenticacao = objParam.FieldByName("idAutenticacao").Value > 1
                End If

                objParam = Nothing

            End If

            ' Reached only when nothing above threw, so the default False comes back only through
            ' the Catch path.
            UsarAutenticacao = True

        Catch ex As Exception
            parMensagem = "Ocorreu erro ao obter o parâmetro de autenticação."
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when authentication is enabled, at least one account pair passed
    ''' funValidaAutenticacao and every funAutenticaDocumentos call made succeeded. Every early exit
    ''' leaves the default False.
    ''' </summary>
    Private Function AutenticarDocumento(ByVal parObjLancamento As clsLancamentoContabil, ByVal parNrSequenciasGeradas As String) As Boolean

        Dim objContasContabeis As New clsContainer
        Dim objSequencias As New clsContainer
        Dim lcAchouAutenticacao As Boolean = False
        Dim lcMensagem As String = ""
        Dim lcUsaAutenticacao As Boolean

        ' Turns the semicolon-separated string into a one-field container and sorts it, so its
        ' rows can be consumed in step with the account pairs below.
        objSequencias.SplitS("Sequencia", ";", parNrSequenciasGeradas)
        objSequencias.OrderBy("Sequencia")
        objSequencias.MoveFirst()

        If Not UsarAutenticacao(lcUsaAutenticacao, lcMensagem) Then
            Exit Function
        End If

        ' A non-empty message also means the parameter read failed, so nothing is authenticated.
        If lcMensagem <> "" Then
            Exit Function
        End If

        ' Jumping to SAIDA skips the result assignment, so disabled authentication returns False.
        ' lcUsaAutenticacao starts False, so it stays off unless UsarAutenticacao set it.
        If Not lcUsaAutenticacao Then
            GoTo SAIDA
        End If

        ' If the debit/credit pairs can't be obtained, the method returns False without
        ' authenticating anything.
        If Not parObjLancamento.funRetornaDadosContabeis(objContasContabeis) Then
            Exit Function
        End If

        objContasContabeis.MoveFirst()

        Do While Not objContasContabeis.EOF

            ' A pair that fails validation (type 2, movement date) is skipped but still falls
            ' through to PROXIMASEQUENCIA, so it uses up its sequence numbers too.
            If Not funValidaAutenticacao(2, objContasContabeis.FieldByName("cdContaDebito").AsInteger, objContasContabeis.FieldByName("cdContaCredito").AsInteger, 0, parObjLancamento.Data.FieldByName("dtMovimento").AsDate) Then
                GoTo PROXIMASEQUENCIA
            End If

            lcAchouAutenticacao = True

            ' Type 6 is used when idEstorno is 1 (reversal) and 5 otherwise, and the current
            ' Sequencia row supplies the sequence number. A failed call jumps to SAIDA, which
            ' returns False even if earlier pairs were authenticated.
            If Not funAutenticaDocumentos(IIf((parObjLancamento.Data.FieldByName("idEstorno").AsInteger = 1), 6, 5), parObjLancamento.Data.FieldByName("dtMovimento").AsDate, objContasContabeis.FieldByName("cdContaDebito").AsInteger, objContasContabeis.FieldByName("cdContaCredito").AsInteger, parObjLancamento.Data.FieldByName("vlMovimento").AsCurrency, objSequencias.FieldByName("Sequencia").AsInteger, parObjLancamento.Data.FieldByName("cdUnidadeGestora").AsInteger, "000000", 9, "N", False) Then
                GoTo SAIDA
            End If

' Each account pair consumes two sequence numbers. With "10;11;12;13" the first pair authenticates
' with 10 and the second with 12. The EOF checks stop the pointer at the end when fewer numbers
' were supplied.
PROXIMASEQUENCIA:
            If Not objSequencias.EOF Then
                objSequencias.MoveNext()
            End If

            If Not objSequencias.EOF Then
                objSequencias.MoveNext()
            End If

            objContasContabeis.MoveNext()

        Loop

        AutenticarDocumento = lcAchouAutenticacao

SAIDA:
        ' Errors while releasing the containers are ignored so cleanup can't raise out of the
        ' method.
        On Error Resume Next

        'Destruindo objetos
        objContasContabeis = Nothing
        objSequencias = Nothing

    End Function

    ''' <summary>
    ''' Returns True in every case. Whether a document was actually authenticated is reported only
    ''' through parAutenticou.
    ''' </summary>
    Public Function ImprimirAutenticacaoDocumento(ByVal parLancamento As clsLancamentoContabil, ByVal parNrSequenciasGeradas As String, ByRef parAutenticou As Boolean) As Boolean

        parAutenticou = False

        If AutenticarDocumento(parLancamento, parNrSequenciasGeradas) Then
            parAutenticou = True
        End If

        ImprimirAutenticacaoDocumento = True

    End Function
    ''' <summary>
    ''' Builds one currency total per operation code for the given date, optionally restricted to
    ''' one user. Returns Nothing if either query can't be created.
    ''' </summary>
    Public Function CalculaTotaisAutenticacao(ByVal parPorUsuario As Boolean, ByVal parConsolidado As Boolean, ByVal parDtMovimento As Date, ByVal parcdUsuario As Integer) As clsContainer

        Dim objTotais As New clsContainer
        Dim objRecordset As DAORecordset
        Dim objRecordsetAux As DAORecordset
        Dim lcHistEstorno As Short
        Dim lcSql As String

        ' One field per dsTipoOperacao code handled in the Select below.
        objTotais.AddField("vlTotalRG")
        objTotais.AddField("vlTotalRE")
        objTotais.AddField("vlTotalCH")
        objTotais.AddField("vlTotalRQ")
        objTotais.AddField("vlTotalTR")
        objTotais.AddField("vlTotalPG")
        objTotais.AddField("vlTotalPE")
        objTotais.AddField("vlTotalDP")
        objTotais.AddField("vlTotalRP")
        objTotais.AddField("vlTotalTC")

        lcSql = " SELECT MovimentoAutenticacao.*, Movimento.nrSequenciaSistema, cdHistoricoSistema"
        lcSql = lcSql & "  FROM MovimentoAutenticacao, Movimento, UnidadeGestora"
        ' The date is embedded as a month/day/year literal between # delimiters.
        lcSql = lcSql & " WHERE MovimentoAutenticacao.dtMovimento = #" & Format6(parDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
        lcSql = lcSql & "   AND MovimentoAutenticacao.nrSequenciaMovimento = Movimento.nrSequencia"
        lcSql = lcSql & "   AND Movimento.cdUnidadeGestora = MovimentoAutenticacao.cdUnidadeGestora"
        lcSql = lcSql & "   AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"

        ' Without consolidation, only the given user's authentications are totalled.
        If Not parConsolidado Then
            lcSql = lcSql & " AND MovimentoAutenticacao.cdUsuario = " & parcdUsuario
        End If

        ' When glbTipoInstituicao is 1, only management units with idFormaContabilizacao 1 are
        ' included.
        If glbTipoInstituicao = 1 Then
            lcSql = lcSql & " AND UnidadeGestora.idFormaContabilizacao = 1"
        End If

        ' Adds the user's RP and RQ authentications that have no matching Movimento row, which the
        ' join above would drop. They carry 0 for nrSequenciaSistema and cdHistoricoSistema, so
        ' they skip the reversal lookup. This branch filters by parcdUsuario even when
        ' parConsolidado is True.
        If parPorUsuario Then
            lcSql = lcSql & " UNION ALL"
            lcSql = lcSql & " SELECT MovimentoAutenticacao.*, 0 as NrSequenciaSistema, 0 as cdHistoricoSistema"
            lcSql = lcSql & "   FROM MovimentoAutenticacao"
            lcSql = lcSql & "  WHERE cdUsuario = " & parcdUsuario & " AND dtMovimento = #" & Format6(parDtMovimento, "mm/dd/yyyy", 0, 0) & "#"
            lcSql = lcSql & "    AND (dsTipoOperacao = 'RP' OR dsTipoOperacao = 'RQ')"
            lcSql = lcSql & "    AND NOT EXISTS (SELECT cdUnidadeGestora"
            lcSql = lcSql & "                      FROM Movimento"
            lcSql = lcSql & "                     WHERE Movimento.cdUnidadeGestora = MovimentoAutenticacao.cdUnidadeGestora"
            lcSql = lcSql & "                       AND Movimento.nrSequencia = MovimentoAutenticacao.nrSequenciaMovimento)"
        End If

        ' On failure the method returns Nothing rather than an empty container.
        If Not supCreateRecordset(lcSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura_MoveFirst, glbPlataforma, objRecordset) Then
            Exit Function
        End If

        Do While Not objRecordset.EOF

            ' The reversal flag is reset for each row so one row's result can't leak into the
            ' next.
            lcHistEstorno = 0

            ' A row linked to a system movement, other than type 445, gets its reversal flag from
            ' funEhEstornoAutenticadora. The linked movement's own type may then override that
            ' flag.
            If objRecordset![nrSequenciaSistema].Value <> 0 And objRecordset![cdTipoMovimento].Value <> 445 Then
                lcHistEstorno = funEhEstornoAutenticadora(CShort(objRecordset![cdUnidadeGestora].Value), CInt(objRecordset![nrSequenciaMovimento].Value), CDec(objRecordset![vlMovimento].Value))

                lcSql = " SELECT cdTipoMovimento"
                lcSql = lcSql & "  FROM Movimento"
                lcSql = lcSql & " WHERE nrSequencia = " & objRecordset![nrSequenciaSistema].Value
                lcSql = lcSql & "   AND cdUnidadeGestora = " & objRecordset![cdUnidadeGestora].Value

                ' On failure the main recordset is closed before returning Nothing.
                If Not supCreateRecordset(lcSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura_MoveFirst, glbPlataforma, objRecordsetAux) Then
                    objRecordset.Close()
                    Exit Function
                End If

                If Not objRecordsetAux.EOF Then
                    ' Linked types 654 and 668 force the row to count as a reversal, and 659 and
                    ' 669 force it not to. Any other type keeps the funEhEstornoAutenticadora
                    ' result. True stored in this Short becomes -1, so Not lcHistEstorno gives 0
                    ' and the And tests below fail.
                    If objRecordsetAux![cdTipoMovimento].Value = 654 Or objRecordsetAux![cdTipoMovimento].Value = 668 Then
                        lcHistEstorno = True
                    ElseIf objRecordsetAux![cdTipoMovimento].Value = 659 Or objRecordsetAux![cdTipoMovimento].Value = 669 Then
                        lcHistEstorno = False
                    End If
                End If

                objRecordsetAux.Close()

            End If

            'Cada tipo movimento tem uma condição de somar ou subtrair para chegar ao valor do Dia.
            'Condição para Saldo da Conta
            If objRecordset![cdhistoricosistema].Value = 513 Then
                ' Rows with history 513 are never treated as reversals.
                lcHistEstorno = 0
            End If

            ' Each case adds the amount when the movement type is in its list and, where tested,
            ' the row is not a reversal, and subtracts it otherwise. Example: an RE row of type
            ' 453 for 100 adds 100 to vlTotalRE when lcHistEstorno is 0, and subtracts 100 when it
            ' is -1.
            Select Case objRecordset![dsTipoOperacao].Value

                Case "RG"
                    ' RG ignores the reversal flag: only types 472 and 464 add, and every other
                    ' type subtracts.
                    If objRecordset![cdTipoMovimento].Value = 472 Or _
                       objRecordset![cdTipoMovimento].Value = 464 Then
                        objTotais.FieldByName("vlTotalRG").AsCurrency = objTotais.FieldByName("vlTotalRG").AsCurrency + objRecordset![vlMovimento].Value
                    Else
                        objTotais.FieldByName("vlTotalRG").AsCurrency = objTotais.FieldByName("vlTotalRG").AsCurrency - objRecordset![vlMovimento].Value
                    End If

                Case "RE"
                    If (objRecordset![cdTipoMovimento].Value = 445 Or _
                    objRecordset![cdTipoMovimento].Value = 453 Or _
                    objRecordset![cdTipoMovimento].Value = 464 Or _
                    objRecordset![cdTipoMovimento].Value = 465) And Not lcHistEstorno Then
                        objTotais.FieldByName("vlTotalRE").AsCurrency = objTotais.FieldByName("vlTotalRE").AsCurrency + objRecordset![vlMovimento].Value
                    Else
                        objTotais.FieldByName("vlTotalRE").AsCurrency = objTotais.FieldByName("vlTotalRE").AsCurrency - objRecordset![vlMovimento].Value
                    End If

                Case "CH"
                    If (objRecordset![cdTipoMovimento].Value = 445 _
                        Or objRecordset![cdTipoMovimento].Value = 448 _
                        Or objRecordset![cdTipoMovimento].Value = 453 _
                        Or objRecordset![cdTipoMovimento].Value = 530 _
                        Or objRecordset![cdTipoMovimento].Value = 536 _
                        Or objRecordset![cdTipoMovimento].Value = 543 _
                        Or objRecordset![cdTipoMovimento].Value = 464 _
                        Or objRecordset![cdTipoMovimento].Value = 465 _
                        Or objRecordset![cdTipoMovimento].Value = 474 _
                        Or objRecordset![cdTipoMovimento].Value = 837) And Not lcHistEstorno Then
                        objTotais.FieldByName("vlTotalCH").AsCurrency = objTotais.FieldByName("vlTotalCH").AsCurrency + objRecordset![vlMovimento].Value
                    Else
                        objTotais.FieldByName("vlTotalCH").AsCurrency = objTotais.FieldByName("vlTotalCH").AsCurrency - objRecordset![vlMovimento].Value
                    End If

                ' RQ amounts always add, with no type or reversal test.
                Case "RQ"
                    objTotais.FieldByName("vlTotalRQ").AsCurrency = objTotais.FieldByName("vlTotalRQ").AsCurrency + objRecordset![vlMovimento].Value

                Case "TR"
                    If objRecordset![cdTipoMovimento].Value = 464 And Not lcHistEstorno Then
                        objTotais.FieldByName("vlTotalTR").AsCurrency = objTotais.FieldByName("vlTotalTR").AsCurrency + objRecordset![vlMovimento].Value
                    Else
                        objTotais.FieldByName("vlTotalTR").AsCurrency = objTotais.FieldByName("vlTotalTR").AsCurrency - objRecordset![vlMovimento].Value
                    End If

                ' PG tests only the type list, not the reversal flag.
                Case "PG"
                    If (objRecordset![cdTipoMovimento].Value = 445 _
                        Or objRecordset![cdTipoMovimento].Value = 448 _
                        Or objRecordset![cdTipoMovimento].Value = 453 _
                        Or objRecordset![cdTipoMovimento].Value = 530 _
                        Or objRecordset![cdTipoMovimento].Value = 536 _
                        Or objRecordset![cdTipoMovimento].Value = 543 _
                        Or objRecordset![cdTipoMovimento].Value = 837) Then
                        objTotais.FieldByName("vlTotalPG").AsCurrency = objTotais.FieldByName("vlTotalPG").AsCurrency + objRecordset![vlMovimento].Value
                    Else
                        objTotais.FieldByName("vlTotalPG").AsCurrency = objTotais.FieldByName("vlTotalPG").AsCurrency - objRecordset![vlMovimento].Value
                    End If

                Case "PE"
                    If (objRecordset![cdTipoMovimento].Value = 453 _
                        Or objRecordset![cdTipoMovimento].Value = 464 _
                        Or objRecordset![cdTipoMovimento].Value = 465 _
                        Or objRecordset![cdTipoMovimento].Value = 472 _
                        Or objRecordset![cdTipoMovimento].Value = 474 _
                        Or objRecordset![cdTipoMovimento].Value = 837) And Not lcHistEstorno Then
                        objTotais.FieldByName("vlTotalPE").AsCurrency = objTotais.FieldByName("vlTotalPE").AsCurrency + objRecordset![vlMovimento].Value
                    Else
                        objTotais.FieldByName("vlTotalPE").AsCurrency = objTotais.FieldByName("vlTotalPE").AsCurrency - objRecordset![vlMovimento].Value
                    End If

                ' Type 465 adds here only when idBaixaTributoAR is "N". Otherwise it subtracts,
                ' like any unlisted type.
                Case "DP"
                    If (objRecordset![cdTipoMovimento].Value = 464 Or _
                    objRecordset![cdTipoMovimento].Value = 472 Or _
                    (objRecordset![cdTipoMovimento].Value = 465 And objRecordset![idBaixaTributoAR].Value = "N")) And Not lcHistEstorno Then
                        objTotais.FieldByName("vlTotalDP").AsCurrency = objTotais.FieldByName("vlTotalDP").AsCurrency + objRecordset![vlMovimento].Value
                    Else
                        objTotais.FieldByName("vlTotalDP").AsCurrency = objTotais.FieldByName("vlTotalDP").AsCurrency - objRecordset![vlMovimento].Value
                    End If

                Case "RP"
                    ' RP amounts always add, like RQ.
                    objTotais.FieldByName("vlTotalRP").AsCurrency = objTotais.FieldByName("vlTotalRP").AsCurrency + objRecordset![vlMovimento].Value

                Case "TC"
                    If objRecordset![cdTipoMovimento].Value = 465 And Not lcHistEstorno Then
                        objTotais.FieldByName("vlTotalTC").AsCurrency = objTotais.FieldByName("vlTotalTC").AsCurrency + objRecordset![vlMovimento].Value
                    Else
                        objTotais.FieldByName("vlTotalTC").AsCurrency = objTotais.FieldByName("vlTotalTC").AsCurrency - objRecordset![vlMovimento].Value
                    End If

                Case Else
                    ' Any other operation code leaves every total unchanged.
                    objTotais.FieldByName("vlTotalDP").AsCurrency = objTotais.FieldByName("vlTotalDP").AsCurrency
            End Select

            'Avançando o recordset
            objRecordset.MoveNext()

        Loop

        'Fechando os recordsets:
        objRecordset.Close()

        'Retornando o container:
        CalculaTotaisAutenticacao = objTotais

    End Function

End Class
