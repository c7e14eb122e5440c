' Reads payroll-component data for events from the company database. Carregar fills one event with
' its pay item code, a readable label and the first date that item was paid in the event's month.
' CarregarComponentesFolhaPagamentoDto turns a list of such events into JSON DTOs. Both methods
' build SQL text with String.Format and run it against modComum.glbDatabaseEmpresaODBC. The shared
' function first reads the database name from modSUSQL.glbDataBaseODBC, because one joined table
' is reached by a database-qualified name.
Imports SQLAuxiliarCSC
Imports SUS043
Imports SULibrary
Imports VBLibrary
Imports GP.Dominio
Imports GP.DAO
Imports Newtonsoft.Json ' não remover - utilizado em um dos arquivos derivados


Public Class ComponentesFolhaPagamentoDao
    Inherits EventoEspecializadoDao(Of ComponentesFolhaPagamento)

    Public Overrides Sub Carregar(ByRef evento As ComponentesFolhaPagamento)
        Dim instrucao As String

        ' The subquery takes the earliest dtPagamento in FICHAFINANCEIRACALCULO for the same pay
        ' item, among rows whose competence month and year match the event's Data. A TpCategoria
        ' other than P, D or V leaves Tipo as NULL.
        instrucao = String.Format(
                        "
SELECT 
    EVTESP.cdVerba,
    CASE V.TpCategoria
        WHEN 'P' THEN 'Provento'
        WHEN 'D' THEN 'Desconto'
        WHEN 'V' THEN 'Vantagem'
    END AS Tipo,
    V.DsVerba,
    (SELECT TOP 1 
		FFC.dtPagamento
	 FROM FICHAFINANCEIRACALCULO FFC
	 WHERE FFC.cdVerba = EVTESP.cdVerba
	   AND MONTH(FFC.dtCompetencia) = MONTH(EVT.Data)
	   AND YEAR(FFC.dtCompetencia) = YEAR(EVT.Data)
     ORDER BY FFC.dtPagamento) AS DataUtilizacaoVerbaNaCompetenciaDoEvento
FROM DORVOLIX_EVENTOVERBA EVTESP
    INNER JOIN VERBA V ON V.CdVerba = EVTESP.cdVerba
    INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVTESP.EventoUId
WHERE EventoUId = '{0}'", evento.UId)

        Dim rs As DAORecordset = Nothing
        Try
            funConsultaSQLEx(instrucao, 512, modComum.glbDatabaseEmpresaODBC, rs)
            With rs
                ' Only the first row is read; when the query returns no rows, the event's fields
                ' are left untouched.
                If Not .EOF Then
                    evento.cdVerba = CInt(.campos("cdVerba").Value)
                    ' For code 12, description DsVerba and type Provento, the label reads "12 -
                    ' DsVerba (Provento)".
                    evento.Descricao = $"{ .campos("cdVerba").Value} - { .campos("DsVerba").Value} ({ .campos("Tipo").Value})"
                    ' When nothing was paid in that competence, the last day of the event's month
                    ' is used instead, so the property is set whenever a row is found.
                    evento.DataUtilizacaoVerbaNaCompetenciaDoEvento = If(VB6VariantMethods.IsNull6(.campos("DataUtilizacaoVerbaNaCompetenciaDoEvento").Value),
                                                                         evento.Data.UltimoDiaDoMes(),
                                                                         CDate(.campos("DataUtilizacaoVerbaNaCompetenciaDoEvento").Value))

                End If

            End With
        Finally
            ' The recordset is closed even when reading a field throws.
            rs.FecharRecordSet()
        End Try

    End Sub

    ''' <summary>
    ''' Carrega as informações referentes a toda UG para o leiaute do SAGRES, seção ComponentesFolhaPagamento 
    ''' </summary>

    Friend Shared Function CarregarComponentesFolhaPagamentoDto(eventos As System.Collections.Generic.List(Of ComponentesFolhaPagamento)) As System.Collections.Generic.List(Of ComponentesFolhaPagamentoJSonDto)
        ' obtém o nome do database das empresas para tratar o JOIN da instrução SQL
        Dim database = modSUSQL.supRetornaParametro(modSUSQL.glbDataBaseODBC.Connect, "DATABASE", "")

        Dim instrucao As String
        instrucao = "
SELECT
	V.cdVerba,
    EVT.Data AS DataEvento,
	NAT.CD_NATUREZA AS Natureza,
	V.DsVerba AS Descricao,
	ALT.dsMovimentoAtoLegal AS BaseLegal,
	VTC.DS_INDICADOR AS IndicadorPermanenteEventual
FROM VERBA V
	INNER JOIN DORVOLIX_EVENTOVERBA EVTESP ON EVTESP.cdVerba = V.CdVerba
	INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = EVTESP.EventoUId
	LEFT JOIN DORVOLIX_VERBA VTC ON VTC.cd_Verba = V.cdVerba
	LEFT JOIN {0}.dbo.DORVOLIX_NATUREZA_COMPONENTE NAT ON NAT.CD_NATUREZA = VTC.CD_NATUREZA_TCE
	LEFT JOIN MovimentoAtoLegalTabela ALT ON ALT.cdChave = V.cdVerba AND ALT.cdTabela = 5
WHERE V.cdVerba IN ({1})
"
        ' The IN list is the comma-joined cdVerba of every event, so codes 3 and 7 give "IN
        ' (3,7)". Rows are filtered by pay item only, so each event link of a listed item yields
        ' its own row.
        instrucao = String.Format(instrucao, database, String.Join(",", eventos.Select(Function(e) e.cdVerba)))

        Dim itensRegistro As List(Of ComponentesFolhaPagamentoJSonDto) = modSUSQL.supEnumeraSQL(Of ComponentesFolhaPagamentoJSonDto)(instrucao, 512, modComum.glbDatabaseEmpresaODBC).ToList()
        itensRegistro.ForEach(
            Sub(dto)
                ' Description and legal basis are cut to their first 100 characters.
                dto.Descricao = dto.Descricao.FirstCharacters(100, True)
                dto.BaseLegal = dto.BaseLegal.FirstCharacters(100, True)
                dto.Codigo = CStr(dto.cdVerba)
                ' AnoMes is the event date formatted as yyyyMM and parsed to an integer, so year
                ' 2024, month 7 gives 202407.
                dto.AnoMes = CInt(String.Format("{0:yyyyMM}", dto.DataEvento))
            End Sub)

        Return itensRegistro

    End Function

End Class
