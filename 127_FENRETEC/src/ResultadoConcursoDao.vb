' Builds the list of contest results published in each selected bimester and, when a retroactive
' competence is set, in the retroactive range too. Open casts its parameter to
' ParametrosMetodoOpen and delegates to ObterResultadoConcurso, which runs one query per bimester
' built by montaSQLResultadoConcurso on the GPG connection and maps each row to a
' ResultadoConcurso. It then runs the retroactive query with the same mapping. One counter numbers
' the rows across all passes.
Imports System.Data.SqlClient
Imports Torravo.AdmDados.Common.DAO
Imports FENRETEC.GPComum
Public Class ResultadoConcursoDao
    Inherits AbstractDAO(Of ResultadoConcurso)

#Region "Construtores"
    Public Sub New()


    End Sub

#End Region
    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of ResultadoConcurso)

        Dim Parametros As ParametrosMetodoOpen
        ' Params must be a ParametrosMetodoOpen; another type makes this assignment throw
        ' InvalidCastException, and Nothing leads to a NullReferenceException when
        ' ObterResultadoConcurso reads ListaBimestres.
        Parametros = Params
        Return ObterResultadoConcurso(Parametros)

    End Function

    Public Function ObterResultadoConcurso(parametros As ParametrosMetodoOpen) As List(Of ResultadoConcurso)

        Dim listaResultadoConcurso As New List(Of ResultadoConcurso)
        Dim SQL As New System.Text.StringBuilder
        ' Shared by the bimester loop and the retroactive pass, so IdRetorno runs 1, 2, 3 over the
        ' whole returned list, not per bimester.
        Dim contador As Int32 = 0
        Dim objDR As SqlClient.SqlDataReader

        For Each item In parametros.ListaBimestres
            SQL.Clear()
            SQL.Clear()
            SQL = montaSQLResultadoConcurso(item.DataInicio, item.DataFim, parametros.EhCargaInicial)
            ' Bimesters are read in list order and their rows appended in that order; each gets
            ' its own reader, closed at the end of the iteration before the variable is reused.
            objDR = MyBase.Find(SQL.ToString, "GPG")
            While objDR.Read

                Dim ItemResultadoConcurso = New ResultadoConcurso
                'Acha o tipo concurso
                If objDR.GetValue(Of Int32)("cdTipoConcurso") = 0 Then
                    ItemResultadoConcurso.TipoEdital = 1
                    ItemResultadoConcurso.NumeroEdital = objDR.GetValue(Of String)("cdNroAno") & "C"
                Else
                    ItemResultadoConcurso.TipoEdital = 2
                    ItemResultadoConcurso.NumeroEdital = objDR.GetValue(Of String)("cdNroAno") & "P"
                End If
                contador += 1

                ItemResultadoConcurso.IdRetorno = contador
                ItemResultadoConcurso.NumeroAnoConcurso = objDR.GetValue(Of String)("cdNroAno")
                ItemResultadoConcurso.codigoCargo = objDR.GetValue(Of String)("cdCargo")
                ItemResultadoConcurso.tipoQuadro = objDR.GetValue(Of Int32)("TpQuadro")
                ItemResultadoConcurso.numeroInscricao = objDR.GetValue(Of Int64)("cdInscricao")
                ' The query replaces a missing law date with the server's current date, so this
                ' text is never empty; it is stored in year-month-day form.
                ItemResultadoConcurso.dataInicioVigenciaCargo = objDR.GetValue(Of Date)("DtLeiCargo").ToString("yyyy-MM-dd")
                ' The CPF is parsed as an unsigned number and padded to 11 digits, so 1234567890
                ' becomes 01234567890 and a Nothing value becomes eleven zeros; text with dots or
                ' dashes makes Convert throw FormatException and stops the whole load.
                ItemResultadoConcurso.numeroCPF = Convert.ToUInt64(objDR.GetValue(Of String)("NrCPF")).ToString("00000000000")
                ItemResultadoConcurso.nomeAprovado = objDR.GetValue(Of String)("dsNome")
                ItemResultadoConcurso.numeroClassificacao = objDR.GetValue(Of Int64)("nrClassificacao")
                ' Every row gets specialty 01, which the property stores as the number 1.
                ItemResultadoConcurso.numeroEspecialidade = "01"
                ItemResultadoConcurso.notaFinalAprovado = objDR.GetValue(Of Decimal)("nrNota")
                ' Any nonzero deficiency type marks the candidate as S.
                If objDR.GetValue(Of Int32)("cdTipoDeficiencia") = 0 Then
                    ItemResultadoConcurso.indicativoPortadorDeficiencia = "N"
                Else
                    ItemResultadoConcurso.indicativoPortadorDeficiencia = "S"
                End If

                listaResultadoConcurso.Add(ItemResultadoConcurso)
            End While
            objDR.Close()
        Next

        ' The retroactive pass runs only when CompetenciaDeRetroativa holds a non-default Date;
        ' left unset it equals Nothing, Date.MinValue, and only the bimester rows are returned.
        If IsDate(parametros.CompetenciaDeRetroativa) = False Then
            Return listaResultadoConcurso
        Else
            If parametros.CompetenciaDeRetroativa = Nothing Then Return listaResultadoConcurso
        End If

        SQL.Clear()
        ' The same initial-load flag applies here, and rows already read for a bimester whose
        ' range overlaps this one are added again with a new IdRetorno.
        SQL = montaSQLResultadoConcurso(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, parametros.EhCargaInicial)

        objDR = MyBase.Find(SQL.ToString, "GPG")
        ' Same mapping as the bimester loop; a change to one copy must be repeated in the other.
        While objDR.Read
            Dim ItemResultadoConcurso = New ResultadoConcurso
            'Acha o tipo concurso
            If objDR.GetValue(Of Int32)("cdTipoConcurso") = 0 Then
                ItemResultadoConcurso.TipoEdital = 1
                ItemResultadoConcurso.NumeroEdital = objDR.GetValue(Of String)("cdNroAno") & "C"
            Else
                ItemResultadoConcurso.TipoEdital = 2
                ItemResultadoConcurso.NumeroEdital = objDR.GetValue(Of String)("cdNroAno") & "P"
            End If
            contador += 1

            ItemResultadoConcurso.IdRetorno = contador
            ItemResultadoConcurso.NumeroAnoConcurso = objDR.GetValue(Of String)("cdNroAno")
            ItemResultadoConcurso.codigoCargo = objDR.GetValue(Of String)("cdCargo")
            ItemResultadoConcurso.tipoQuadro = objDR.GetValue(Of Int32)("TpQuadro")
            ItemResultadoConcurso.numeroInscricao = objDR.GetValue(Of Int64)("cdInscricao")
            ItemResultadoConcurso.dataInicioVigenciaCargo = objDR.GetValue(Of Date)("DtLeiCargo").ToString("yyyy-MM-dd")
            ItemResultadoConcurso.numeroCPF = Convert.ToUInt64(objDR.GetValue(Of String)("NrCPF")).ToString("00000000000")
            ItemResultadoConcurso.nomeAprovado = objDR.GetValue(Of String)("dsNome")
            ItemResultadoConcurso.numeroClassificacao = objDR.GetValue(Of Int64)("nrClassificacao")
            ItemResultadoConcurso.numeroEspecialidade = "01"
            ItemResultadoConcurso.notaFinalAprovado = objDR.GetValue(Of Decimal)("nrNota")
            If objDR.GetValue(Of Int32)("cdTipoDeficiencia") = 0 Then
                ItemResultadoConcurso.indicativoPortadorDeficiencia = "N"
            Else
                ItemResultadoConcurso.indicativoPortadorDeficiencia = "S"
            End If

            listaResultadoConcurso.Add(ItemResultadoConcurso)
        End While
        objDR.Close()
        Return listaResultadoConcurso

    End Function

    ''' <summary>
    ''' Returns a new builder on each call, selecting published contests joined to their cargo, the
    ''' cargo's law date and the classified candidates.
    ''' </summary>
    Private Function montaSQLResultadoConcurso(pardtInicio As Date, pardtfim As Date, parEhCargaInicial As Boolean) As System.Text.StringBuilder

        Dim SQL As New System.Text.StringBuilder

        SQL.Append("Select Concurso.cdNroAno")
        SQL.Append(", Concurso.cdTipoConcurso ")
        SQL.Append("           ,CONCCLA.cdInscricao ")
        SQL.Append("           ,CONC_CARGO.TpQuadro ")
        SQL.Append("           ,CONC_CARGO.cdCargo ")
        SQL.Append("           ,COALESCE(CARGO.DtLeiCargo, GETDATE()) AS DtLeiCargo ")
        SQL.Append("           ,CONCCLA.nrCPF ")
        SQL.Append("           ,CONCCLA.dsNome ")
        SQL.Append("           ,CONCCLA.nrClassificacao ")
        SQL.Append("		   ,CONCCLA.cdTipoDeficiencia ")
        SQL.Append("           ,CONCCLA.nrNota ")
        ' Every table is qualified with the database name from clsBO_ParametrosSistema, so the
        ' query reads that database regardless of the connection's default one.
        SQL.Append("      From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CONC_Concurso Concurso ")
        SQL.Append("      inner Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CONC_CARGO  On (CONC_CARGO.cdTipoConcurso = Concurso.cdTipoConcurso And CONC_CARGO.cdNroAno = Concurso.cdNroAno) ")
        SQL.Append("      inner Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CARGO CARGO ON (cargo.CdCargo = conc_cargo.cdCargo) ")
        SQL.Append("      inner Join " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.CONC_CLASSIFICACAO CONCCLA ON (conccla.cdTipoConcurso = conc_cargo.cdTipoConcurso ")
        SQL.Append("	                                                                                             And conccla.cdNroAno = conc_cargo.cdNroAno ")
        SQL.Append("                                                                                                 And conccla.cdcargo = conc_cargo.cdcargo ")
        ' A classification with a null ID_CARGOFUNCAO matches every cargo row of its contest and
        ' cargo code, so it can appear once per such row.
        SQL.Append("                                                                                                 And (conccla.ID_CARGOFUNCAO = conc_cargo.ID_CARGOFUNCAO Or conccla.ID_CARGOFUNCAO Is null)) ")
        SQL.Append(" WHERE ")
        SQL.Append(" CONCURSO.dtPublicacao Is Not NULL ")

        ' Outside initial load the range is half-open: a publication at pardtInicio is included
        ' and one at pardtfim is excluded. In initial load pardtInicio is ignored and everything
        ' published before pardtfim is returned, so each bimester pass also returns the rows of
        ' earlier bimesters.
        If Not parEhCargaInicial Then
            SQL.Append("  AND CONCURSO.dtPublicacao >= '" & Utils.BuscarStringDataSQL(pardtInicio) & "'")
            SQL.Append("  AND CONCURSO.dtPublicacao < '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
        Else
            SQL.Append("  AND CONCURSO.dtPublicacao < '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
        End If

        Return SQL

    End Function

End Class
