' Reads inactive-link employee events. Carregar fills one event in place from its UId with the
' contract keys and a description built from the person's name. CarregarDadosVinculoInativoDto
' fetches a whole list of events in one query and returns DTOs with the matricula and CPF
' normalized for the JSON output.
Imports Newtonsoft.Json
Imports SULibrary
Imports SULibrary.BD.SQL

''' <summary>
''' Loads inactive-link events from DORVOLIX_EVENTOFUNCIONARIO_INATIVO together with the person's name.
''' </summary>
Public Class DadosVinculoInativoDao
    Inherits EventoEspecializadoDao(Of DadosVinculoInativo)

    Public Overrides Sub Carregar(ByRef evento As DadosVinculoInativo)
        ' String.Format below fills the {0} placeholder inside the quotes with the event UId.
        Dim lSQL As String = "
SELECT
       EVT.cdMatricula,
       EVT.sqContrato,
       p.nmPessoa
FROM DORVOLIX_EVENTOFUNCIONARIO_INATIVO EVT
       INNER JOIN funcionario ON funcionario.cdMatricula = EVT.cdMatricula
                                        AND FUNCIONARIO.sqContrato = EVT.sqContrato
       INNER JOIN pessoa p ON p.CdPessoa = funcionario.CdPessoa
WHERE EVT.EventoUId = '{0}'"

        lSQL = String.Format(lSQL, evento.UId)

        Dim lRecordSet As VBLibrary.DAORecordset = Nothing
        Try
            funConsultaSQLEx(lSQL, dbSeeChanges, glbDatabaseEmpresaODBC, lRecordSet)
            ' No row means the event or its FUNCIONARIO/PESSOA join is missing. The event is then
            ' left unchanged, and Finally still closes the recordset.
            If lRecordSet.EOF Then Exit Sub

            evento.cdMatricula = CInt(lRecordSet("CdMatricula").Value)
            evento.sqContrato = CInt(lRecordSet("SqContrato").Value)
            ' The description is the person's name followed by matricula-contrato in parentheses.
            evento.Descricao = $"{lRecordSet("nmPessoa").Value} ({evento.cdMatricula}-{evento.sqContrato})"
        Finally
            lRecordSet.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' One query covers all events. NomeCargoOrigem stays null when the contract has no
    ''' DORVOLIX_PENSIONISTA row.
    ''' </summary>
    Public Shared Function CarregarDadosVinculoInativoDto(eventos As List(Of DadosVinculoInativo)) As List(Of DadosVinculoInativoJSonItemDto)
        Dim lSQL As String = $"
SELECT EVT.cdMatricula
       ,EVT.sqContrato
       ,EVT.DataMovimentoFuncionario dataInicioVigenciaSituacaoVinculo
       ,P.NrCpf  numeroCPF
       , CONCAT(EVT.cdMatricula, EVT.sqContrato) numeroMatricula
       ,EVT.TipoMovimentoFuncionario especificacaoVinculo
       ,TCFP.DS_CARGO NomeCargoOrigem
FROM DORVOLIX_EVENTOFUNCIONARIO_INATIVO EVT
       INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = EVT.cdMatricula
AND FUNC.SqContrato  = EVT.sqContrato
INNER JOIN PESSOA P ON P.CdPessoa = FUNC.CdPessoa
 LEFT JOIN DORVOLIX_PENSIONISTA TCFP ON TCFP.cd_Matricula = FUNC.cdMatricula
                                  AND TCFP.sq_Contrato = FUNC.sqContrato
 WHERE EVT.EventoUId IN ({String.Join(",", eventos.Select(Function(e) $"'{e.UId}'"))})
"

        Dim lRet = supEnumeraSQL(Of DadosVinculoInativoJSonItemDto)(lSQL, dbSeeChanges, glbDatabaseEmpresaODBC).ToList()
        lRet.ForEach(Sub(dto)
                         ' Replaces the numeroMatricula the query built with CONCAT, using the
                         ' same two values, so 1234 and 2 give "12342".
                         dto.NumeroMatricula = $"{dto.CdMatricula}{dto.SqContrato}"
                         ' Pads the CPF on the left with zeros to 11 characters.
                         dto.NumeroCpf = dto.NumeroCpf.PadLeft(11, "0"c)
                     End Sub)
        Return lRet
    End Function

End Class
