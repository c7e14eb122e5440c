' Loads identification data for public agents from the employee and person tables. Carregar fills
' one event from the employee row linked to it and builds a description from the name,
' registration, contract and a functional-status label. The shared function looks up many events
' in one query and returns DTOs. Both read through glbDatabaseEmpresaODBC.
Imports Torravo.GP.Dominio
Imports SULibrary
Imports VBLibrary

Public Class IdentificacaoAgentePublicoDao
    Inherits EventoEspecializadoDao(Of IdentificacaoAgentePublico)

    Public Overrides Sub Carregar(ByRef evento As IdentificacaoAgentePublico)
        ' The query is keyed by the event's UId, and only the first returned row is read.
        Dim SQL = String.Format("
SELECT
    EVTESP.cdMatricula,
    EVTESP.sqContrato,
    FUNC.inSituacaoFuncional,
    PESS.nmPessoa,
    PESS.NrCpf
FROM DORVOLIX_EVENTOFUNCIONARIO EVTESP
    INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = EVTESP.cdMatricula AND FUNC.sqContrato = EVTESP.sqContrato
    INNER JOIN PESSOA PESS ON PESS.cdPessoa = FUNC.cdPessoa
WHERE EventoUId = '{0}'", evento.UId)

        Dim Rst As DAORecordset = Nothing
        Try
            funConsultaSQLEx(SQL, 0, glbDatabaseEmpresaODBC, Rst)
            ' When no row matches, the event keeps whatever values it already had.
            If Not Rst.EOF Then
                Dim situacaoFuncional = "Outros"
                ' Codes 1 to 3 get their own labels, and any other code, such as 4, keeps the
                ' default "Outros".
                Select Case CInt(Rst("inSituacaoFuncional").Value)
                    Case 1
                        situacaoFuncional = "Ativo"
                    Case 2
                        situacaoFuncional = "Inativo"
                    Case 3
                        situacaoFuncional = "Pensionista"
                End Select
                evento.cdMatricula = CInt(Rst("cdMatricula").Value)
                evento.sqContrato = CInt(Rst("sqContrato").Value)
                evento.NrCpf = CDec(Rst("NrCpf").Value)
                ' For example, matricula 123, contract 1 and code 1 give "nmPessoa (123-1 Ativo)",
                ' with the person's name in place of nmPessoa.
                evento.Descricao = $"{Rst("nmPessoa").Value} ({evento.cdMatricula}-{evento.sqContrato} {situacaoFuncional})"
            End If
        Finally
            ' This runs in Finally, so the recordset is closed even when the query or a conversion
            ' throws.
            FecharRecordSet(Rst)
        End Try

    End Sub

    Public Shared Function CarregarIdentificacoesAgentesPublicosDto(eventos As List(Of IdentificacaoAgentePublico)) As List(Of IdentificacaoAgentePublicoJSonItemDto)
        Dim sqlAfastamentos = "
SELECT 
    FUNC.cdMatricula,
    FUNC.SqContrato,
    CONVERT(VARCHAR, FUNC.cdMatricula) + CONVERT(VARCHAR, FUNC.SqContrato) AS NumeroMatricula,
	LTRIM(RTRIM(P.nmPessoa)) AS NomeServidor,
	P.DtNascimento AS DataNascimento,
    LTRIM(RTRIM(P.nmMae)) AS NomeMae,
    LTRIM(RTRIM(P.nmPai)) AS NomePai,
    P.NrCpf AS NumeroCPF,
    LTRIM(RTRIM(P.NrIdentidade)) AS NumeroRegistroGeral,
    P.NrTituloEleitoral AS NumeroTituloEleitoral,
    LTRIM(RTRIM(P.NrCarteiraReservista)) AS NumeroCertificadoReservista,
    P.NrPis AS NumeroPisPasep,
    CASE WHEN P.TpSexo = 'M'
		THEN 1
		ELSE 2
	END AS CodigoSexo,
    CASE WHEN Nac.InNacionalidadeBrasileira = 'S'
		THEN 1
		ELSE 2
	END AS CodigoNacionalidade
FROM FUNCIONARIO FUNC
    INNER JOIN PESSOA P ON P.cdPessoa = FUNC.cdPessoa
	INNER JOIN Nacionalidade Nac ON Nac.CdNacionalidade = P.CdNacionalidade
WHERE CONVERT(VARCHAR, FUNC.cdMatricula) + CONVERT(VARCHAR, FUNC.SqContrato) IN ({0})
"
        ' Each key joins the matricula and the contract as text, so 123 and 1 become '1231'. This
        ' matches the concatenation in the WHERE clause.
        Dim results = supEnumeraSQL(Of IdentificacaoAgentePublicoJSonItemDto)(
            String.Format(sqlAfastamentos, String.Join(",", eventos.Select(Function(e) $"'{e.cdMatricula}{e.sqContrato}'"))),
            512, glbDatabaseEmpresaODBC).ToList()

        ' Manter 0s a esquerda nos campos Cpf e Pis
        results.ForEach(Sub(dto As IdentificacaoAgentePublicoJSonItemDto)
                            ' The padding restores zeros lost from numeric values, so "1234567890"
                            ' becomes "01234567890".
                            dto.NumeroCPF = dto.NumeroCPF.PadLeft(11, "0"c)
                            dto.NumeroPisPasep = dto.NumeroPisPasep.PadLeft(11, "0"c)
                        End Sub)

        Return results
    End Function
End Class
