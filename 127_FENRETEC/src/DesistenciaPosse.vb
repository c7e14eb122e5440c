' Loads classification rows that have a dtDesistencia from the GPG connection and maps them to
' DesistenciaPosse objects. ObterDesistenciaPosse builds one query per bimester with
' montaSqlDesistenciaPosse, then one more for the retroactive window when it is set.
' montaListDesistenciaPosse maps each reader into objects. The running list count is passed along,
' so idRetorno numbers continue across all queries, starting at 1.
Imports System.Data.SqlClient
Imports JALTENOR.GP.Dominio

Public Class DesistenciaPosse
    ''' <summary>
    ''' Backing field for tipoQuadro: the property is exposed as Long but stored as Integer, so CInt
    ''' throws an OverflowException for values outside the Integer range.
    ''' </summary>
    Private _tipoQuadro As Integer

    Public Property idRetorno As Integer
    Public Property numeroEdital As String
    Public Property numeroEspecialidade As Integer
    Public Property numeroInscricao As Long
    Public Property tipoQuadro As Long
        Get
            Return _tipoQuadro
        End Get
        Set(value As Long)
            _tipoQuadro = CInt(value)
        End Set
    End Property
    Public Property codigoCargo As String
    Public Property dataInicioVigenciaCargo As String
    Public Property dataDesistencia As String
End Class


