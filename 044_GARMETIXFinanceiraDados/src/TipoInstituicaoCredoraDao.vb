' Reads and seeds the TIPO_INSTITUICAO_CREDORA lookup table of creditor-institution types through
' the supEnumeraSQL, supExisteSQL and supExecutaSQL helpers, each given the caller's DAODatabase.
' Obter and ObterTodos map the ID and Descricao columns into TipoInstituicaoCredora objects, while
' ObterSqlConsultaTipoInstituicaoCredora only builds a query string for the caller to run.
' ExcluirRegistros and InicializarTabela share the reserved ID 0: the delete keeps that row, and
' initialization adds it only if it is missing. Initialization then inserts one of two fixed lists
' chosen by UF, so calling the delete and then the initialization rebuilds the table.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dados.Interfaces
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports System.Linq
Public Class TipoInstituicaoCredoraDAO
Implements ITipoInstituicaoCredoraDAO

    ''' <summary>
    ''' Reserved ID of the 'Não se Aplica' row. ExcluirRegistros never deletes it and
    ''' InicializarTabela creates it only when it is absent, so it survives a delete-and-initialize
    ''' cycle.
    ''' </summary>
    Private Const IdNaoSeAplica As Integer = 0

    ''' <summary>
    ''' Nothing is released here; the call only suppresses finalization of this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Looks up one type by ID. supEnumeraSQL maps each row to a TipoInstituicaoCredora, and
    ''' FirstOrDefault returns Nothing when no row matches, e.g. parID 5 on a table seeded by
    ''' InicializaTabelaOutros.
    ''' </summary>
    Public Function Obter(parID As Integer, parDataBasePPA As VBLibrary.DAODatabase) As TipoInstituicaoCredora Implements ITipoInstituicaoCredoraDAO.Obter
        Dim Sql = "SELECT ID, Descricao " +
                  "  FROM TIPO_INSTITUICAO_CREDORA" +
                  "  WHERE ID = " & parID & " ORDER BY ID"

        Return supEnumeraSQL(Of TipoInstituicaoCredora)(Sql, 512, parDataBasePPA).FirstOrDefault
    End Function

    ''' <summary>
    ''' Returns every row ordered by ID, including the reserved ID 0 row. ToList enumerates all
    ''' results here, so the caller gets a filled list rather than a pending sequence.
    ''' </summary>
    Public Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of TipoInstituicaoCredora) Implements ITipoInstituicaoCredoraDAO.ObterTodos
        Dim Sql = "SELECT ID, Descricao " +
                  "  FROM TIPO_INSTITUICAO_CREDORA" +
                  " ORDER BY ID"

        Return supEnumeraSQL(Of TipoInstituicaoCredora)(Sql, 512, parDataBasePPA).ToList()
    End Function

    ''' <summary>
    ''' Builds but does not run the query. A non-empty parSql is appended as a raw condition, so it
    ''' must refer to columns through the TIC alias.
    ''' </summary>
    Public Function ObterSqlConsultaTipoInstituicaoCredora(parSql As String) As String Implements ITipoInstituicaoCredoraDAO.ObterSqlConsultaTipoInstituicaoCredora
        Dim strSQL As String

        strSQL = " SELECT TIC.ID, TIC.DESCRICAO"
        strSQL = strSQL & "  FROM TIPO_INSTITUICAO_CREDORA TIC"
        ' WHERE 1 = 1 lets an optional condition be appended with AND unconditionally; for parSql
        ' "TIC.ID > 0" the result ends "WHERE 1 = 1 AND TIC.ID > 0 ORDER BY TIC.ID".
        strSQL = strSQL & " WHERE 1 = 1"

        ' An empty string, or Nothing (which VB compares equal to ""), adds no condition, so the
        ' query selects all rows.
        If parSql <> "" Then
            strSQL = strSQL & " AND " & parSql
        End If

        strSQL = strSQL & " ORDER BY TIC.ID"
        Return strSQL
    End Function

    ''' <summary>
    ''' Removes every type except ID 0 and passes back supExecutaSQL's success flag. Afterwards only
    ''' the reserved row remains, and InicializarTabela will skip re-inserting it.
    ''' </summary>
    Public Function ExcluirRegistros(parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements ITipoInstituicaoCredoraDAO.ExcluirRegistros
        Return supExecutaSQL(String.Format("DELETE TIPO_INSTITUICAO_CREDORA WHERE ID <> {0}", TipoInstituicaoCredoraDAO.IdNaoSeAplica), 512, parDataBasePPA)
    End Function

    Public Function InicializarTabela(parUf As String, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements ITipoInstituicaoCredoraDAO.InicializarTabela
        ' The reserved row is inserted only if supExisteSQL finds none, so repeated calls or a
        ' prior ExcluirRegistros do not insert it twice.
        If Not supExisteSQL(String.Format("SELECT 1 FROM TIPO_INSTITUICAO_CREDORA WHERE ID = {0}", TipoInstituicaoCredoraDAO.IdNaoSeAplica), 512, parDataBasePPA) Then
            If Not supExecutaSQL(String.Format("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES ({0}, 'Não se Aplica')", TipoInstituicaoCredoraDAO.IdNaoSeAplica), 512, parDataBasePPA) Then
                Return False
            End If
        End If

        ' Only exactly "RO" selects InicializaTabelaRO. Any other value, including an empty string
        ' or Nothing, selects InicializaTabelaOutros.
        If parUf = "RO" Then
            Return InicializaTabelaRO(parDataBasePPA)
        Else
            Return InicializaTabelaOutros(parDataBasePPA)
        End If
    End Function

    ''' <summary>
    ''' Inserts IDs 1 to 10 and 99 one statement at a time and returns False at the first failure;
    ''' this code leaves rows already inserted in place. The INSERTs give no column list, so values
    ''' follow the table's column order, ID then Descricao.
    ''' </summary>
    Private Function InicializaTabelaRO(parDataBasePPA As VBLibrary.DAODatabase) As Boolean
        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (01, 'Banco Nacional de Desenvolvimento Econômico e Social – BNDES')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (02, 'Banco Interamericano de Desenvolvimento – BID')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (03, 'Banco do Brasil S.A.')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (04, 'Caixa Econômica Federal – CEF')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (05, 'Delegacia da Receita Federal do Brasil/Ministério da Fazenda/Procuradoria Geral da Fazenda Nacional')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (06, 'Instituto Nacional do Seguro Social – INSS')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (07, 'Justiça Federal/Trabalhista')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (08, 'Justiça Estadual')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (09, 'Secretaria Estadual de Fazenda')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (10, 'Regime Próprio de Previdência Social – RPPS')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (99, 'Outros')", 512, parDataBasePPA) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Uses a different numbering from InicializaTabelaRO: IDs 10-16, 20-22, 30-34, 40 and 50. The
    ''' same institution therefore gets a different ID per UF (BNDES is 1 there and 11 here), and ID
    ''' 10 names different institutions in the two lists. Like InicializaTabelaRO, it stops at the
    ''' first failed insert.
    ''' </summary>
    Private Function InicializaTabelaOutros(parDataBasePPA As VBLibrary.DAODatabase) As Boolean
        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (10, 'Agência de Fomento do Estado de Santa Catarina S.A. – BADESC')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (11, 'Banco Nacional de Desenvolvimento Econômico e Social – BNDES')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (12, 'Banco Regional de Desenvolvimento do Extremo Sul – BRDE')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (13, 'Banco Interamericano de Desenvolvimento – BID')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (14, 'Fundo de Desenvolvimento Financeiro da Bacia do Prata – FONPLATA')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (15, 'Banco do Brasil S.A.')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (16, 'Caixa Econômica Federal – CEF')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (20, 'Delegacia da Receita/Ministério da Fazenda/Procuradoria Geral da Fazenda')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (21, 'Instituto Nacional do Seguro Social – INSS')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (22, 'Justiça Federal/Trabalhista')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (30, 'Companhia de Habitação do Estado de Santa Catarina – COHAB')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (31, 'Companhia Catarinense de Águas e Saneamento – Casan')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (32, 'Centrais Elétricas de Santa Catarina – Celesc')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (33, 'Justiça Estadual')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (34, 'Secretaria Estadual de Fazenda')", 512, parDataBasePPA) Then
            Return False
        End If

        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (40, 'Regime Próprio de Previdência Social – RPPS')", 512, parDataBasePPA) Then
            Return False
        End If

        ' The catch-all entry here is 50, against 99 in the RO list.
        If Not supExecutaSQL("INSERT INTO TIPO_INSTITUICAO_CREDORA VALUES (50, 'Outros')", 512, parDataBasePPA) Then
            Return False
        End If

        Return True
    End Function
End Class
