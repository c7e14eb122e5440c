' Reads, creates and exports vacancy-board events. Creation inserts the generic event first and
' then the detail row under the returned UId. Loading reads the competência back into the event.
' Export builds, for each event, one row per job post active at its competência, with fixed and
' occupied vacancy counts for the event's management unit.
Imports VBLibrary
Imports GP.Comum
Imports GP.Dominio
Imports SULibrary

''' <summary>
''' Loads and creates vacancy-board events; an event's only specific data is its reference month
''' (competência), stored in DORVOLIX_EVENTOQUADROVAGAS and keyed by the event UId.
''' </summary>
Public Class QuadroDeVagasDao
    Inherits EventoEspecializadoDao(Of QuadroDeVagas)

    Public Overrides Sub Carregar(ByRef evento As QuadroDeVagas)
        Dim sql = $"
SELECT
    Competencia
FROM DORVOLIX_EVENTOQUADROVAGAS
WHERE EventoUId = '{evento.UId}'
"
        Dim rs As DAORecordset
        Try
            funConsultaSQLEx(sql, CONSULTASQL_READONLY, glbDatabaseEmpresaODBC, rs)
            ' With no detail row, the event keeps its current Competencia and Descricao.
            If Not rs.EOF Then
                evento.Competencia = rs.Fields("Competencia").Value
                evento.Descricao = $"Competência: {evento.Competencia:dd/MM/yyyy}"
            End If
        Finally
            ' Runs whether or not the query throws, so the recordset is released on both paths.
            rs.FecharRecordSet
        End Try
    End Sub

    Public Shared Function CarregarQuadroVagas(eventos As List(Of QuadroDeVagas)) As List(Of QuadroDeVagasJSonQuadroVagasDto)

        Dim lista As New List(Of QuadroDeVagasJSonQuadroVagasDto)

        For Each quadro As QuadroDeVagas In eventos
            ' One query runs per event, and rows from all events go into the same list. A cargo is
            ' listed when its law date is on or before the competência and it was not deactivated
            ' before it. The left joins keep cargos with no rows in the joined tables, leaving
            ' TipoQuadro and TipoCargoTce null. QuantidadeFixadaLei takes the latest vacancy
            ' history on or before the competência. Vacancies available by vacancy are fixed at
            ' zero. Occupied vacancies count type-0 header rows for that cargo and competência
            ' whose employee belongs to this unit and had not been dismissed before it.
            Dim sql = $"
SELECT    
    CONVERT(DATE, '{quadro.Competencia:yyyy-MM-dd}') AS Competencia,
    '{quadro.UnidadeGestora}' AS UnidadeGestora,
	C.CdCargo AS CodigoCargo,
	C.DtLeiCargo AS DataInicioVigenciaCargo,
	
	(SELECT TOP 1 QV.QT_VAGAS
	 FROM QUADRO_VAGAS QV
	 WHERE QV.IDF_CARGO = C.ID
	   AND QV.DT_HISTORICO <= '{quadro.Competencia:yyyy-MM-dd}'
	 ORDER BY QV.DT_HISTORICO DESC) AS QuantidadeFixadaLei,

	0 AS QuantidadeVagasDisponiveisVacancia,

	(SELECT COUNT(FFH.cdCargo)
	 FROM FichaFinanceiraHeader FFH
	   INNER JOIN FUNCIONARIO F ON F.cdMatricula = FFH.cdMatricula AND F.SqContrato = FFH.sqContrato
	 WHERE FFH.tpRegistro = 0
	   AND FFH.cdCargo = C.CdCargo
	   AND FFH.dtcompetencia = '{quadro.Competencia:yyyy-MM-dd}'
       AND dbo.DORVOLIX_RetornarUGFuncionario(F.cdMatricula, F.sqContrato) = '{quadro.UnidadeGestora}'
	   AND (F.dtRescisao IS NULL OR F.dtRescisao >= '{quadro.Competencia:yyyy-MM-dd}')) AS QuantidadeVagasOcupadas,

	CTCE.tpQuadro AS TipoQuadro,
	TC.cdTpCargoTC AS TipoCargoTce
