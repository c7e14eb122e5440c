' Reads and seeds a fixed reference table of sustainable development goals, where each row carries
' an ID, a numeric code and a description. Every read builds an SQL string and passes it to
' supEnumeraSQL, which maps rows to ObjetivoDesenvolvimentoSustentavel objects. Single lookups
' keep the first mapped row, and list queries materialize all of them. One method only composes
' query text for callers to run elsewhere, and that query sorts the special code 99 ahead of codes
' 1 to 17. InicializarTabela adds whichever of codes 1 to 17 and 99 are absent, so it can be
' called repeatedly against the same database.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary.modSUSQL

''' <summary>
''' Holds no fields, and every method works through the DAODatabase passed in, so one instance can
''' serve any number of calls and databases.
''' </summary>
Public Class ObjetivoDesenvolvimentoSustentavelDAO
    Implements IObjetivoDesenvolvimentoSustentavelDAO

#Region "Construtores"

#End Region
#Region "Atributos"

#End Region
#Region "Propriedades"

#End Region
#Region "Métodos"

    ''' <summary>
    ''' Because the instance owns no resources, disposing it only tells the garbage collector to
    ''' skip its finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' Retornar um único objetivo para um determinado ID.
    ''' </summary>
    ''' <param name="parID"></param>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function Obter(parID As Integer, parDataBasePPA As DAODatabase) As ObjetivoDesenvolvimentoSustentavel Implements IObjetivoDesenvolvimentoSustentavelDAO.Obter
        Dim vSQL As String

        ' The ID is concatenated straight into the text, so the query matches only rows with that
        ' exact ID. ORDER BY ID keeps the chosen row deterministic.
        vSQL = "SELECT ID, Codigo, Descricao " & _
               "  FROM OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL" & _
               "  WHERE ID = " & parID & _
               " ORDER BY ID"

        ' FirstOrDefault yields Nothing when no row has the ID, so callers must check the result
        ' before using it.
        Return supEnumeraSQL(Of ObjetivoDesenvolvimentoSustentavel)(vSQL, DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA).FirstOrDefault
    End Function


    ''' <summary>
    ''' Retorna o ID correspondente de acordo ao código do objetivo do desenvolvimento sustentavel (ODS).
    ''' </summary>
    ''' <param name="parCodigo">O parâmetro possui o "Codigo" que é o que vai ser utilizado para pesquisa.</param>
    ''' <param name="parDataBasePPA">Abrir a base de dados.</param>
    ''' <returns>Será retornado um objeto do ID do objetivo.</returns>
    ''' <remarks></remarks>
    Public Function ObterIDPorCodigo(parCodigo As Integer, parDataBasePPA As DAODatabase) As ObjetivoDesenvolvimentoSustentavel Implements IObjetivoDesenvolvimentoSustentavelDAO.ObterIDPorCodigo
        Dim vSQL As String

        ' The whole row is selected and returned, not just the ID. When several rows share a code,
        ' ORDER BY ID makes the lowest ID the one kept: IDs 4 and 9 both with code 2 give the row
        ' with ID 4.
        vSQL = "SELECT ID, Codigo, Descricao " &
               "  FROM OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL" &
               "  WHERE Codigo = " & parCodigo &
               " ORDER BY ID"

        ' Returns Nothing when no row carries the code.
        Return supEnumeraSQL(Of ObjetivoDesenvolvimentoSustentavel)(vSQL, DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA).FirstOrDefault
    End Function


    ''' <summary>
    ''' Consultar todos os objetivos do desenvolvimento sustentável.
    ''' </summary>
    ''' <param name="parDataBasePPA"></param>
    ''' <returns></returns>
    Public Function ObterTodos(parDataBasePPA As DAODatabase) As ICollection(Of ObjetivoDesenvolvimentoSustentavel) Implements IObjetivoDesenvolvimentoSustentavelDAO.ObterTodos
        Dim vSQL As String

        vSQL = "SELECT ID, Codigo, Descricao " & _
               "  FROM OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL" & _
               " ORDER BY ID"

        ' ToList turns the enumerated rows into a list already ordered by ID, and that list is
        ' what callers receive as the ICollection.
        Return supEnumeraSQL(Of ObjetivoDesenvolvimentoSustentavel)(vSQL, DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA).ToList
    End Function


    ''' <summary>
    ''' Obter Todos Objetivo Desenvolvimento Sustentável de Acordo com os Parâmetros de Pesquisa
    ''' </summary>
    ''' <param name="parSql"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObterSqlConsultaObjetivoDesenvolvimentoSustentavel(parSql As String) As String Implements IObjetivoDesenvolvimentoSustentavelDAO.ObterSqlConsultaObjetivoDesenvolvimentoSustentavel
        Dim vSql As String

        ' This method only composes and returns the query text. Nothing is run against a database
        ' here; the caller executes it.
        vSql = " SELECT ID, CODIGO, DESCRICAO"
        vSql &= "  FROM OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL "
        ' The always-true condition lets the optional filter be appended with a leading AND,
        ' without checking whether a WHERE clause already exists.
        vSql &= " WHERE 1 = 1"

        ' parSql is inserted verbatim as an SQL condition, so it must be a complete predicate over
        ' ID, CODIGO or DESCRICAO. In VB, Nothing compares equal to an empty string, so both
        ' Nothing and an empty string leave the query unfiltered.
        If parSql <> "" Then
            vSql &= " AND " & parSql
        End If

        ' Code 99 is sorted as if it were 0, so it comes first and the other codes follow in
        ' ascending order: codes 3, 99 and 1 come out as 99, 1, 3.
        vSql &= " ORDER BY CASE WHEN CODIGO = 99 THEN 0 ELSE CODIGO END"

        Return vSql
    End Function


    ''' <summary>
    ''' Preencher os objetivos do desenvolvimento sustentável.
    ''' </summary>
    ''' <param name="parDataBasePPA">Conecta a base de dados.</param>
    ''' <returns></returns>
    Public Function InicializarTabela(parDataBasePPA As DAODatabase) As Boolean Implements IObjetivoDesenvolvimentoSustentavelDAO.InicializarTabela
        ' This is an existence probe with a placeholder for the code. Each block below formats it
        ' with one code before deciding whether to insert.
        Dim vSQL As String = "SELECT 1 FROM OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL WHERE CODIGO = {0}"

        ' The check runs in moeCreateReadOnly mode while the insert uses moeVBFW5. A code that
        ' already exists is skipped, so rerunning this method never adds a second row for it.
        If Not supExisteSQL(String.Format(vSQL, 1), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            ' Values are given positionally without a column list, so they depend on the table's
            ' column layout. The code in the check and the first inserted value must stay equal,
            ' or the row would be inserted again on every run.
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (1, 'Acabar com a pobreza em todas as suas formas, em todos os lugares')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                ' Stops at the first failed insert and reports False. Rows inserted by earlier
                ' blocks stay in place, and a later call only inserts the codes still missing.
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 2), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (2, 'Acabar com a fome, alcançar a segurança alimentar e melhoria da nutrição e promover a agricultura sustentável')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 3), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (3, 'Assegurar uma vida saudável e promover o bem-estar para todos, em todas as idades')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 4), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (4, 'Assegurar a educação inclusiva e equitativa de qualidade, e promover oportunidades de aprendizagem ao longo da vida para todos')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 5), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (5, 'Alcançar a igualdade de gênero e empoderar todas as mulheres e meninas')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 6), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (6, 'Assegurar a disponibilidade e gestão sustentável da água e saneamento para todos')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 7), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (7, 'Assegurar o acesso confiável, sustentável, moderno e a preço acessível à energia, para todos')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 8), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (8, 'Promover o crescimento econômico sustentado, inclusivo e sustentável, emprego pleno e produtivo, e trabalho decente para todos')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 9), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (9, 'Construir infraestruturas resilientes, promover a industrialização inclusiva e sustentável e fomentar a inovação')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 10), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (10, 'Reduzir a desigualdade dentro dos países e entre eles')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 11), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (11, 'Tornar as cidades e os assentamentos humanos inclusivos, seguros, resilientes e sustentáveis')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 12), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (12, 'Assegurar padrões de produção e de consumo sustentáveis')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 13), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (13, 'Tomar medidas urgentes para combater a mudança do clima e seus impactos')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 14), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (14, 'Conservar e usar sustentavelmente os oceanos, os mares e os recursos marinhos para o desenvolvimento sustentável')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 15), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (15, 'Proteger, recuperar e promover o uso sustentável dos ecossistemas terrestres, gerir de forma sustentável as florestas, combater a desertificação, deter e reverter a degradação da terra, e deter a perda de biodiversidade')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 16), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (16, 'Promover sociedades pacíficas e inclusivas para o desenvolvimento sustentável, proporcionar o acesso à justiça para todos e construir instituições eficazes, responsáveis e inclusivas em todos os níveis')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        If Not supExisteSQL(String.Format(vSQL, 17), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (17, 'Fortalecer os meios de implementação e revitalizar a parceria global para o desenvolvimento sustentável')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        ' Code 99 is stored with a description stating no link to any goal. It is the same code
        ' the consultation query sorts first.
        If Not supExisteSQL(String.Format(vSQL, 99), DAODatabase.ModoEnumeracao.moeCreateReadOnly, parDataBasePPA) Then
            If Not supExecutaSQL("INSERT INTO OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL VALUES (99, 'Não está atrelado a nenhum objetivo do ODS')", DAODatabase.ModoEnumeracao.moeVBFW5, parDataBasePPA) Then
                Return False
            End If
        End If

        ' Reached only when every one of the eighteen codes either already existed or was inserted
        ' successfully.
        Return True
    End Function


#End Region

End Class
