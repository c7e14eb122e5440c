' Loads published contests from CONC_Concurso and turns each row into a Concurso. ObterConcurso
' runs one query per bimester in the parameters, then optionally one more for a retroactive
' window, and montaSQLConcurso builds each query's date filter. For every contest row read,
' RetornaValorPercentualVagasPortadorDeficiência issues a further query against CONC_Cargo to
' derive the disabled-applicant vacancy percentage. A single counter numbers the results across
' all these queries, so idRetorno runs 1..n over the whole returned list.
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Text
Imports JALTENOR.Logs
Imports System.Xml.Serialization
Imports Ent = FENRETEC.Contratacao
Imports FENRETEC.GPComum

Public Class ConcursoDao
	Inherits AbstractDAO(Of Concurso)

	Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of Concurso)

		' Params must be a ParametrosMetodoOpen; DirectCast throws InvalidCastException for any
		' other type.
		Dim parametros As ParametrosMetodoOpen = DirectCast(Params, ParametrosMetodoOpen)

		Return ObterConcurso(parametros)

	End Function

    Public Function ObterConcurso(parametros As ParametrosMetodoOpen) As List(Of Concurso)
        Dim resultado As New List(Of Concurso)
        Dim sql As New StringBuilder
        ' Declared outside the loops so numbering carries on across bimesters and the retroactive
        ' pass instead of restarting at 1 for each query.
        Dim contadorConcurso As Integer = 0

        Dim conn As SqlClient.SqlDataReader


        ' Each bimester adds the contests published in its own [DataInicio, DataFim) window,
        ' unless EhCargaInicial widens the filter to everything published before DataFim.
        For Each bimestre As Bimestre In parametros.ListaBimestres

            sql.Clear()
            sql = montaSQLConcurso(bimestre.DataInicio, bimestre.DataFim, parametros.EhCargaInicial)

            conn = Find(sql.ToString, "GPG")

            Do While conn.Read()
                contadorConcurso += 1

                Dim _Concurso As New Concurso

                With _Concurso
                    .idRetorno = contadorConcurso
                    .idConcurso = conn.GetValue(Of Integer)("ID") 'ID do CONC_Concurso
                    .NumeroAnoConcurso = conn.GetValue(Of String)("cdNroAno")

                    ' cdTipoConcurso 0 marks a contest and any other value a selection process.
                    ' The edital number is cdNroAno plus a letter: cdNroAno "123" with type 0
                    ' gives "123C", and with type 2 gives "123P".
                    If conn.GetValue(Of Integer)("cdTipoConcurso") = 0 Then 'Tipo de Concurso
                        .TipoEdital = Concurso.enumTipoEdital.Concurso
                        .NumeroEdital = conn.GetValue(Of String)("cdNroAno") & "C"
                    Else
                        .TipoEdital = Concurso.enumTipoEdital.Processo
                        .NumeroEdital = conn.GetValue(Of String)("cdNroAno") & "P"
                    End If

                    .DataHomologacaoResultado = conn.GetValue(Of Date)("dtHomologacao")
                    .DataValidadeConcurso = conn.GetValue(Of Date)("dtValidade")
                    .DataProrrogavelConcurso = conn.GetValue(Of Date)("dtProrrogacao")
                    ' Runs a separate CONC_Cargo query for every contest row read.
                    .ValorPercentualPortadorDeficiencia = RetornaValorPercentualVagasPortadorDeficiência(conn.GetValue(Of Integer)("cdTipoConcurso"), conn.GetValue(Of String)("cdNroAno"))

                End With

                resultado.Add(_Concurso)

            Loop
            conn.Close()

        Next

        ' The retroactive pass runs only when CompetenciaDeRetroativa is a valid date other than
        ' Date.MinValue, which is what CDate(Nothing) yields. Otherwise the bimester results are
        ' returned as they are.
        If Not IsDate(parametros.CompetenciaDeRetroativa) OrElse parametros.CompetenciaDeRetroativa = CDate(Nothing) Then
            Return resultado
        End If


        sql.Clear()
        sql = montaSQLConcurso(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, parametros.EhCargaInicial)

        conn = Find(sql.ToString, "GPG")

        ' Rows from the retroactive window are appended after the bimester rows with no duplicate
        ' check. A contest matching both windows therefore appears twice, with different idRetorno
        ' values.
        Do While conn.Read()
            contadorConcurso += 1

            Dim _Concurso As New Concurso

            With _Concurso
                .idRetorno = contadorConcurso
                .idConcurso = conn.GetValue(Of Integer)("ID") 'ID do CONC_Concurso
                .NumeroAnoConcurso = conn.GetValue(Of String)("cdNroAno")

                If conn.GetValue(Of Integer)("cdTipoConcurso") = 0 Then 'Tipo de Concurso
                    .TipoEdital = Concurso.enumTipoEdital.Concurso
                    .NumeroEdital = conn.GetValue(Of String)("cdNroAno") & "C"
                Else
                    .TipoEdital = Concurso.enumTipoEdital.Processo
                    .NumeroEdital = conn.GetValue(Of String)("cdNroAno") & "P"
                End If

                .DataHomologacaoResultado = conn.GetValue(Of Date)("dtHomologacao")
                .DataValidadeConcurso = conn.GetValue(Of Date)("dtValidade")
                .DataProrrogavelConcurso = conn.GetValue(Of Date)("dtProrrogacao")
                .ValorPercentualPortadorDeficiencia = RetornaValorPercentualVagasPortadorDeficiência(conn.GetValue(Of Integer)("cdTipoConcurso"), conn.GetValue(Of String)("cdNroAno"))

            End With

            resultado.Add(_Concurso)

        Loop
        conn.Close()

        Return resultado


    End Function

    ''' <summary>
    ''' Returns 0 when no CONC_Cargo row qualifies. Explicit pcVagasDeficientes values take
    ''' precedence and are added up: rows with 5 and 10 give 15. Only when no row has a positive
    ''' percentage is the value derived from counts. For example, rows with 10 vacancies/2 reserved
    ''' and 30/3 give 5 / 40 * 100 = 12.5.
    ''' </summary>
    Public Function RetornaValorPercentualVagasPortadorDeficiência(pTipoConcurso As Integer, pcdNroAno As String) As Decimal
        Dim resultado As Decimal
        Dim sql As New StringBuilder
        Dim conn As SqlClient.SqlDataReader

        resultado = 0
        Dim lnTotalVagas As Int64 = 0
        Dim lnTotalVagasDeficientes As Int64 = 0
        Dim lnTotalPercentual As Decimal = 0
        Dim lnPercentualVagasDeficientes As Decimal = 0

        sql.Clear()
        sql.Append("  SELECT nrVagas, nrVagasDeficientes, pcVagasDeficientes ")
        sql.Append("   From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CONC_Cargo CARGO ")
        sql.Append(" WHERE CARGO.cdTipoConcurso = " & pTipoConcurso)
        sql.Append(" And CARGO.cdNroAno = " & pcdNroAno)


        conn = Find(sql.ToString, "GPG")

        Do While conn.Read()
            ' A row counts toward the vacancy totals only if both its total and its reserved
            ' vacancy numbers are positive. A cargo with vacancies but none reserved therefore
            ' does not lower the ratio.
            If conn.GetValue(Of Int64)("nrVagas") > 0 And conn.GetValue(Of Int64)("nrVagasDeficientes") > 0 Then
                lnTotalVagas += conn.GetValue(Of Int64)("nrVagas")
                lnTotalVagasDeficientes += conn.GetValue(Of Int64)("nrVagasDeficientes")
            End If

            If conn.GetValue(Of Decimal)("pcVagasDeficientes") > 0 Then
                lnTotalPercentual += conn.GetValue(Of Decimal)("pcVagasDeficientes")
            End If
        Loop

        ' Math.Round uses banker's rounding by default, so a summed 12.345 becomes 12.34.
        If lnTotalPercentual > 0 Then
            lnPercentualVagasDeficientes = Math.Round(lnTotalPercentual, 2)
        Else
            If lnTotalVagas > 0 Then
                lnPercentualVagasDeficientes = Math.Round((lnTotalVagasDeficientes / lnTotalVagas * 100), 2)
            End If
        End If

        conn.Close()

        resultado = lnPercentualVagasDeficientes

        Return resultado

    End Function

    ''' <summary>
    ''' In a normal run the filter is the half-open range pardtInicio &lt;= dtPublicacao &lt;
    ''' pardtfim. On an initial load pardtInicio is ignored and every contest published before
    ''' pardtfim is returned. Contests with no publication date are excluded in both cases.
    ''' </summary>
    Private Function montaSQLConcurso(pardtInicio As Date, pardtfim As Date, parEhCargaInicial As Boolean) As StringBuilder

        Dim sql As New StringBuilder

        sql.Append("  Select Concurso.cdNroAno ")
        sql.Append(", Concurso.cdTipoConcurso ")
        sql.Append("   ,CONCURSO.dtHomologacao ")
        sql.Append(", Concurso.dtValidade ")
        sql.Append(", Concurso.dtProrrogacao  ")
        sql.Append(", Concurso.ID ")

        sql.Append("   From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CONC_Concurso CONCURSO ")


        sql.Append(" WHERE ")
        sql.Append(" CONCURSO.dtPublicacao Is Not NULL ")

        If Not parEhCargaInicial Then
            sql.Append("  AND CONCURSO.dtPublicacao >= '" & Utils.BuscarStringDataSQL(pardtInicio) & "'")
            sql.Append("  AND CONCURSO.dtPublicacao < '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
        Else
            sql.Append("  AND CONCURSO.dtPublicacao < '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
        End If

        Return sql
    End Function

End Class
