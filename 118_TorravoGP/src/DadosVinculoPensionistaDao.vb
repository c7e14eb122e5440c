' Loads pensioner bond events from the database. Carregar fills one event's contract keys and a
' readable description. CarregarDadosVinculoPensionistaDto turns a whole batch into JSON item DTOs
' in one query and then normalizes the matricula and CPF fields.
Imports VBLibrary
Imports SULibrary

Public Class DadosVinculoPensionistaDao
    Inherits EventoEspecializadoDao(Of DadosVinculoPensionista)

    Public Overrides Sub Carregar(ByRef evento As DadosVinculoPensionista)

        ' Single quotes in the UId are doubled before it is placed in the SQL literal, so the
        ' string stays one quoted value.
        Dim sql As String =
            String.Format(
            "
SELECT  EVT.cdMatricula
        ,EVT.sqContrato
        ,p.nmPessoa
    FROM DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA EVT
INNER JOIN funcionario
     ON funcionario.cdMatricula = EVT.cdMatricula
         AND FUNCIONARIO.sqContrato = EVT.sqContrato
INNER JOIN pessoa p
        ON p.CdPessoa = funcionario.CdPessoa
    WHERE EVT.EventoUId = '{0}'",
            $"{evento.UId}".Replace("'", "''"))


        Dim rs As DAORecordset
        Try
            modRotinasComExcessao.funConsultaSQLEx(sql, 512, modComum.glbDatabaseEmpresaODBC, rs)
            ' Only the first row is read. If there is no row, the event keeps its current keys and
            ' description.
            If Not rs.EOF Then
                evento.cdMatricula = CInt(rs("cdMatricula").Value)
                evento.sqContrato = CInt(rs("sqContrato").Value)
                ' Produces, for example, "Name (123-1)" for matricula 123 and contract 1.
                evento.Descricao = $"{rs("nmPessoa").Value} ({evento.cdMatricula}-{evento.sqContrato})"
            End If
        Finally
            ' Finally closes the recordset even when reading a column throws.
            rs.FecharRecordSet()
        End Try
    End Sub

    Public Shared Function CarregarDadosVinculoPensionistaDto(eventos As List(Of DadosVinculoPensionista)) As List(Of DadosVinculoPensionistaJsonItemDto)

        Dim sql As String = "
SELECT FUNC.cdMatricula 
        ,FUNC.sqContrato
        ,EVT.DataMovimentoFuncionario DataInicioVigenciaVinculo
        ,P.NrCpf NumeroCpf
        ,CONCAT(FUNC.cdMatricula, FUNC.sqContrato) NumeroMatricula
        ,EVT.TipoMovimentoFuncionario EspecificacaoVinculo
        ,TIP.NR_CPF cpfInstituidorPensao
        ,TIP.DS_NOME NomeInstituidorPensao
     FROM DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA EVT
 INNER JOIN FUNCIONARIO FUNC
     ON FUNC.cdMatricula = EVT.cdMatricula
     AND FUNC.SqContrato  = EVT.sqContrato
 INNER JOIN PESSOA P
         ON P.CdPessoa = FUNC.CdPessoa
     LEFT JOIN DORVOLIX_INSTITUIDOR_PENSAO TIP
         ON TIP.CD_MATRICULA = EVT.cdMatricula
         AND TIP.SQ_CONTRATO = EVT.sqContrato
WHERE EVT.EventoUId IN ({0})
"

        ' Each UId is escaped and quoted, then joined into the IN list, so two events give
        ' 'a','b'. This fetches the whole batch in one query.
        Dim dao = modSUSQL.supEnumeraSQL(Of DadosVinculoPensionistaJsonItemDto)(String.Format(sql, String.Join(",", eventos.Select(Function(e) String.Format("'{0}'", $"{e.UId}".Replace("'", "''"))))), 512, modComum.glbDatabaseEmpresaODBC).ToList()
        dao.ForEach(Sub(dto)
                        ' Overwrites the SQL CONCAT value with the same concatenation done here,
                        ' so matricula 123 and contract 4 give "1234".
                        dto.NumeroMatricula = $"{dto.CdMatricula}{dto.SqContrato}"
                        ' Restores leading zeros lost in storage, so "1234567890" becomes
                        ' "01234567890".
                        dto.NumeroCpf = dto.NumeroCpf.PadLeft(11, "0"c)
                        ' The LEFT JOIN leaves the founder's CPF null when no pension founder row
                        ' exists. Null or blank becomes an empty string instead of being padded.
                        If Not String.IsNullOrWhiteSpace(dto.CpfInstituidorPensao) Then
                            dto.CpfInstituidorPensao = dto.CpfInstituidorPensao.PadLeft(11, "0"c)
                        Else
                            dto.CpfInstituidorPensao = String.Empty
                        End If
                    End Sub)
        Return dao

    End Function
End Class
