' Reads active-staff employee movement events from the database in two ways. Carregar fills one
' event in place from its UId, setting the contract keys, the movement date and type, and a
' readable description built from the person's name. CarregarDadosFuncionaisAgentePublicoAtivoDto
' runs one batch query for a list of events and reshapes each returned DTO into the string formats
' the JSON output uses. Both methods read through the company ODBC handle glbDatabaseEmpresaODBC.
Option Explicit On
Option Strict On

Imports Newtonsoft.Json
Imports SULibrary
Imports SULibrary.BD.SQL

''' <summary>
''' Loads active-staff events from DORVOLIX_EVENTOFUNCIONARIO_ATIVO, each joined to its employee
''' contract and person.
''' </summary>
Public Class DadosFuncionaisAgentePublicoAtivoDao
    Inherits EventoEspecializadoDao(Of DadosFuncionaisAgentePublicoAtivo)

    ''' <summary>
    ''' Fills the event passed in from the row whose EventoUId matches evento.UId. The inner joins
    ''' need a matching FUNCIONARIO and PESSOA row, so an event without them returns no row.
    ''' </summary>
    Public Overrides Sub Carregar(ByRef evento As DadosFuncionaisAgentePublicoAtivo)
        Dim lSQL = $"
SELECT
    EVTESP.cdMatricula,
    EVTESP.sqContrato,
    EVTESP.DataMovimentoFuncionario,
    EVTESP.TipoMovimentoFuncionario,
    FUNC.inSituacaoFuncional,
    PESS.nmPessoa
FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO EVTESP
    INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = EVTESP.cdMatricula AND FUNC.sqContrato = EVTESP.sqContrato
    INNER JOIN PESSOA PESS ON PESS.cdPessoa = FUNC.cdPessoa