Public Class DesistenciaPosseDao
    Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of DesistenciaPosse)

    ''' <summary>
    ''' Params must be a GPComum.ParametrosMetodoOpen; any other type makes DirectCast throw an
    ''' InvalidCastException.
    ''' </summary>
    Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of DesistenciaPosse)
        Dim parametro As GPComum.ParametrosMetodoOpen = DirectCast(Params, GPComum.ParametrosMetodoOpen)
        Return ObterDesistenciaPosse(parametro)

    End Function
    Public Function ObterDesistenciaPosse(parametros As GPComum.ParametrosMetodoOpen) As List(Of DesistenciaPosse)
        Dim lstRSPD As List(Of DesistenciaPosse)
        Dim lstDesistenciaTotal As New List(Of DesistenciaPosse)
        Dim rs As SqlDataReader
        Dim _sql As New Text.StringBuilder

        For Each bimestre As GPComum.Bimestre In parametros.ListaBimestres

            _sql.Clear()
            _sql = montaSqlDesistenciaPosse(bimestre.DataInicio, bimestre.DataFim, parametros.EhCargaInicial)

            rs = Find(_sql.ToString, "GPG")
            ' Passing the current count keeps the ids continuous: if the first bimester returns 3
            ' rows (ids 1 to 3), the next one starts at 4.
            lstDesistenciaTotal.AddRange(montaListDesistenciaPosse(rs, lstDesistenciaTotal.Count))
            rs.Close()
        Next

        ' The retroactive range runs only when CompetenciaDeRetroativa is a non-default date, and
        ' its rows are numbered after all bimester rows.
        If IsDate(parametros.CompetenciaDeRetroativa) AndAlso parametros.CompetenciaDeRetroativa <> Nothing Then
            _sql.Clear()

            _sql = montaSqlDesistenciaPosse(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, parametros.EhCargaInicial)
            rs = Find(_sql.ToString, "GPG")

            lstDesistenciaTotal.AddRange(montaListDesistenciaPosse(rs, lstDesistenciaTotal.Count))
            rs.Close()

        End If

        lstRSPD = lstDesistenciaTotal

        Return lstRSPD
    End Function
    Private Function montaListDesistenciaPosse(reader As SqlDataReader, idRetorno As Integer) As List(Of DesistenciaPosse)

        Dim lstRSPD As New List(Of DesistenciaPosse)

        ' Ids start at one above the value passed in and follow the query's row order.
        Dim cont As Integer = idRetorno
        While reader.Read()
            cont += 1
            Dim resultadoSelecaoPublicao As New DesistenciaPosse()
            resultadoSelecaoPublicao.idRetorno = cont

            ' The edital number is cdNroAno plus a suffix: cdTipoConcurso 0 gives "C" and any
            ' other value gives "P", so "0122019" becomes "0122019C".
            If reader.GetValue(Of Integer)("cdTipoConcurso") = 0 Then
                resultadoSelecaoPublicao.numeroEdital = reader.GetValue(Of String)("cdNroAno") + "C"
            Else
                resultadoSelecaoPublicao.numeroEdital = reader.GetValue(Of String)("cdNroAno") + "P"
            End If
            resultadoSelecaoPublicao.numeroEspecialidade = reader.GetValue(Of Integer)("nrEspecialidade")
            resultadoSelecaoPublicao.numeroInscricao = reader.GetValue(Of Long)("cdInscricao")
            resultadoSelecaoPublicao.tipoQuadro = reader.GetValue(Of Integer)("tpQuadro")
            resultadoSelecaoPublicao.codigoCargo = reader.GetValue(Of String)("cdCargo").Trim
            ' Both dates become yyyy-MM-dd strings to fit the string-typed properties.
            resultadoSelecaoPublicao.dataInicioVigenciaCargo = reader.GetValue(Of Date)("dtInicioVigenciaCargo").ToString("yyyy-MM-dd")
            resultadoSelecaoPublicao.dataDesistencia = reader.GetValue(Of Date)("dtDesistencia").ToString("yyyy-MM-dd")

            lstRSPD.Add(resultadoSelecaoPublicao)
        End While

        Return lstRSPD
    End Function

    Private Function montaSqlDesistenciaPosse(pardtInicio As Date, pardtfim As Date, parEhCargaInicial As Boolean) As System.Text.StringBuilder
        Dim _sql As New Text.StringBuilder
        _sql.Append(" Select CONCURSO.cdNroAno As cdNroAno, ")
        ' The especialidade is the constant 1 for every row.
        _sql.Append(" 01 as nrEspecialidade,")
        _sql.Append(" CLASSIFICACAO.cdInscricao as cdInscricao,")
        _sql.Append(" CCARGO.TpQuadro as tpQuadro,")
        _sql.Append(" CCARGO.cdCargo as cdCargo,")
        _sql.Append(" CARGO.DtLeiCargo as dtInicioVigenciaCargo,")
        _sql.Append(" CLASSIFICACAO.dtDesistencia as dtDesistencia, ")
        _sql.Append(" CONCURSO.cdTipoConcurso ")
        ' Each table is qualified with the database name from
        ' clsBO_ParametrosSistema.NomeFisicoDB.
        _sql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CONC_CLASSIFICACAO CLASSIFICACAO")
        _sql.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Conc_Concurso CONCURSO ON")
        _sql.Append(" (CONCURSO.cdTipoConcurso = CLASSIFICACAO.cdTipoConcurso")
        _sql.Append(" AND CONCURSO.cdNroAno = CLASSIFICACAO.cdNroAno)")
        _sql.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CONC_Cargo CCARGO ON")
        _sql.Append(" (CCARGO.cdTipoConcurso = CONCURSO.cdTipoConcurso AND CCARGO.cdNroAno = CONCURSO.cdNroAno ")
        _sql.Append("                                                  AND CLASSIFICACAO.cdcargo = CCARGO.cdcargo ")
        ' A classification with a null ID_CARGOFUNCAO matches every concurso cargo with the same
        ' cdCargo.
        _sql.Append(" And (CLASSIFICACAO.ID_CARGOFUNCAO = CCARGO.ID_CARGOFUNCAO Or CLASSIFICACAO.ID_CARGOFUNCAO Is null) ) ")
        _sql.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO ON")
        _sql.Append(" (CCARGO.cdCargo = CARGO.cdCargo) ")
        _sql.Append("  ")

        _sql.Append(" WHERE ")
        _sql.Append(" CLASSIFICACAO.dtDesistencia Is Not NULL ")
        ' An initial load takes every desistência before pardtfim. Otherwise the window runs from
        ' pardtInicio inclusive to pardtfim exclusive, so a date equal to pardtfim belongs only to
        ' a window that starts there.
        If (parEhCargaInicial) Then
            _sql.Append(" AND CLASSIFICACAO.dtDesistencia < '" + Utils.BuscarStringDataSQL(pardtfim) + "'")
        Else
            _sql.Append(" AND (CLASSIFICACAO.dtDesistencia >= '" + Utils.BuscarStringDataSQL(pardtInicio) + "' AND CLASSIFICACAO.dtDesistencia < '" + Utils.BuscarStringDataSQL(pardtfim) + "')")
        End If

        ' Ordering by date and then cdNroAno fixes the order in which idRetorno values are
        ' assigned.
        _sql.Append(" Order By CLASSIFICACAO.dtDesistencia, cdNroAno")

        Return _sql
    End Function

End Class
