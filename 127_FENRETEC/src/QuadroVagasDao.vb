' Builds the staffing chart used for reporting. It lists which positions (cargos) are in force
' over each requested period, with the number of posts fixed by law and the number occupied.
' ObterQuadroDeVagas runs the position query from montaSQlQuadrodeVagas once per bimester, and
' then once per month of an optional retroactive range. montaListQuadroVagas turns each returned
' row into a QuadroVagas. For each position it issues further queries for the legal quota
' (RetornaQuantidadeVagas) and the occupancy (BuscaVagasOcupadas), so one row costs three extra
' round trips. Every query goes through the inherited Find on the "GPG" connection, and each
' reader is closed before its function returns.
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports System.Text
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.Enticao

''' <summary>
''' Data access for QuadroVagas rows; it keeps no state of its own between calls.
''' </summary>
Public Class QuadroVagasDao
    Inherits AbstractDAO(Of QuadroVagas)

    Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of QuadroVagas)

        ' Params must hold a GPComum.ParametrosMetodoOpen. Any other type fails the cast, and
        ' Nothing fails when ObterQuadroDeVagas reads its bimester list.
        Dim ParamsMetodos As GPComum.ParametrosMetodoOpen = CType(Params, GPComum.ParametrosMetodoOpen)
        Return ObterQuadroDeVagas(ParamsMetodos)

    End Function

    ''' <summary>
    ''' Results from every period are appended to one list. The running list count is passed down so
    ''' that idRetorno stays consecutive across all periods: a first bimester yielding 4 items gets
    ''' ids 1 to 4, and the next starts at 5.
    ''' </summary>
    Public Function ObterQuadroDeVagas(ByVal parametros As GPComum.ParametrosMetodoOpen) As List(Of QuadroVagas)

        Dim ListaQuadroVagas As New List(Of QuadroVagas)

        Dim sql As StringBuilder = New StringBuilder
        Dim cmdReader As SqlDataReader
        Dim data As DateTime

        For Each intervalo As GPComum.Bimestre In parametros.ListaBimestres

            ' The bimester's own start, end and competence dates shape both the position filter
            ' and the occupancy lookups.
            sql = montaSQlQuadrodeVagas(intervalo.DataInicio, intervalo.DataFim, intervalo.DataCompetencia)

            cmdReader = Find(sql.ToString(), "GPG")

            'montando o primeiro quadro
            ListaQuadroVagas.AddRange(montaListQuadroVagas(cmdReader, intervalo.DataInicio, intervalo.DataFim, intervalo.DataCompetencia, ListaQuadroVagas.Count))

            ' The reader is closed before the next iteration reassigns the variable. Without this,
            ' each bimester would leave an open reader behind.
            cmdReader.Close()

        Next

        ' The retroactive pass runs only when a start competence was given. A Date left at its
        ' default value compares equal to the midnight literal and is treated as absent.
        If (IsDate(parametros.CompetenciaDeRetroativa)) AndAlso (DateTime.Compare(parametros.CompetenciaDeRetroativa, #12:00:00 AM#) <> 0) Then

            data = parametros.CompetenciaDeRetroativa
            ' A bottom-tested loop, so the start month is always processed once. A start in month
            ' 1 and an end in month 3 of the same year gives three passes: months 1, 2 and 3.
            Do

                sql.Clear()
                ' Each month queries positions with its own date as start and competence. The SQL
                ' end date is the whole range end, while the list builder below is given only the
                ' last day of the current month.
                sql = montaSQlQuadrodeVagas(data, parametros.CompetenciaAteRetroativa, data)

                cmdReader = Find(sql.ToString(), "GPG")

                'adiciona ao array
                ListaQuadroVagas.AddRange(montaListQuadroVagas(cmdReader, data, Utils.BuscarDataUltimoDiaMes(data), data, ListaQuadroVagas.Count))

                cmdReader.Close()

                ' Steps one calendar month through DateAdd. The loop stops once the next month
                ' passes CompetenciaAteRetroativa.
                data = DateAdd("M", 1, data)
            Loop While data <= parametros.CompetenciaAteRetroativa

        End If

        Return ListaQuadroVagas

    End Function

    ''' <summary>
    ''' Converts the position rows in the reader into QuadroVagas items. idRetorno is the count
    ''' already collected by the caller.
    ''' </summary>
    Private Function montaListQuadroVagas(ByVal reader As SqlDataReader, ByVal DataInicio As Date, ByVal DataFim As Date, ByVal DataCompetencia As Date, idRetorno As Integer) As List(Of QuadroVagas)

        Dim quadroPessoalList As New List(Of QuadroVagas)
        Dim quadroPessoal As QuadroVagas
        Dim quantidadeOcupada As Integer = 0
        Dim quantidadeFixadaLei As Integer = 0
        ' Incremented before use, so the first item gets idRetorno + 1. Skipped rows consume no
        ' id.
        Dim idRetornoCouting As Integer = idRetorno
        Do While reader.Read
            quadroPessoal = New QuadroVagas
            ' Occupancy is measured up to the last day of DataFim's month and for the given
            ' competence.
            quantidadeOcupada = BuscaVagasOcupadas(reader.GetValue(Of String)("CD_CARGO"), DataInicio, Utils.BuscarDataUltimoDiaMes(DataFim), DataCompetencia)
            ' An empty condition makes RetornaQuantidadeVagas use "<": the quota is the latest
            ' record dated strictly before DataInicio.
            quantidadeFixadaLei = RetornaQuantidadeVagas(reader.GetValue(Of String)("CD_CARGO"), DataInicio, "")
            ' A position with neither a legal quota nor any occupant is left out of the chart
            ' entirely.
            If quantidadeOcupada > 0 Or quantidadeFixadaLei > 0 Then


                idRetornoCouting += 1
                quadroPessoal.idRetorno = idRetornoCouting
                quadroPessoal.CodigoCargo = reader.GetValue(Of String)("CD_CARGO")
                quadroPessoal.tipoCargo = reader.GetValue(Of String)("cd_TipoCargo")
                quadroPessoal.tipoQuadro = reader.GetValue(Of String)("tp_Quadro")
                quadroPessoal.DataInicioVigenciaCargo = reader.GetValue(Of Date)("dt_leiCargo")
                quadroPessoal.quantidadeFixadaLei = quantidadeFixadaLei
                quadroPessoal.quantidadedeVagasOcupadas = quantidadeOcupada

                quadroPessoalList.Add(quadroPessoal)

            End If


        Loop

        Return quadroPessoalList

    End Function

    ''' <summary>
    ''' Calcula a quantidade de vagas de acordo com o Cargo, data de referencia e condição
    ''' </summary>
    ''' <param name="pcdCargo">Código do Cargo</param>
    ''' <param name="PDataRef">Data de referencia</param>
    ''' <param name="PCondicao">Qtde inferior (&lt;) ou maior que ...</param>
    ''' <returns>Quantidade de vagas</returns>
    Public Function RetornaQuantidadeVagas(pcdCargo As String, PDataRef As Date, PCondicao As String) As Long


        ' Returns the QT_VAGAS of the single most recent QUADRO_VAGAS record for the position
        ' whose DT_HISTORICO meets the condition against PDataRef. It returns 0 when no record
        ' qualifies.
        Dim sbQry As New StringBuilder
        Dim myReader As SqlDataReader
        Dim QtVagas As Long = 0
        sbQry.Clear()
        sbQry.Append("select TOP 1 A.* from " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS a")
        sbQry.Append(" inner join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Cargo b on b.id = a.IDF_CARGO")
        sbQry.Append(" left join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela c on c.ID = a.IDF_MOV_ATO_LEGAL_TAB")
        ' Val turns the code into a number before it is put into the SQL text; a non-numeric code
        ' becomes 0.
        sbQry.Append(" WHERE b.cdCargo = " & Val(pcdCargo))

        If Trim(PCondicao) = "" Then PCondicao = "<"
        ' Only the six comparison operators listed are placed into the SQL; anything else falls
        ' back to "<".
        If Not {"<", "<=", ">", ">=", "=", "<>"}.Contains(Trim(PCondicao)) Then PCondicao = "<"

        If Trim(PCondicao) = "<" Then
            sbQry.Append(" And a.DT_HISTORICO < '" & Utils.BuscarStringDataSQL(PDataRef) & "'")
        Else
            sbQry.Append(" AND a.DT_HISTORICO " & Trim(PCondicao) & " '" & Utils.BuscarStringDataSQL(PDataRef) & "'")
        End If

        ' Newest first, so TOP 1 picks the latest qualifying record. With records of 10 posts
        ' (month 1) and 12 posts (month 5, day 1), a reference of month 5, day 1 returns 10 with
        ' "<" and 12 with "<=".
        sbQry.Append(" ORDER BY a.DT_HISTORICO DESC")


        myReader = Find(sbQry.ToString(), "GPG")

        Do While myReader.Read
            QtVagas = myReader.GetValue(Of Long)("QT_VAGAS")
        Loop

        myReader.Close()

        Return QtVagas

    End Function

    ''' <summary>
    ''' Counts the employees whose main financial record (tpRegistro 0) for the given competence
    ''' carries this position and who match a Funcionario row. PDataRef plays no part in the query.
    ''' </summary>
    Public Function RetornaQuantidadeVagasOcupadas(pcdCargo As String, PDataRef As Date, PDataCompetencia As Date) As Integer


        Dim sbQry As New StringBuilder
        Dim myReader As SqlDataReader
        Dim QtVagas As Integer = 0
        sbQry.Clear()
        ' COUNT always returns exactly one row, so the loop reads a single value, which is 0 when
        ' nobody matches.
        sbQry.Append("SELECT count(FICHA.cdcargo) as qtVagasOcupadas")
        sbQry.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FICHA, " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F")
        sbQry.Append(" where FICHA.tpRegistro = 0 ")
        sbQry.Append("  AND FICHA.cdCargo = " & Val(pcdCargo))
        sbQry.Append("   AND FICHA.dtcompetencia = '" & Utils.BuscarStringDataSQL(PDataCompetencia) & "'")
        sbQry.Append("   AND F.cdMatricula = FICHA.cdMatricula")
        sbQry.Append("   AND F.SqContrato = FICHA.sqContrato")
        sbQry.ToString()
        myReader = Find(sbQry.ToString(), "GPG")

        Do While myReader.Read
            QtVagas = myReader.GetValue(Of Integer)("qtVagasOcupadas")
        Loop

        myReader.Close()

        Return QtVagas
    End Function


    ''' <summary>
    ''' Total occupancy is the direct holders plus those occupying the position through a function
    ''' movement. The second count excludes people already holding the position on their main
    ''' record, so they are not counted twice.
    ''' </summary>
    Private Function BuscaVagasOcupadas(ByVal pCargo As String, pDataInicio As DateTime, pDataFim As DateTime, pDataCompetencia As DateTime) As Integer

        Dim quantidadeOcupada As Integer = 0


        quantidadeOcupada = RetornaQuantidadeVagasOcupadas(pCargo, pDataFim, pDataCompetencia) + RetornaQuantidadeMovimentoFuncao(pCargo, pDataInicio, pDataFim, pDataCompetencia)


        Return quantidadeOcupada

    End Function


    ''' <summary>
    ''' Counts secondary records (tpRegistro 1) for the position in the given competence that belong
    ''' to a function movement onto that position. The person's main record for the same competence
    ''' must carry a different position.
    ''' </summary>
    Public Function RetornaQuantidadeMovimentoFuncao(pcdCargo As String, PDataRefDe As Date, PDataRefAte As Date, PDataCompetencia As Date) As Integer


        Dim sbQry As New StringBuilder
        Dim myReader As SqlDataReader
        Dim QtVagas As Integer = 0
        sbQry.Clear()

        sbQry.Append("Select  count(cdFuncao) As OcupadasMovimento ")
        sbQry.Append("  From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FICHA ")
        sbQry.Append("  INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoFuncao ON (MovimentoFuncao.CdFuncao = FICHA.cdcargo ")
        sbQry.Append("                                                                                   And ficha.cdMatricula = MovimentoFuncao.cdmatricula ")
        sbQry.Append("                                                                                   And Movimentofuncao.SqContrato = FICHA.sqContrato) ")
        ' Only movements whose contract situation has INSUBSTITUI = 0 are counted.
        sbQry.Append("  INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.SituacaoContrato ON (SituacaoContrato.cdSituacaoContrato = MovimentoFuncao.cdSituacaoContrato ")
        sbQry.Append("                                                                                    And SituacaoContrato.INSUBSTITUI = 0) ")
        ' Self-join to the same person's main record (same registration, contract and competence),
        ' used to compare its position below.
        sbQry.Append("  INNER Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FichaFinanceiraHeader FichaTPRegistro0 ON (FichaTPRegistro0.cdMatricula = FICHA.cdMatricula ")
        sbQry.Append("                                                                                                         And FichaTPRegistro0.SqContrato = FICHA.sqContrato ")
        sbQry.Append("                                                                                                         And FichaTPRegistro0.dtCompetencia = FICHA.dtCompetencia ")
        sbQry.Append("                                                                                                         And FichaTPRegistro0.tpRegistro = 0) ")
        sbQry.Append("  WHERE(FICHA.tpRegistro = 1 ")
        sbQry.Append("    And FICHA.cdCargo = " & Val(pcdCargo))
        sbQry.Append("    And FICHA.cdCargo <> FichaTPRegistro0.CdCargo ")
        sbQry.Append("    And FICHA.dtcompetencia = '" & Utils.BuscarStringDataSQL(PDataCompetencia) & "')")
        ' The movement period must contain PDataRefDe or PDataRefAte. A movement that starts after
        ' PDataRefDe and ends before PDataRefAte contains neither date and is not counted.
        sbQry.Append("    And ( '" & Utils.BuscarStringDataSQL(PDataRefDe) & "' BETWEEN MovimentoFuncao.dtInicio And MovimentoFuncao.dtfim ")
        sbQry.Append("  Or '" & Utils.BuscarStringDataSQL(PDataRefAte) & "' BETWEEN MovimentoFuncao.dtInicio  And MovimentoFuncao.dtfim)")


        Dim qtVagasOcupadasMov As Integer
        myReader = Find(sbQry.ToString(), "GPG")

        Do While myReader.Read
            ' The single COUNT row is read as Long and narrowed to Integer.
            qtVagasOcupadasMov += CType(myReader.GetValue(Of Long)("OcupadasMovimento"), Integer)
        Loop

        myReader.Close()

        QtVagas = qtVagasOcupadasMov
        Return QtVagas
    End Function

    ''' <summary>
    ''' Returns cdOrganograma from the Empresa table. With several rows the last one read wins; with
    ''' none the result is 0.
    ''' </summary>
    Public Function BuscaOrganogramaPrincipal() As Long


        Dim sbQry As New StringBuilder
        Dim myReader As SqlDataReader
        Dim cdOrganograma As Long = 0
        sbQry.Clear()

        sbQry.Append("Select * from " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa")

        myReader = Find(sbQry.ToString(), "GPG")

        Do While myReader.Read
            cdOrganograma = myReader.GetValue(Of Long)("cdOrganograma")
        Loop

        myReader.Close()

        Return cdOrganograma

    End Function

    ''' <summary>
    ''' Builds, without running it, the query listing positions active in the period, grouped so
    ''' each distinct combination of the four output columns appears once.
    ''' </summary>
    Private Function montaSQlQuadrodeVagas(ByVal pardtInicio As Date, ByVal pardtfim As Date, ByVal pardtCompetencia As Date) As StringBuilder

        Dim sbQry As New StringBuilder

        sbQry.Append("SELECT TIPOTC.cdTpCargoTC AS cd_TipoCargo ")
        sbQry.Append(",CAR.CdCargo AS CD_CARGO ")
        sbQry.Append(",CASE  ")
        ' A position with no DORVOLIXCargos row is reported with quadro type 0.
        sbQry.Append("WHEN TSCCAR.tpQuadro IS NULL ")
        sbQry.Append("THEN 0 ")
        sbQry.Append("ELSE TSCCAR.tpQuadro ")
        sbQry.Append("END AS tp_Quadro ")
        sbQry.Append(",CAR.DtLeiCargo AS dt_leiCargo ")

        sbQry.Append("FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Cargo CAR ")
        ' Left joins keep positions that lack a type mapping or an extra position row. Their
        ' cd_TipoCargo comes back null.
        sbQry.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoCargoTC TIPOTC ON (TIPOTC.cdTpCargo = CAR.TpCargo) ")
        sbQry.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXCargos TSCCAR ON (TSCCAR.cdCargo = CAR.cdCargo) ")
        ' The correlated subquery attaches only the newest QUADRO_VAGAS record dated before
        ' pardtfim. It and the MOVV join add no output columns, and GROUP BY removes any
        ' duplicates they cause.
        sbQry.Append(" LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS QVV ON (QVV.ID = (SELECT TOP 1 QV.ID ")
        sbQry.Append("                                                                                           FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO CG ")
        sbQry.Append("                                                                                           INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.QUADRO_VAGAS QV ON (QV.IDF_CARGO = CG.ID) ")
        sbQry.Append("                                                                                           LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MOV ON MOV.ID = QV.IDF_MOV_ATO_LEGAL_TAB ")
        sbQry.Append("                                                                                           WHERE CG.CDCARGO = car.cdcargo")
        sbQry.Append("                                                                                             AND QV.DT_HISTORICO < '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
        sbQry.Append("                                                                                           ORDER BY QV.DT_HISTORICO DESC)) ")
        sbQry.Append("  LEFT JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegalTabela MOVV ON MOVV.ID = QVV.IDF_MOV_ATO_LEGAL_TAB ")


        ' A position counts as active if it was never deactivated or was deactivated on or after
        ' the period start.
        sbQry.Append(" WHERE ( car.DtDesativacao IS NULL ")
        sbQry.Append("    OR car.dtDesativacao >= '" & Utils.BuscarStringDataSQL(pardtInicio) & "')")

        ' Positions whose type maps to cdTpCargoTC 9 are excluded.
        sbQry.Append("   AND CAR.cdCargo NOT IN (Select cdCargo")
        sbQry.Append("                             FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Cargo")
        sbQry.Append("                            WHERE TpCargo IN (Select cdtpCargo FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXTipoCargoTC ")
        sbQry.Append("                                               WHERE cdTpCargoTC = 9)) ")

        ' Excludes positions with a legal act of code 33, valid from before the period start,
        ' whose act code is not one marked with cdAtualizacaoCargo 3.
        sbQry.Append("                                                 AND NOT EXISTS (SELECT TOP 1 * FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegal ")
        sbQry.Append("                                                                  WHERE cdAtoPessoal NOT IN (Select CdAtoPessoal")
        sbQry.Append("                                                                                               FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal")
        sbQry.Append("                                                                                              WHERE cdAtualizacaoCargo = 3)")
        sbQry.Append("                                                                                                AND DtInicioValidade < '" & Utils.BuscarStringDataSQL(pardtInicio) & "'")
        sbQry.Append("                                                                                                AND cdAtoPessoal = 33  ")
        sbQry.Append("                                                                                                AND cdCargo = CAR.cdcargo) ")

        ' Excludes positions with an act of code 31 or 32 whose validity begins after the
        ' competence date, again ignoring act codes marked with cdAtualizacaoCargo 3.
        sbQry.Append("    AND NOT EXISTS (SELECT TOP 1 * FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MovimentoAtoLegal WHERE cdAtoPessoal NOT IN (Select CdAtoPessoal ")
        sbQry.Append("                                                                                       FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal")
        sbQry.Append("                                                                                       WHERE cdAtualizacaoCargo = 3)")
        sbQry.Append("                                                                                         AND DtInicioValidade > '" & Utils.BuscarStringDataSQL(pardtCompetencia) & "'")
        sbQry.Append("                                                                                         AND cdAtoPessoal IN (31,32) ")
        sbQry.Append("                                                                                         And cdCargo = CAR.cdcargo) ")

        ' Excludes positions that have a table movement (CDTABELA 1, movement type 7, key equal to
        ' the position code) valid before the period start, whose act is marked with
        ' cdAtualizacaoCargo 3.
        sbQry.Append("  " & vbTab & "And Not  EXISTS (Select Top 1 * ")
        sbQry.Append("          From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.MOVIMENTOATOLEGALTABELA As MALTT ")
        sbQry.Append("          Left Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.DORVOLIXAtualizacaoAtoPessoal As TCSCAAP On (TCSCAAP.CdAtoPessoal = MALTT.CDATOPESSOAL) ")
        sbQry.Append("          WHERE MALTT.CDTABELA = 1 ")
        sbQry.Append("                And MALTT.cdTipoMovimentoAto = 7 ")
        sbQry.Append("                And MALTT.CDCHAVE = CAR.cdCargo ")
        sbQry.Append("               And TCSCAAP.cdAtualizacaoCargo = 3 ")
        sbQry.Append("               And MALTT.DTINICIOVALIDADE < '" & Utils.BuscarStringDataSQL(pardtInicio) & "') ")


        ' Grouping on every selected column acts as DISTINCT over the rows multiplied by the
        ' joins.
        sbQry.Append(" GROUP BY TIPOTC.cdTpCargoTC ")
        sbQry.Append("    , CAR.CdCargo ")
        sbQry.Append("    , TSCCAR.tpQuadro ")
        sbQry.Append("    , CAR.DtLeiCargo ")

        Return sbQry


    End Function
End Class
