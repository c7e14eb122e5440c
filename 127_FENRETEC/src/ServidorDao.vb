' Loads servant records from the payroll database for each bimestre in the request, and also for
' the retroactive range when one is given. Open passes the parameters to ObterServidor. For each
' period, ObterServidor picks an organogram from the UG's lotações, collects that organogram's
' locais, gets the query text from montaSqlServidor, runs it through Find on the "GPG" connection
' and turns the rows into Servidor objects with montaListServidor. On a carga inicial the query
' also takes in the matrículas returned by three other DAOs. All periods' rows go into one list
' without removing duplicates.
Imports Torravo.AdmDados.Common.DAO
Imports System.Text
Imports Torravo.AdmDados.Common

Public Class ServidorDao
    Inherits AbstractDAO(Of Servidor)


    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of Servidor)
        ' Params is converted without a check, so a value of another type fails here, and Nothing
        ' reaches ObterServidor as Nothing.
        Dim param As GPComum.ParametrosMetodoOpen = Params
        Return ObterServidor(param)
    End Function

    Public Function ObterServidor(parametros As GPComum.ParametrosMetodoOpen) As List(Of Servidor)
        Dim strSql As New StringBuilder
        Dim vListaServidores As New List(Of Servidor)
        Dim reader As SqlClient.SqlDataReader
        Dim listaLocais As List(Of Integer)
        Dim strmatriculas As String = ""
        Dim lotacaoDeP1 As Integer
        ' strmatriculas keeps its value after the loop, so the retroactive query reuses the list
        ' built in the last bimestre. It stays an empty string when EhCargaInicial is false.
        For Each bimestre In parametros.ListaBimestres
            If parametros.EhCargaInicial Then
                Dim listaVinculoInativo = AdmDadosController.GetDAO(Of DadosVinculoInativo)().Open(parametros)
                Dim listaServidorVinculos As New List(Of String)
                listaServidorVinculos = (From c In listaVinculoInativo Select c.MatriculaSemSqContrato.ToString()).ToList()
                Dim listaVinculoPensionista = AdmDadosController.GetDAO(Of DadosVinculoPensionista)().Open(parametros)
                listaServidorVinculos.AddRange((From c In listaVinculoPensionista Select c.MatriculaSemSqContrato.ToString()).ToList())
                Dim listaDadosFuncionaisAgentePublicoAtivo = AdmDadosController.GetDAO(Of DadosFuncionaisAgentePublicoAtivo)().Open(parametros)
                listaServidorVinculos.AddRange((From c In listaDadosFuncionaisAgentePublicoAtivo Select c.MatriculaSemSqContrato.ToString()).ToList())
                ' Distinct drops matrículas shared by the three sources, and montaSqlServidor
                ' pastes the comma-joined text into an IN list.
                strmatriculas = String.Join(",", listaServidorVinculos.Distinct)
            End If
            ' Picks the organogram with the latest start that is not after the bimestre's end. For
            ' example, starts on days 10 and 40 with the bimestre ending on day 30 give the day-10
            ' organogram.
            lotacaoDeP1 =
    (From x In parametros.LotacoesUG Where x.dtInicioOrganogramaPrincipal <= bimestre.DataFim Order By x.dtInicioOrganogramaPrincipal Descending).Select(Function(x) x.cdOrganograma).FirstOrDefault()
            ' FirstOrDefault yields 0 when no organogram had started by then, so the earliest one
            ' starting on or after the end is used instead. An organogram coded 0 is therefore
            ' treated as not found.
            If lotacaoDeP1 = 0 Then
                lotacaoDeP1 =
    (From x In parametros.LotacoesUG Where x.dtInicioOrganogramaPrincipal >= bimestre.DataFim Order By x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()
            End If
            ' Flattens the locais of every lotação that matches the selected UG and the chosen
            ' organogram. Grouping on the value itself removes repeated locais.
            listaLocais = (From x In parametros.LotacoesUG Where x.UG = parametros.UGSelecionada And x.cdOrganograma = lotacaoDeP1 Select x.Locais) _
                    .SelectMany((Function(x) x)) _
                    .GroupBy(Function(x) x).Select(Function(x) x.Key).ToList()

            strSql = montaSqlServidor(bimestre.DataInicio, bimestre.DataFim, listaLocais, strmatriculas, parametros)
            reader = Find(strSql.ToString, "GPG")
            vListaServidores.AddRange(montaListServidor(reader))
            ' montaListServidor only reads the reader, so it is closed here once that period's
            ' rows are taken.
            reader.Close()
        Next
        ' Runs only when CompetenciaDeRetroativa is a date that differs from its default value.
        If IsDate(parametros.CompetenciaDeRetroativa) AndAlso Not parametros.CompetenciaDeRetroativa = Nothing Then

            lotacaoDeP1 =
              (From x In parametros.LotacoesUG Where x.dtInicioOrganogramaPrincipal <= parametros.CompetenciaAteRetroativa Order By x.dtInicioOrganogramaPrincipal Descending).Select(Function(x) x.cdOrganograma).FirstOrDefault()
            ' The fallback compares against CompetenciaDeRetroativa, the start of the range, while
            ' the first lookup uses CompetenciaAteRetroativa, its end.
            If lotacaoDeP1 = 0 Then
                lotacaoDeP1 =
    (From x In parametros.LotacoesUG Where x.dtInicioOrganogramaPrincipal >= parametros.CompetenciaDeRetroativa Order By x.dtInicioOrganogramaPrincipal).Select(Function(x) x.cdOrganograma).FirstOrDefault()
            End If
            listaLocais = (From x In parametros.LotacoesUG Where x.UG = parametros.UGSelecionada And x.cdOrganograma = lotacaoDeP1 Select x.Locais) _
                    .SelectMany((Function(x) x)) _
                    .GroupBy(Function(x) x).Select(Function(x) x.Key).ToList()
            strSql.Clear()
            strSql = montaSqlServidor(parametros.CompetenciaDeRetroativa, parametros.CompetenciaAteRetroativa, listaLocais, strmatriculas, parametros)
            reader = Find(strSql.ToString, "GPG")
            vListaServidores.AddRange(montaListServidor(reader))
            reader.Close()
            Return vListaServidores
        End If
        Return vListaServidores
    End Function

    ''' <summary>
    ''' Consumes every remaining row and leaves closing the reader to the caller.
    ''' </summary>
    Private Function montaListServidor(reader As SqlClient.SqlDataReader) As List(Of Servidor)
        Dim vListaServidor = New List(Of Servidor)
        While reader.Read
            Dim vServidor = New Servidor

            ' Matrícula is cdMatricula followed by sqContrato padded to two digits, so "1234" and
            ' "5" give "123405". A non-numeric sqContrato makes Convert.ToUInt64 throw.
            vServidor.Matricula = reader.GetValue(Of String)("cdMatricula") & _
                Convert.ToUInt64(reader.GetValue(Of String)("sqContrato")).ToString("00")
            vServidor.Nome = reader.GetValue(Of String)("nmPessoa").Trim()
            vServidor.DataNascimento = reader.GetValue(Of Date)("dtNascimento").ToString("yyyy-MM-dd")
            vServidor.NomeMae = reader.GetValue(Of String)("nmMae").Trim()
            vServidor.NomePai = reader.GetValue(Of String)("nmPai").Trim()
            ' CPF is normalised to eleven digits with leading zeros, so "123" becomes
            ' "00000000123".
            vServidor.CPF = Convert.ToUInt64(reader.GetValue(Of String)("NrCPF")).ToString("00000000000")
            vServidor.RG = reader.GetValue(Of String)("NrIdentidade").Trim()
            ' Any ChrW(1) characters in the identity number become spaces.
            vServidor.RG = vServidor.RG.Replace(ChrW(1), " ")
            vServidor.TituloEleitoral = reader.GetValue(Of String)("NrTituloEleitoral").Trim()
            vServidor.CertificadoReservista = reader.GetValue(Of String)("NrCarteiraReservista").Trim()
            vServidor.PIS = reader.GetValue(Of String)("NrPis")
            ' The query returns '01' for sex 'M' and '02' for every other value, NULL included.
            vServidor.Sexo = reader.GetValue(Of Integer)("tpSexo")

            vListaServidor.Add(vServidor)
        End While
        Return vListaServidor
    End Function


    ''' <summary>
    ''' Builds the query for one date range but does not run it. Values are concatenated straight
    ''' into the text, and the date strings come from Utils.BuscarStringDataSQL.
    ''' </summary>
    Private Function montaSqlServidor(ByVal pardtInicio As Date,
                                      ByVal pardtfim As Date,
                                      ByVal parlocais As List(Of Integer),
                                      ByVal parstrServidorMatricula As String,
                                      ByVal parametros As GPComum.ParametrosMetodoOpen) As StringBuilder

        Dim strSql As New StringBuilder

        ' cdEmpresa comes from a scalar subquery repeated on every row, so Empresa must hold at
        ' most one row or SQL Server rejects the query.
        strSql.Append("SELECT" & " (Select cdEmpresa From " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Empresa) as cdEmpresa, ")
        strSql.Append(" F.cdMatricula,")
        strSql.Append(" F.sqContrato,")
        strSql.Append(" P.nmPessoa,")
        strSql.Append(" P.dtNascimento,")
        strSql.Append(" P.nmMae,")
        strSql.Append(" P.nmPai,")
        strSql.Append(" P.nrCpf,")
        strSql.Append(" P.NrIdentidade,")
        strSql.Append(" P.NrTituloEleitoral,")
        strSql.Append(" P.NrCarteiraReservista,")
        strSql.Append(" P.NrPis,")
        strSql.Append(" CASE P.TpSexo When 'M' Then '01' Else '02' End as tpSexo")
        strSql.Append(" FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Pessoa P")
        strSql.Append(" INNER JOIN " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.Funcionario F ON (F.cdPessoa = P.cdPessoa)")

        If parametros.EhCargaInicial Then
            ' A carga inicial keeps situações 1, 2 and 3 with admission before the range end,
            ' provided they were not rescinded before the range start or have a verba 2100 entry
            ' dated inside the range.
            strSql.Append(" WHERE   F.inSituacaoFuncional in (1,2,3) and F.dtAdmissao < '" & Utils.BuscarStringDataSQL(pardtfim) & "'")
            strSql.Append(" AND ((F.dtRescisao Is NULL) Or (F.dtRescisao >= '" & Utils.BuscarStringDataSQL(pardtInicio) & "')")
            'Ferias Indenizadas
            strSql.Append(" OR EXISTS (SELECT 1 FROM " & clsBO_ParametrosSistema.NomeFisicoDB & ".dbo.FICHAFINANCEIRA FF WHERE FF.cdMatricula = F.cdMatricula And FF.sqContrato = F.SqContrato And FF.cdVerba = 2100 And FF.dtCompetencia BETWEEN '" & Utils.BuscarStringDataSQL(pardtInicio) & "' AND '" & Utils.BuscarStringDataSQL(pardtfim) & "'))")

            ' AND binds tighter than OR, so a matrícula in this list matches regardless of
            ' situação and dates. It still has to pass the cdLocal filter appended below.
            If parstrServidorMatricula.Length > 0 Then
                strSql.Append(" OR F.CDMATRICULA IN(" & parstrServidorMatricula & ")")
            End If
        Else
            ' Otherwise only admissions from the range start up to, but not including, the range
            ' end are returned.
            strSql.Append(" WHERE F.inSituacaoFuncional in (1,2,3) and (F.dtAdmissao >= '" & Utils.BuscarStringDataSQL(pardtInicio) & "' AND F.dtAdmissao < '" & Utils.BuscarStringDataSQL(pardtfim) & "')")

        End If
        ' Locais are joined with ", " into the IN list, and ordering by cdMatricula fixes row
        ' order within a single period only.
        strSql.Append("   AND F.cdLocal in (" & String.Join(", ", parlocais) & ")")
        strSql.Append(" Order By F.cdMatricula")

        Return strSql
    End Function
End Class