WHERE EventoUId = '{evento.UId}'"

        Dim lRecordSet As VBLibrary.DAORecordset = Nothing
        Try
            funConsultaSQLEx(lSQL, dbSeeChanges, glbDatabaseEmpresaODBC, lRecordSet)
            ' With no row the method returns early and the event keeps the values it already had.
            ' The Finally block still closes the recordset.
            If lRecordSet.EOF Then Exit Sub

            ' NameOf yields the bare property name, so these lookups only work while each property
            ' name matches its SELECT column; renaming a property changes the column requested.
            evento.cdMatricula = CInt(lRecordSet(NameOf(evento.cdMatricula)).Value)
            evento.sqContrato = CInt(lRecordSet(NameOf(evento.sqContrato)).Value)
            evento.DataMovimentoFuncionario = CDate(lRecordSet(NameOf(evento.DataMovimentoFuncionario)).Value)
            ' The stored integer is cast straight to the enum with no range check, and
            ' GetDescription below reads the enum's text for the description.
            evento.TipoMovimentoFuncionario = CType(CInt(lRecordSet(NameOf(evento.TipoMovimentoFuncionario)).Value), Global.GP.Dominio.Enums.TipoMovimentoFuncionario)

            ' The result is the name, then matricula-contrato in parentheses, then the movement
            ' type's description, then the movement date as day/month/year, joined by " - ".
            evento.Descricao = String.Format("{0} ({1}-{2}) - {3} - {4:dd/MM/yyyy}",
                                             lRecordSet("nmPessoa").Value,
                                             evento.cdMatricula, evento.sqContrato,
                                             evento.TipoMovimentoFuncionario.GetDescription(),
                                             evento.DataMovimentoFuncionario)
        Finally
            lRecordSet.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' The IN list quotes each event's UId and joins them with commas. An event whose inner joins
    ''' fail has no DTO in the result, and results are not matched back to the input list by
    ''' position.
    ''' </summary>
    Public Shared Function CarregarDadosFuncionaisAgentesPublicosAtivosDto(eventos As List(Of DadosFuncionaisAgentePublicoAtivo)) As List(Of DadosFuncionaisAgentePublicoAtivoJSonItemDto)
        ' One query covers all events. Movement types 28 and 29 are reported as stored; others
        ' take the code from DORVOLIX_MovimentacaoFuncionario. For link type 9, the ente comes from
        ' DORVOLIX_FUNCIONARIO first, while the unit type comes from the cedência entity first. The
        ' inner joins drop events lacking lotação, cargo, person or escala.
        Dim lSQL As String = $"
SELECT
    EVT.EventoUId,
    FUNC.cdMatricula,
    FUNC.sqContrato,
	P.NrCpf AS NumeroCPF,
	EVT.DataMovimentoFuncionario AS DataInicioVigenciaVinculo,
	CARGOTCE.tpquadro AS CodigoTipoQuadroPessoal,
    FUNC.CdCargo AS CodigoCargo,
	CARGO.DtLeiCargo AS DataInicioVigenciaCargo,
	L.nmLotacao AS DescricaoLotacao,
	TV.Codigo	AS CodigoTipoVinculo,
    case when EVT.TipoMovimentoFuncionario in (28,29)
        then EVT.TipoMovimentoFuncionario
        else MovFun.CodigoTipoMovimentacao
    end as CodigoTipoMovimentacao,
	(ROUND(ESCALA.nrhorasdia * 30,1)/5) * 100 AS JornadaTrabalhoSemanal_I,
    CASE WHEN TV.Codigo = 9 THEN
		CASE WHEN LTRIM(RTRIM(TCF.CodigoEnte)) IS NOT NULL THEN
			TCF.CodigoEnte
		ELSE
			TOD.CodigoEnte
		END
	ELSE
        TOD.CodigoEnte
	END AS CodigoEnteDestinoOrigem,
    CASE WHEN TV.Codigo = 9 THEN
		CASE WHEN TOD.TipoUnidadeGestora IS NOT NULL THEN
			TOD.TipoUnidadeGestora
		ELSE
			tcf.IdTipoUnidadeGestoraOrigemDestino
		END
	ELSE
		TOD.TipoUnidadeGestora
	END AS  TipoUnidadeGestoraDestinoOrigem,
	CASE WHEN TCF.idTipoOnus IS NOT NULL THEN
		TCF.idTipoOnus
	ELSE
		MovFun.TipoOnus
	END AS codigoTipoOnus
FROM DORVOLIX_EVENTOFUNCIONARIO_ATIVO EVT
	INNER JOIN FUNCIONARIO FUNC ON FUNC.cdMatricula = EVT.cdMatricula AND FUNC.SqContrato = EVT.sqContrato
    INNER JOIN Empresa EMP ON EMP.cdEmpresa > 0
    INNER JOIN LOTACAO L ON FUNC.cdlocal = L.cdlocal AND L.cdorganograma = EMP.CdOrganograma       
    INNER JOIN CARGO ON CARGO.CdCargo = FUNC.CdCargo
    INNER JOIN PESSOA P ON P.CdPessoa = FUNC.CdPessoa
    INNER JOIN ESCALA ON ESCALA.CdEscala = FUNC.CdEscalaTrabalho
	LEFT JOIN DORVOLIX_Tipo_Vinculo_DePara TCVE ON TCVE.CdTipoVinculoGP = FUNC.CdVinculoEmpregaticio
	LEFT JOIN DORVOLIXTipoVinculo TV on TV.Codigo = TCVE.CdTipoVinculoDORVOLIX
    LEFT JOIN DORVOLIXCargos CARGOTCE ON CARGOTCE.cdCargo = FUNC.CdCargo
	LEFT JOIN HISTORICOCEDENCIA HTC ON HTC.cdMatricula = FUNC.cdMatricula
	                               AND HTC.sqContrato = FUNC.SqContrato
								   AND (HTC.dtInicio = EVT.DataMovimentoFuncionario OR HTC.dtFim = EVT.DataMovimentoFuncionario)
    LEFT JOIN DORVOLIX_ENTIDADE_ORIGEM_DESTINO TOD ON TOD.UIdHistoricoCedencia = HTC.UId
	LEFT JOIN DORVOLIX_FUNCIONARIO TCF ON  TCF.cdMatricula = FUNC.cdMatricula
	                               AND TCF.sqContrato = FUNC.SqContrato 
	OUTER APPLY DORVOLIX_MovimentacaoFuncionario(FUNC.cdMatricula, FUNC.sqContrato, EVT.TipoMovimentoFuncionario, EVT.DataMovimentoFuncionario) MovFun
WHERE EVT.EventoUId IN ({String.Join(",", eventos.Select(Function(e) $"'{e.UId}'"))})"

        Dim lRet = supEnumeraSQL(Of DadosFuncionaisAgentePublicoAtivoJSonItemDto)(lSQL, dbSeeChanges, glbDatabaseEmpresaODBC).ToList()
        lRet.ForEach(Sub(dto)
                         ' Matricula and contract are joined with no separator, so cdMatricula
                         ' 1234 and sqContrato 1 give "12341".
                         dto.NumerodaMatricula = $"{dto.CdMatricula}{dto.SqContrato}"
                         ' Left-pads the CPF with zeros to 11 characters, so "1234567890" becomes
                         ' "01234567890".
                         dto.NumeroCPF = dto.NumeroCPF.PadLeft(11, "0"c)
                         ' The query takes hours per day × 30, rounds it, divides by 5 and
                         ' multiplies by 100. At 8 hours a day that gives 240, then 48, then 4800,
                         ' which "D5" writes as "04800".
                         dto.JornadaTrabalhoSemanal = dto.JornadaTrabalhoSemanal_I.ToString("D5")
                     End Sub)
        Return lRet
    End Function

End Class
