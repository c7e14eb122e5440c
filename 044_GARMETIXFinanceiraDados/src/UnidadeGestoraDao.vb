' Reads unit records (UnidadeGestora) and their monthly lock state (MovimentoBloqueado) by
' building SQL in an AutoStringBuilder for each call. It then either maps rows through
' supEnumeraSQL, hand-maps a DAORecordset in MapToListModel, or reads one scalar with supValorSQL.
' ObterModalUG is different: it fills SULibrary module-level globals, opens an interactive lookup,
' and builds the result from the selected item. Most queries leave out codes of 8000 and above, or
' 9000 and above. ObterListaUGsGrupo's "(-1)" fallback has the parenthesised shape that
' ObterUgsComPeriodoAberto's listaUgs needs after IN.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class UnidadeGestoraDao
    Implements IUnidadeGestoraDao

    ''' <summary>
    ''' Filters are appended in order. For example, code 12 with both flags False gives "WHERE
    ''' cdUnidadeGestora = 12 AND cdUnidadeGestora &lt; 8000". Setting parMostrarUgGrupConsolidadas
    ''' lifts the &lt; 8000 limit, and baseCentralizada adds idFormaContabilizacao = 1.
    ''' FirstOrDefault yields the first mapped row, or the type's default when nothing matches.
    ''' </summary>
    Public Function Obter(cdUnidadeGestora As Integer, db As DAODatabase, Optional baseCentralizada As Boolean = False, Optional parMostrarUgGrupConsolidadas As Boolean = False) As UnidadeGestora Implements IUnidadeGestoraDao.Obter
        Dim sql As New VBLibrary.AutoStringBuilder

        sql &= "SELECT * FROM UnidadeGestora"
        sql &= " WHERE cdUnidadeGestora = " & cdUnidadeGestora

        If Not parMostrarUgGrupConsolidadas Then
            sql &= " AND cdUnidadeGestora < 8000"
        End If

        If baseCentralizada = True Then
            sql &= " AND idFormaContabilizacao = 1 "
        End If

        Return SULibrary.modSUSQL.supEnumeraSQL(Of UnidadeGestora)(sql, 512, db).FirstOrDefault
    End Function

    Public Function ObterPorExercicioETipoInstituicao(prefixoSqlNovo As String, exercicio As Integer, tipoInstituicao As TipoInstituicaoEnum?, db As DAODatabase) As UnidadeGestora Implements IUnidadeGestoraDao.ObterPorExercicioETipoInstituicao
        Dim sql As New VBLibrary.AutoStringBuilder

        sql &= "SELECT " & "UG.* "
        ' In VB, + binds tighter than &, so exercicio + 1 is added before concatenation. With an
        ' empty prefix and exercicio 2023, this reads from CPE2024.dbo.UnidadeGestora, the next
        ' year's database.
        sql &= " FROM " & prefixoSqlNovo & "CPE" & exercicio + 1 & ".dbo.UnidadeGestora UG, "
        sql &= "      " & prefixoSqlNovo & "CPE" & exercicio + 1 & ".dbo.MovimentoBloqueado MovimentoBloqueado "
        sql &= " WHERE UG.cdUnidadeGestora = MovimentoBloqueado.cdUnidadeGestora"
        sql &= " And idMesBloqueado = 1"

        ' tipoInstituicao is nullable. When it is Nothing, the comparison yields Nothing, which If
        ' treats as False, so only the join and idMesBloqueado = 1 apply.
        If tipoInstituicao = TipoInstituicaoEnum.UGCentral Then
            sql &= " And idFormaContabilizacao = 1"
            sql &= " And cdUnidadeGestora < 9000"
        End If

        Return SULibrary.modSUSQL.supEnumeraSQL(Of UnidadeGestora)(sql, 512, db).FirstOrDefault
    End Function

    Public Function ObterPorCodigoEVigencia(ByVal cdUnidadeGestora As Integer, ByVal dataVigencia As String, ByVal db As DAODatabase) As ICollection(Of UnidadeGestora) Implements IUnidadeGestoraDao.ObterPorCodigoEVigencia
        Dim rs As DAORecordset = Nothing
        Dim sqlBuilder As New VBLibrary.AutoStringBuilder
        Dim result As ICollection(Of UnidadeGestora) = New List(Of UnidadeGestora)

        ' Picks, for this code, the record whose dtVigencia is the latest one not after
        ' dataVigencia, through the correlated MAX subquery. Single quotes in dataVigencia are
        ' doubled before being placed inside the quoted literal.
        SULibrary.modSUSQL.supConsultaSQL((sqlBuilder _
     & "Select cdUnidadeGestora, dsUnidadeGestora, idFormaContabilizacao, idPrestacaoContas, idTipoInstituicaoES " _
     & "  FROM PPAUnidadeGestora UG " _
     & " WHERE idFormaContabilizacao = 1 " _
     & "   And idSituacao = 0" _
     & "   And UG.cdUnidadeGestora < 8000" _
     & ("   And UG.cdUnidadeGestora = " & cdUnidadeGestora) _
     & "   And UG.dtVigencia = (Select MAX(dtVigencia) FROM PPAUnidadeGestora Vigencia" _
     & "                         WHERE Vigencia.cdUnidadeGestora = UG.cdUnidadeGestora" _
     & ("  And Vigencia.dtVigencia <= '" & Replace(dataVigencia, "'", "''") & "' )")), 512, db, rs)

        ' If the query leaves rs as Nothing, MapToListModel returns an empty collection.
        Return MapToListModel(rs)
    End Function

    ''' <summary>
    ''' Esta rotina exibe na tela uma consulta que permite ao usuário selecionar
    ''' uma unidade gestora
    ''' </summary>
    ''' <param name="sqlWhere">Condição que será usada para selecionar a unidade gestora</param>
    ''' <returns>Retorna a unidade gestora selecionada</returns>
    Function ObterModalUG(sqlWhere As String, db As DAODatabase) As UnidadeGestora Implements IUnidadeGestoraDao.ObterModalUG
        Dim unidadeGestora As UnidadeGestora = Nothing
        Dim ugSql As New AutoStringBuilder

        ' Conecta a Base
        SULibrary.modSUSQL.glbConnect = db.Connect

        SULibrary.modSULIB.glbTituloConsulta = "Unidade Gestora"
        SULibrary.modSULIB.glbNomeTabela = "UnidadeGestora"
        SULibrary.modSULIB.glbCampo = "UGFormatada dsUnidadeGestora "
        ' The four names here match the four supRetiraRetorno calls below.
        SULibrary.modSULIB.glbRetorno = "cdUnidadeGestora dsUnidadeGestora idFormaContabilizacao idPrestacaoContas"

        ugSql = "Select COMPLETA(cdUnidadeGestora, '0000') AS UGFormatada, cdUnidadeGestora, dsUnidadeGestora, idFormaContabilizacao, idPrestacaoContas FROM UnidadeGestora "
        ' An empty sqlWhere lists every row in the table. Otherwise the text is used verbatim as
        ' the condition.
        If sqlWhere <> "" Then ugSql &= "WHERE " & sqlWhere & " "
        ugSql &= "ORDER BY cdUnidadeGestora "

        SULibrary.modSULIB.glbNomeColunas = "[Código] [Descrição]"
        SULibrary.modSULIB.glbTamanhoColunas = "7 55"

        SULibrary.modSULIB.supConsultaTabela2("", ugSql, Nothing, Nothing)

        If SULibrary.modSULIB.glbItemSelect <> "" Then
            ' VB evaluates arguments left to right, so the four successive supRetiraRetorno calls
            ' fill the constructor's four parameters in order.
            unidadeGestora = New UnidadeGestora(SULibrary.modSULIB.supRetiraRetorno, SULibrary.modSULIB.supRetiraRetorno, SULibrary.modSULIB.supRetiraRetorno, SULibrary.modSULIB.supRetiraRetorno)
            ' glbItemSelect is reset after use, so a later call that closes the lookup without
            ' choosing does not rebuild a stale selection.
            SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
        End If

        Return unidadeGestora
    End Function

    Function ObterTodasAtivas(db As DAODatabase) As ICollection(Of UnidadeGestora) Implements IUnidadeGestoraDao.ObterTodasAtivas
        Dim sql As New VBLibrary.AutoStringBuilder

        ' The multi-line literal keeps its line breaks inside the SQL. Only the < 8000 limit
        ' filters rows, and the ORDER BY returns them by code.
        sql = sql & "SELECT cdUnidadeGestora, 
                       dsUnidadeGestora, 
                       idFormaContabilizacao, 
                       idPrestacaoContas, 
                       idRPPS, 
                       idSegregacaoMassa,
                       idTipoInstituicao,
                       idTipoInstituicaoES,
                       idSequenciaEmpenhoUG
                FROM UnidadeGestora " &
               " WHERE  cdUnidadeGestora < 8000  
                 ORDER BY cdUnidadeGestora "

        Return SULibrary.modSUSQL.supEnumeraSQL(Of UnidadeGestora)(sql, 512, db).ToList
    End Function

    Function ObterTodasUGCentralizadas(tipoInstituicao As TipoInstituicaoEnum, parDataBaseMvto As DAODatabase) As ICollection(Of UnidadeGestora) Implements IUnidadeGestoraDao.ObterTodasUGCentralizadas
        Dim sql As New VBLibrary.AutoStringBuilder

        sql = "SELECT * FROM UnidadeGestora"

        ' "WHERE 1 = 1" gives the following AND clauses a WHERE to attach to when no type filter
        ' is added.
        If tipoInstituicao = TipoInstituicaoEnum.UGCentral Then
            sql &= " WHERE idFormaContabilizacao = 1"
        Else
            sql &= " WHERE 1 = 1"
        End If

        ' Codes of 9000 and above, and code 8888, are excluded for both types.
        sql &= "   AND cdUnidadeGestora < 9000"
        sql &= "   AND Not cdUnidadeGestora = 8888"

        Return SULibrary.modSUSQL.supEnumeraSQL(Of UnidadeGestora)(sql, 512, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' Reads only the four columns passed to the constructor, so any query fed here must select at
    ''' least those. A Nothing recordset yields an empty list. The recordset is moved to EOF but not
    ''' closed.
    ''' </summary>
    Private Function MapToListModel(recordSet As VBLibrary.DAORecordset) As ICollection(Of UnidadeGestora)
        Dim result As ICollection(Of UnidadeGestora) = New List(Of UnidadeGestora)

        If recordSet IsNot Nothing Then
            While Not recordSet.EOF
                Dim m As New UnidadeGestora(recordSet("cdUnidadeGestora").Value,
                                            recordSet("dsUnidadeGestora").Value,
                                            recordSet("idFormaContabilizacao").Value,
                                            recordSet("idPrestacaoContas").Value
                                           )
                result.Add(m)
                recordSet.MoveNext()
            End While
        End If

        Return result
    End Function

    ''' <summary>
    ''' listaUgs is inserted right after IN, so it must carry its own parentheses, for example "(1,
    ''' 2)". Rows come from months 1 to mesFinal with idMesBloqueado = 0, ordered by code, then
    ''' month. Each open month adds one entry, so with mesFinal 3 and unit 5 open in months 1 and 2,
    ''' the result is [5, 5].
    ''' </summary>
    Public Function ObterUgsComPeriodoAberto(listaUgs As String, mesFinal As Short, db As DAODatabase) As ICollection(Of Short) Implements IUnidadeGestoraDao.ObterUgsComPeriodoAberto
        Dim rs As DAORecordset = Nothing
        Dim sqlBuilder As New VBLibrary.AutoStringBuilder
        Dim result As New List(Of Short)

        sqlBuilder = "SELECT MovimentoBloqueado.cdUnidadeGestora, MovimentoBloqueado.dtMesMovimento, UnidadeGestora.dsUnidadeGestora"
        SULibrary.modSUSQL.supConsultaSQL((sqlBuilder _
     & "  FROM MovimentoBloqueado, UnidadeGestora" _
     & (" WHERE MovimentoBloqueado.cdUnidadeGestora IN " & listaUgs) _
     & "   AND MovimentoBloqueado.idMesBloqueado = 0" _
     & "   AND MovimentoBloqueado.dtMesMovimento >= 1" _
     & ("   AND MovimentoBloqueado.dtMesMovimento <= " & mesFinal) _
     & "   AND MovimentoBloqueado.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora" _
     & " ORDER BY MovimentoBloqueado.cdUnidadeGestora, MovimentoBloqueado.dtMesMovimento"), 512, db, rs)

        If rs IsNot Nothing Then
            While Not rs.EOF
                result.Add(CShort(rs("cdUnidadeGestora").Value))

                rs.MoveNext()
            End While
        End If

        Return result
    End Function

    Public Function ObterMesBloqueadoPorUG(cdUnidadeGestora As Integer, dataMesMovimento As Short, db As DAODatabase) As Short Implements IUnidadeGestoraDao.ObterMesBloqueadoPorUG
        Dim sql As New VBLibrary.AutoStringBuilder

        ' Matches one unit and one month. -1 is passed as supValorSQL's last argument, distinct
        ' from the flag values 0 and 1 tested elsewhere in this class.
        sql = "SELECT idMesBloqueado FROM MovimentoBloqueado WHERE dtMesMovimento = " & dataMesMovimento
        sql &= " AND cdUnidadeGestora = " & cdUnidadeGestora

        Return SULibrary.modSUSQL.supValorSQL(sql, 512, db, "idMesBloqueado", -1)
    End Function

    ''' <summary>
    ''' True when some unit other than cdUnidadeGestora has a code below 8000 and an
    ''' idFormaContabilizacao that is not 3. The given code itself never counts.
    ''' </summary>
    Public Function ExisteListaUg(cdUnidadeGestora As Integer, db As DAODatabase) As Boolean Implements IUnidadeGestoraDao.ExisteListaUg
        Dim sql As New VBLibrary.AutoStringBuilder

        sql = "SELECT cdUnidadeGestora FROM UnidadeGestora "
        sql &= " WHERE  cdUnidadeGestora < 8000 AND idFormaContabilizacao <> 3 "
        sql &= " AND cdUnidadeGestora <> " & cdUnidadeGestora

        Return SULibrary.modSUSQL.supExisteSQL(sql, 512, db)
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterListaUGsGrupo(parGrupoUnidadeGestora As Integer, parDataBaseMovto As DAODatabase) As String Implements IUnidadeGestoraDao.ObterListaUGsGrupo
        Dim sqlBuilder As VBLibrary.AutoStringBuilder

        sqlBuilder = CType("SELECT inGrupoUnidadeGestora", VBLibrary.AutoStringBuilder) _
                   & "   FROM GrupoUnidadeGestora" _
                   & String.Format(" WHERE cdGrupoUnidadeGestora = {0}", parGrupoUnidadeGestora)


        ' The "(-1)" given as the last argument is already parenthesised, like the lists
        ' ObterUgsComPeriodoAberto expects after IN.
        Return SULibrary.modSUSQL.supValorSQL(sqlBuilder, 512, parDataBaseMovto, "inGrupoUnidadeGestora", "(-1)")
    End Function

    ''' <summary>
    ''' Only builds the SQL text and does not run it. The WHERE keyword is always written and
    ''' followed by AND, so parWhere must be a non-empty condition.
    ''' </summary>
    Function ObterSQLConsultaUG(parWhere As String) As String Implements IUnidadeGestoraDao.ObterSQLConsultaUG
        Dim sqlBuilder As VBLibrary.AutoStringBuilder = ""

        sqlBuilder &= String.Format("SELECT DISTINCT COMPLETA(CdUnidadeGestora, '0000') AS CdUnidadeGestora
                        , DsUnidadeGestora
                        , nrCNPJ
                   FROM PPAUnidadeGestora 
                   WHERE 
                   {0}
                   AND nrCNPJ > 0 
                   ORDER BY cdUnidadeGestora", parWhere)

        Return sqlBuilder
    End Function

End Class
