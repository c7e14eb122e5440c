' Builds a LanContabilPadronizadoDTO for a lancamento at a date. It reads the version in force
' through the DAO and turns a missing row, or a row with idSituacao = 1, into a message. For each
' of the debit and credit type ids, it asks FactoryProcessoContabilizacao for the matching
' process, and that process resolves its account for the unidade gestora. Results come back
' through ByRef parameters, and parMensagem explains why the DTO may be absent or partial.
' OpcaoValidaCC_TCE separately checks whether the in-force version with idSituacao = 0 has option
' 9 or 10 configured.
Imports VBLibrary
Imports SULibrary
Public Class LanContabilPadronizadoService

    ''' <summary>
    ''' Returns True with a non-empty parMensagem when the row is missing, disabled, or a process
    ''' reports a message; parDadosLCP may then be unset or hold only the debit side. Returns False
    ''' when a process Obter returns False or an error is trapped.
    ''' </summary>
    Function Obter(parCdUnidadeGestora As Short,
                   paridLancamento As Integer,
                   parDtVigencia As Date,
                   ByRef parDadosLCP As LanContabilPadronizadoDTO,
                   ByRef parMensagem As String) As Boolean

        On Error GoTo TrataErro

        Dim lDAO As LanContabilPadronizadoDAO
        Dim lRstLCP As SULibrary.clsContainer

        Dim lFactory As FactoryProcessoContabilizacao
        Dim lProcessoContabil As ITipoContabilizacao
        Dim lConta As ContaContabilDTO

        parMensagem = ""
        lDAO = New LanContabilPadronizadoDAO
        lRstLCP = lDAO.Obter(paridLancamento, parDtVigencia)

        If lRstLCP.EOF Then
            parMensagem = "LCP: " & paridLancamento & " não encontrado."
        ElseIf lRstLCP.FieldByName("idSituacao").Value = 1 Then
            parMensagem = "LCP: " & paridLancamento & " esta desativado."
        Else
            parDadosLCP = New LanContabilPadronizadoDTO
            ' idLancamento is read through AsCurrency and converted to Double, then narrowed
            ' implicitly to the Integer field.
            parDadosLCP.idLancamento = CDbl(lRstLCP.FieldByName("idLancamento").AsCurrency)
            parDadosLCP.dtVigencia = lRstLCP.FieldByName("dtVigencia").AsDate
            parDadosLCP.dsLancamento = lRstLCP.FieldByName("dsLancamento").AsString
            parDadosLCP.idTipoCredito = lRstLCP.FieldByName("idTipoCredito").AsInteger
            parDadosLCP.idTipoDebio = lRstLCP.FieldByName("idTipoDebito").AsInteger

            'Obtem a conta de debito
            lFactory = New FactoryProcessoContabilizacao
            lProcessoContabil = lFactory.ObterProcesso(parDadosLCP.idTipoDebio)
            ' The process receives the raw debit account column and fills lConta; a False result
            ' ends Obter with False, keeping whatever message the process wrote.
            If lProcessoContabil.Obter(parCdUnidadeGestora, lRstLCP.FieldByName("TipoContabilizacaoDebito").Value, parDtVigencia, lConta, parMensagem) = False Then
                Exit Function
            End If
            ' A message without failure jumps to success, so the credit side is never resolved and
            ' Obter still returns True.
            If (parMensagem <> "") Then
                GoTo TrataSucesso
            End If
            lProcessoContabil.ContaContabil = lConta
            parDadosLCP.TipoContabilizacaoDebito = lProcessoContabil
            ' lConta is cleared so the credit lookup starts from Nothing rather than the debit
            ' account.
            lConta = Nothing
            lProcessoContabil = Nothing

            'Obtem a conta de credito
            lFactory = New FactoryProcessoContabilizacao
            lProcessoContabil = lFactory.ObterProcesso(parDadosLCP.idTipoCredito)
            If lProcessoContabil.Obter(parCdUnidadeGestora, lRstLCP.FieldByName("TipoContabilizacaoCredito").Value, parDtVigencia, lConta, parMensagem) = False Then
                Exit Function
            End If
            If (parMensagem <> "") Then
                GoTo TrataSucesso
            End If
            lProcessoContabil.ContaContabil = lConta
            parDadosLCP.TipoContabilizacaoCredito = lProcessoContabil
        End If

TrataSucesso:
        Obter = True
TrataSaida:
        ' Cleanup ignores errors so that releasing references cannot raise past the function.
        On Error Resume Next
        lDAO = Nothing
        lRstLCP = Nothing
        lFactory = Nothing
        lProcessoContabil = Nothing
        Exit Function
TrataErro:
        ' Any trapped runtime error returns False with this generic text, replacing any earlier
        ' message.
        parMensagem = "Erro ao processar serviço para obter o LCP."
        GoTo TrataSaida
    End Function

    Public Function OpcaoValidaCC_TCE(paridLancamento As Integer, parDtVigencia As Date) As Boolean
        Dim lSQL As String
        Dim lRst As DAORecordset

        lSQL = "SELECT 1 FROM PPALancamentoPadronizadoConfiguracoes A"
        lSQL = lSQL & " INNER JOIN PPALancamentoPadronizado B "
        lSQL = lSQL & "    ON A.idLancamento = B.idLancamento "
        lSQL = lSQL & "   AND A.dtVigencia = B.dtVigencia"
        lSQL = lSQL & " WHERE B.idSituacao = 0"
        ' Only configuration rows with option 9 or 10 count, and only for versions whose
        ' idSituacao is 0.
        lSQL = lSQL & "   AND A.idOpcao IN (" & 9 & "," & 10 & ")"
        lSQL = lSQL & "   AND B.idLancamento = " & paridLancamento
        ' This applies the same in-force rule as the DAO, the greatest dtVigencia not after
        ' parDtVigencia for this lancamento.
        lSQL = lSQL & "   AND B.dtVigencia = (SELECT MAX(dtVigencia) FROM PPALancamentoPadronizado Vigencia"
        lSQL = lSQL & "                        WHERE Vigencia.dtVigencia <= " & modFuncoesString.funSQLAjustaData(parDtVigencia)
        lSQL = lSQL & "                          AND Vigencia.idLancamento = B.idLancamento)"
        ' When supConsultaSQL reports failure, the function keeps its default False.
        If supConsultaSQL(lSQL, 0, glbDataBasePAODBC, lRst) Then
            OpcaoValidaCC_TCE = (lRst.EOF = False)
            lRst.Close()
            OpcaoValidaCC_TCE = True
        End If
    End Function
End Class