FROM CARGO C
	LEFT JOIN DORVOLIXCargos CTCE ON CTCE.cdCargo = C.CdCargo
	LEFT JOIN DORVOLIXTipoCargoTC TC ON TC.cdTpCargo = C.TpCargo
WHERE (C.dtDesativacao IS NULL OR C.dtDesativacao >= '{quadro.Competencia:yyyy-MM-dd}')
and C.DtLeiCargo<='{quadro.Competencia:yyyy-MM-dd}'
"
            lista.AddRange(supEnumeraSQL(Of QuadroDeVagasJSonQuadroVagasDto)(sql, 512, glbDatabaseEmpresaODBC))
        Next

        Return lista

    End Function

    ''' <summary>
    ''' Verificar se foi criado um evento para a competência informada, independente se foi enviado ou não
    ''' </summary>
    Public Shared Function ExisteEvento(data As Date, unidadeGestora As UnidadeGestora) As Boolean

        Dim sql = $"
SELECT TOP 1 1
FROM DORVOLIX_EVENTOS EVT
    INNER JOIN DORVOLIX_EVENTOQUADROVAGAS QV ON QV.EventoUId = EVT.UId
WHERE EVT.UnidadeGestora = '{unidadeGestora.Codigo}'
  AND QV.Competencia = '{data:yyyy-MM-dd}'
"
        Dim rs As DAORecordset
        Try
            funConsultaSQLEx(sql, CONSULTASQL_READONLY, glbDatabaseEmpresaODBC, rs)
            ' Any matching row counts, whatever the event's situation or sending state.
            ExisteEvento = Not rs.EOF
        Finally
            rs.FecharRecordSet
        End Try

    End Function

    Public Shared Sub CriarEvento(data As Date, ug As UnidadeGestora)
        ' The base event row comes first because the detail row is keyed by the UId it returns.
        Dim uId = EventoDao.InserirEvento(TipoEvento.QuadroDeVagas, ug, "I", Situacao.ProntoParaEnvio, Nothing)
        Dim sql = $"
INSERT INTO DORVOLIX_EVENTOQUADROVAGAS(
    EventoUId,
    Competencia
) VALUES (
    '{uId}',
    '{data:yyyy-MM-dd}'
)
"
        funExecutaSQLEx(sql, 512, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Back-fills an event for one fixed competência only when the unit has no event for it yet but
    ''' already has one for the following fixed competência.
    ''' </summary>
    Public Shared Sub CriaEventoQuadroVagas092021(ug As UnidadeGestora)

        Dim sql As String
        Dim rs As DAORecordset

        Try

            sql = $"select * from DORVOLIX_EVENTOS e inner join DORVOLIX_EVENTOQUADROVAGAS qv on e.UId=EventoUId
                              where e.UnidadeGestora={ug.Codigo} and qv.Competencia='2021-09-01'
"
            Dim sql2 = $"select * from DORVOLIX_EVENTOS e inner join DORVOLIX_EVENTOQUADROVAGAS qv on e.UId=EventoUId
                              where e.UnidadeGestora={ug.Codigo} and qv.Competencia='2021-10-01'"

            funConsultaSQLEx(sql, CONSULTASQL_READONLY, glbDatabaseEmpresaODBC, rs)

            If rs.RecordCount = 0 Then

                funConsultaSQLEx(sql2, CONSULTASQL_READONLY, glbDatabaseEmpresaODBC, rs)

                If rs.RecordCount > 0 Then

                    Dim uId As Guid = EventoDao.InserirEvento(TipoEvento.QuadroDeVagas, ug, EventoDao.OperacaoInclusao, Situacao.ProntoParaEnvio)
                    sql = $"INSERT INTO DORVOLIX_EVENTOQUADROVAGAS(EventoUId, Competencia) 
                                VALUES ('{uId}','2021-09-01')"

                    funExecutaSQLEx(sql, CONSULTASQL_READONLY, glbDatabaseEmpresaODBC)


                End If
            End If
        Finally
            rs.FecharRecordSet
        End Try

    End Sub

End Class
