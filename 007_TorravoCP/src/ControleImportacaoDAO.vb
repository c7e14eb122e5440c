' Reads and writes the import-control rows kept in CONTROLE_IMPORTACAO_MSC, where each row records
' one status for a unit code and period. ObterImportacoes builds a grid of placeholder entries and
' fills each with the newest row for its unit and period. ObterHistorico returns every row for one
' unit and period. GravarStatusImportado only ever inserts, so the newest DATA_IMPORTACAO for a
' unit and period is what the grid reports as current. Both readers append to the caller's list
' and then fill user names through UsuarioServico.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class ControleImportacaoDAO

    ''' <summary>
    ''' Adds thirteen entries per unit code, for periods 1 to 13, so that units and periods without
    ''' any stored row still appear. Units 10 and 20, for example, give 26 entries. The list is
    ''' appended to and not cleared, so callers clear it first.
    ''' </summary>
    Public Function ObterImportacoes(ByVal parListaUGs As List(Of Int16),
                         ByVal parListaImportacoes As List(Of ControleImportacao)) As Boolean

        Dim clsDados As New clsContainer
        Dim lstrSql As AutoStringBuilder
        Dim dtoUsuario As New UsuarioDTO
        Dim srvUsuario As New UsuarioServico

        ' Returning here leaves the list untouched and keeps the IN clause below from being built
        ' empty.
        If parListaUGs.Count = 0 Then Return False

        For Each ug In parListaUGs
            For i As Int16 = 1 To 13
                Dim locControle As New ControleImportacao
                locControle.cdUnidadeGestora = ug
                locControle.nrPeriodo = i
                parListaImportacoes.Add(locControle)
            Next i
        Next

        lstrSql = "SELECT ID, CDUNIDADEGESTORA,"
        lstrSql &= "      NR_PERIODO,"
        lstrSql &= "      DATA_IMPORTACAO,"
        lstrSql &= "      ID_STATUS,"
        lstrSql &= "      DESCRICAO_STATUS,"
        lstrSql &= "      CDUSUARIO"
        lstrSql &= "  FROM CONTROLE_IMPORTACAO_MSC A "
        lstrSql &= $" WHERE A.CDUNIDADEGESTORA IN ({String.Join(",", parListaUGs.ToArray)})"
        ' The correlated subquery keeps only rows whose date equals the latest date for the same
        ' unit and period, so each placeholder gets the current status and not an older one.
        lstrSql &= "    AND A.DATA_IMPORTACAO = (SELECT MAX(DATA_IMPORTACAO) "
        lstrSql &= "                             FROM CONTROLE_IMPORTACAO_MSC B "
        lstrSql &= "                             WHERE B.CDUNIDADEGESTORA = A.CDUNIDADEGESTORA "
        lstrSql &= "                               AND B.NR_PERIODO = A.NR_PERIODO) "
        lstrSql &= "  ORDER BY A.CDUNIDADEGESTORA, A.NR_PERIODO, A.DATA_IMPORTACAO "

        If Not clsDados.LoadFromSQL(lstrSql, glbDatabaseMvtoODBC) Then Return False

        If Not clsDados.EOF Then
            Do While Not clsDados.EOF
                ' Matches the row to its placeholder by unit and period. If two rows share the
                ' latest date, both match the same entry and the one read last overwrites the
                ' other. Rows with a period outside 1 to 13 find no entry and are ignored.
                Dim locControleEncontrado = parListaImportacoes.Where(Function(locControle) locControle.cdUnidadeGestora = clsDados.FieldByName("cdUnidadeGestora").AsShort And locControle.nrPeriodo = clsDados.FieldByName("NR_PERIODO").AsShort).Select(Function(locControle) locControle).FirstOrDefault()
                If Not locControleEncontrado Is Nothing Then
                    locControleEncontrado.Id = clsDados.FieldByName("ID").AsInteger
                    locControleEncontrado.dataImportacao = clsDados.FieldByName("DATA_IMPORTACAO").AsDate
                    locControleEncontrado.idStatus = clsDados.FieldByName("ID_STATUS").AsShort
                    locControleEncontrado.cdUsuario = clsDados.FieldByName("CDUSUARIO").AsShort
                    locControleEncontrado.descricaoStatus = clsDados.FieldByName("DESCRICAO_STATUS").AsString
                End If
                clsDados.MoveNext()
            Loop
        End If

        ' Only entries with a nonzero user code are looked up, and nmUsuario is set only when the
        ' lookup returns a nonzero user code.
        For Each locControle In parListaImportacoes
            If locControle.cdUsuario <> 0 Then
                srvUsuario.ObterUsuario(locControle.cdUsuario, dtoUsuario, "")
                If dtoUsuario.cdUsuario <> 0 Then
                    locControle.nmUsuario = dtoUsuario.nmUsuario
                End If
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Appends every stored row for one unit and period, ordered from oldest to newest import date.
    ''' This is the full history that ObterImportacoes reduces to its latest row.
    ''' </summary>
    Public Function ObterHistorico(ByVal parcdUnidadeGestora As Int16,
                                   ByVal parnrPeriodo As Int16,
                                   ByVal parListaImportacoes As List(Of ControleImportacao)) As Boolean

        Dim clsDados As New clsContainer
        Dim lstrSql As AutoStringBuilder
        Dim dtoUsuario As New UsuarioDTO
        Dim srvUsuario As New UsuarioServico

        lstrSql = "SELECT ID, CDUNIDADEGESTORA,"
        lstrSql &= "      NR_PERIODO,"
        lstrSql &= "      DATA_IMPORTACAO,"
        lstrSql &= "      ID_STATUS,"
        lstrSql &= "      DESCRICAO_STATUS,"
        lstrSql &= "      CDUSUARIO"
        lstrSql &= "  FROM CONTROLE_IMPORTACAO_MSC A "
        lstrSql &= $" WHERE A.CDUNIDADEGESTORA = {parcdUnidadeGestora}"
        lstrSql &= $"   AND A.NR_PERIODO = {parnrPeriodo} "
        lstrSql &= "  ORDER BY A.CDUNIDADEGESTORA, A.NR_PERIODO, A.DATA_IMPORTACAO "

        If Not clsDados.LoadFromSQL(lstrSql, glbDatabaseMvtoODBC) Then Return False

        Dim locControle As ControleImportacao
        If Not clsDados.EOF Then
            Do While Not clsDados.EOF
                locControle = New ControleImportacao
                locControle.Id = clsDados.FieldByName("ID").AsInteger
                locControle.cdUnidadeGestora = clsDados.FieldByName("cdUnidadeGestora").AsShort
                locControle.nrPeriodo = clsDados.FieldByName("NR_PERIODO").AsShort
                locControle.dataImportacao = clsDados.FieldByName("DATA_IMPORTACAO").AsDate
                locControle.idStatus = clsDados.FieldByName("ID_STATUS").AsShort
                locControle.cdUsuario = clsDados.FieldByName("CDUSUARIO").AsShort
                locControle.descricaoStatus = clsDados.FieldByName("DESCRICAO_STATUS").AsString
                parListaImportacoes.Add(locControle)
                clsDados.MoveNext()
            Loop
        End If

        For Each locControle In parListaImportacoes
            If locControle.cdUsuario <> 0 Then
                srvUsuario.ObterUsuario(locControle.cdUsuario, dtoUsuario, "")
                If dtoUsuario.cdUsuario <> 0 Then
                    locControle.nmUsuario = dtoUsuario.nmUsuario
                End If
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Inserts a new row rather than updating one, so each call adds a history entry that becomes
    ''' the latest for its unit and period. The passed object is changed in place: its date becomes
    ''' the current time and its user becomes the authenticated user, and those values are what get
    ''' written.
    ''' </summary>
    Public Function GravarStatusImportado(ByVal parControleImportacao As ControleImportacao) As Boolean

        Dim ClsDados As New clsContainerDB

        ClsDados.Inicializar("CONTROLE_IMPORTACAO_MSC", GARMETIX.Financeira.Dominio.enuBancoFinanceira.RF)

        ' ID is never copied from parControleImportacao; GeraId and CampoID hand that column to
        ' the container.
        ClsDados.GeraId = True
        ClsDados.CampoID = "ID"
        ClsDados.Servico = enumContainerDBServico.enuInsert

        parControleImportacao.dataImportacao = Now()
        parControleImportacao.cdUsuario = glbcdUsuarioAutentica

        ClsDados.Data.FieldByName("CDUNIDADEGESTORA").AsShort = parControleImportacao.cdUnidadeGestora
        ClsDados.Data.FieldByName("NR_PERIODO").AsShort = parControleImportacao.nrPeriodo
        ClsDados.Data.FieldByName("DATA_IMPORTACAO").AsDate = parControleImportacao.dataImportacao
        ClsDados.Data.FieldByName("ID_STATUS").AsShort = parControleImportacao.idStatus
        ClsDados.Data.FieldByName("DESCRICAO_STATUS").AsString = parControleImportacao.descricaoStatus
        ClsDados.Data.FieldByName("CDUSUARIO").AsShort = parControleImportacao.cdUsuario

        If Not ClsDados.Executar() Then Return False

        Return True

    End Function

End Class
