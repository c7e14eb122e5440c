' Persists chronological-order records in ORDEM_CRONOLOGICA by building SQL text per call and
' running it against the DAODatabase passed in, which no method stores. CamposOrdemCronologica
' supplies one shared column list, so reads (with ID) and the INSERT (without ID) keep the order
' that the VALUES list depends on. After an insert, Adicionar reads MAX(ID) back to set the
' entity's Id, so the insert and that read must run in that order on the same database. Methods
' for STATUS = 2 rows can narrow by a comma-separated list of unit codes, where 9999 has special
' handling.
Imports VBLibrary
Imports SULibrary
Imports System.Text
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.FM.Dominio

Public Class OrdemCronologicaDao
    Implements IOrdemCronologicaDao

#Region " IOrdemCronologica "

    ''' <summary>
    ''' Highest ID in the table, aliased ID so it matches the column name given to supValorSQL;
    ''' Adicionar calls this right after its INSERT to learn the new row's Id.
    ''' </summary>
    Public Function RetornarUltimoIdInserido(parDataBasePPA As DAODatabase) As Integer Implements IOrdemCronologicaDao.RetornarUltimoIdInserido
        Return CInt(supValorSQL("SELECT MAX(ID) AS ID " _
                                 & " FROM ORDEM_CRONOLOGICA ",
                                         512, parDataBasePPA, "ID", -1))
    End Function

    ''' <summary>
    ''' Highest ORDEM value, aliased ORDEM to match the column name passed to supValorSQL.
    ''' </summary>
    Public Function RetornarUltimaOrdemInserido(parDataBasePPA As DAODatabase) As Integer Implements IOrdemCronologicaDao.RetornarUltimaOrdemInserido
        Return CInt(supValorSQL("SELECT MAX(ORDEM) AS ORDEM " _
                                 & " FROM ORDEM_CRONOLOGICA ",
                                         512, parDataBasePPA, "ORDEM", 0))
    End Function

    ''' <summary>
    ''' With parIncluirId False the list holds exactly the 14 columns whose order the VALUES clause
    ''' in Adicionar follows, and True prepends ID for reads. Every entry but ORDEM ends with a
    ''' comma, so a new column must go before ORDEM or the separators must be adjusted, with a
    ''' matching value added at the same position in Adicionar.
    ''' </summary>
    Private Function CamposOrdemCronologica(parIncluirId As Boolean) As String

        Dim sql As New StringBuilder

        If parIncluirId Then
            sql.Append("ID, ")
        End If
        sql.Append("ID_FUNDAMENTO_LEGAL, ")
        sql.Append("CD_UNIDADE_GESTORA, ")
        sql.Append("CD_USUARIO_CRIACAO, ")
        sql.Append("CD_USUARIO_ALTERACAO, ")
        sql.Append("CD_USUARIO_PUBLICACAO, ")
        sql.Append("CD_USUARIO_ARQUIVAMENTO, ")
        sql.Append("DT_CRIACAO, ")
        sql.Append("DT_ALTERACAO, ")
        sql.Append("DT_PUBLICACAO, ")
        sql.Append("DT_ARQUIVAMENTO, ")
        sql.Append("STATUS, ")
        sql.Append("CODIGO, ")
        sql.Append("DESCRICAO, ")
        sql.Append("ORDEM ")

        Return sql.ToString

    End Function

    ''' <summary>
    ''' Returns the row with that ID, or Nothing through FirstOrDefault when none matches.
    ''' </summary>
    Public Function Obter(parId As Int32, parDataBasePPA As DAODatabase) As Dominio.OrdemCronologica Implements IOrdemCronologicaDao.Obter
        Return supEnumeraSQL(Of Dominio.OrdemCronologica)("SELECT " & CamposOrdemCronologica(True) _
                                                         & " FROM ORDEM_CRONOLOGICA " _
                                                         & " WHERE ID = " & parId, 512, parDataBasePPA).FirstOrDefault
    End Function

    Public Function ObterTodas(parDataBasePPA As DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.OrdemCronologica) Implements IOrdemCronologicaDao.ObterTodas
        ' WHERE 1 = 1 adds no restriction, so every row is loaded and materialized with ToList.
        Return supEnumeraSQL(Of Dominio.OrdemCronologica)("SELECT " & CamposOrdemCronologica(True) _
                                                         & " FROM ORDEM_CRONOLOGICA " _
                                                         & " WHERE 1 = 1", 512, parDataBasePPA).ToList()
    End Function

    ''' <summary>
    ''' On success the same instance is returned with its Id filled; otherwise Nothing is returned
    ''' and Id is left as it was.
    ''' </summary>
    Public Function Adicionar(parOrdemCronologica As Dominio.OrdemCronologica, parDatabasePPA As DAODatabase) As Dominio.OrdemCronologica Implements IOrdemCronologicaDao.Adicionar
        ' Values follow the order of CamposOrdemCronologica(False): numeric fields are written as
        ' they are, dates pass through fugAjustaConsultaSQLComDataHora and Descricao through
        ' fugAjustaConsultaSQLComString.
        If supExecutaSQL("INSERT INTO ORDEM_CRONOLOGICA (" & CamposOrdemCronologica(False) _
                              & ") VALUES (" _
                              & parOrdemCronologica.IdFundamentoLegal & "," _
                              & parOrdemCronologica.CodigoUnidadeGestora & "," _
                              & parOrdemCronologica.CodigoUsuarioCriacao & "," _
                              & parOrdemCronologica.CodigoUsuarioAlteracao & "," _
                              & parOrdemCronologica.CodigoUsuarioPublicacao & "," _
                              & parOrdemCronologica.CodigoUsuarioArquivamento & "," _
                              & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parOrdemCronologica.DataCriacao) & "," _
                              & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parOrdemCronologica.DataAlteracao) & "," _
                              & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parOrdemCronologica.DataPublicacao) & "," _
                              & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parOrdemCronologica.DataArquivamento) & "," _
                              & parOrdemCronologica.Status & "," _
                              & parOrdemCronologica.Codigo & "," _
                              & FormatacaoStrings.fugAjustaConsultaSQLComString(parOrdemCronologica.Descricao) & "," _
                              & parOrdemCronologica.Ordem _
                              & ") ", 0, parDatabasePPA) Then
            ' The Id is assigned through EntidadeBase(Of OrdemCronologica), the type the object is
            ' cast to here, using the MAX(ID) value read after the insert.
            CType(parOrdemCronologica, EntidadeBase(Of Dominio.OrdemCronologica)).Id = RetornarUltimoIdInserido(parDatabasePPA)
            Return parOrdemCronologica
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Rewrites every column except ID on the row matching parOrdemCronologica.Id. The instance is
    ''' returned when supExecutaSQL reports success and Nothing otherwise.
    ''' </summary>
    Public Function Atualizar(parOrdemCronologica As Dominio.OrdemCronologica, parDatabasePPA As DAODatabase) As Dominio.OrdemCronologica Implements IOrdemCronologicaDao.Atualizar
        Return If(supExecutaSQL("UPDATE ORDEM_CRONOLOGICA SET " _
                              & "ID_FUNDAMENTO_LEGAL = " & parOrdemCronologica.IdFundamentoLegal & ", " _
                              & "CD_UNIDADE_GESTORA = " & parOrdemCronologica.CodigoUnidadeGestora & ", " _
                              & "CD_USUARIO_CRIACAO = " & parOrdemCronologica.CodigoUsuarioCriacao & ", " _
                              & "CD_USUARIO_ALTERACAO = " & parOrdemCronologica.CodigoUsuarioAlteracao & ", " _
                              & "CD_USUARIO_PUBLICACAO = " & parOrdemCronologica.CodigoUsuarioPublicacao & ", " _
                              & "CD_USUARIO_ARQUIVAMENTO = " & parOrdemCronologica.CodigoUsuarioArquivamento & ", " _
                              & "DT_CRIACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parOrdemCronologica.DataCriacao) & ", " _
                              & "DT_ALTERACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parOrdemCronologica.DataAlteracao) & ", " _
                              & "DT_PUBLICACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parOrdemCronologica.DataPublicacao) & ", " _
                              & "DT_ARQUIVAMENTO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parOrdemCronologica.DataArquivamento) & ", " _
                              & "STATUS = " & parOrdemCronologica.Status & ", " _
                              & "CODIGO = " & parOrdemCronologica.Codigo & ", " _
                              & "DESCRICAO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parOrdemCronologica.Descricao) & ", " _
                              & "ORDEM = " & parOrdemCronologica.Ordem & " " _
                              & " WHERE ID = " & parOrdemCronologica.Id, 0, parDatabasePPA),
                              parOrdemCronologica, Nothing)
    End Function

    ''' <summary>
    ''' The Boolean comes straight from supExecutaSQL.
    ''' </summary>
    Public Function Remover(parId As Int32, parDatabasePPA As DAODatabase) As Boolean Implements IOrdemCronologicaDao.Remover
        Return supExecutaSQL("DELETE FROM ORDEM_CRONOLOGICA WHERE ID = " & parId, 0, parDatabasePPA)
    End Function

    ''' <summary>
    ''' The next code is MAX(CODIGO) + 1, so existing codes 3 and 7 give 8, and gaps left by removed
    ''' rows are not reused. On an empty table the SQL yields NULL, and the result then rests on how
    ''' supValorSQL handles that together with the 1 passed after the column name.
    ''' </summary>
    Public Function GerarCodigo(parDatabasePPA As DAODatabase) As Integer Implements IOrdemCronologicaDao.GerarCodigo
        Return CInt(supValorSQL("SELECT MAX(CODIGO) + 1 AS CODIGO " _
                                 & " FROM ORDEM_CRONOLOGICA ",
                                         512, parDatabasePPA, "CODIGO", 1))
    End Function

    ''' <summary>
    ''' Changes only ORDEM and the alteration user and timestamp, leaving all other columns as
    ''' stored, so a single row can be reordered without a full Atualizar.
    ''' </summary>
    Public Function AtualizarOrdem(parId As Int32, parOrdem As Short, parUsuario As Short, parDataHora As Date, parDatabasePPA As DAODatabase) As Boolean Implements IOrdemCronologicaDao.AtualizarOrdem
        Return supExecutaSQL("UPDATE ORDEM_CRONOLOGICA SET " _
                             & " CD_USUARIO_ALTERACAO = " & parUsuario & ", " _
                             & " DT_ALTERACAO = " & FormatacaoStrings.fugAjustaConsultaSQLComDataHora(parDataHora) & ", " _
                             & " ORDEM = " & parOrdem _
                             & " WHERE ID = " & parId, 0, parDatabasePPA)

    End Function

    ''' <summary>
    ''' Returns the first STATUS = 2 row with the given code that the given units can see, or
    ''' Nothing.
    ''' </summary>
    Public Function ObterPublicadaPorCodigo(parListaUnidadeGestora As String, parCodigo As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Dominio.OrdemCronologica Implements IOrdemCronologicaDao.ObterPublicadaPorCodigo

        Dim sql As New StringBuilder

        ' parListaUnidadeGestora must not be Nothing, since Replace is called on it. The two steps
        ' drop every character except digits and commas, so "(12, 34)" becomes "12,34" before it
        ' is placed inside IN (...).
        parListaUnidadeGestora = parListaUnidadeGestora.Replace("(", "").Replace(")", "")
        parListaUnidadeGestora = New String(parListaUnidadeGestora.Where(Function(ch) Char.IsDigit(ch) OrElse ch = ","c).ToArray())

        sql.Append("SELECT ")
        sql.Append(CamposOrdemCronologica(True))
        sql.Append(" FROM ORDEM_CRONOLOGICA ")
        sql.Append(" WHERE STATUS = 2 ")
        sql.Append(" AND CODIGO = " & parCodigo)

        ' Only the exact cleaned value "9999" skips the unit filter. Any other list, such as
        ' "9999,12", matches its own units or unit 9999, and the outer parentheses keep that OR
        ' inside the AND with STATUS and CODIGO.
        If parListaUnidadeGestora <> "9999" Then
            sql.Append(String.Format(" AND (CD_UNIDADE_GESTORA IN ({0}) ", parListaUnidadeGestora))
            sql.Append("    OR CD_UNIDADE_GESTORA = 9999)")
        End If

        Return supEnumeraSQL(Of Dominio.OrdemCronologica)(sql.ToString, 512, parDataBasePPA).FirstOrDefault

    End Function

    ''' <summary>
    ''' Every STATUS = 2 row regardless of unit, materialized with ToList.
    ''' </summary>
    Public Function ObterTodasPublicadas(parDataBasePPA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of Dominio.OrdemCronologica) Implements IOrdemCronologicaDao.ObterTodasPublicadas
        Return supEnumeraSQL(Of Dominio.OrdemCronologica)("SELECT " & CamposOrdemCronologica(True) _
                                                         & " FROM ORDEM_CRONOLOGICA " _
                                                         & " WHERE STATUS = 2 ", 512, parDataBasePPA).ToList()

    End Function

    ''' <summary>
    ''' Builds, without running it, a query returning CODIGO and DESCRICAO of STATUS = 2 rows; the
    ''' unit list is cleaned and applied as in ObterPublicadaPorCodigo.
    ''' </summary>
    Public Function ObterSQLConsulta(parListaUnidadeGestora As String) As String Implements IOrdemCronologicaDao.ObterSQLConsulta

        Dim sql As New StringBuilder

        parListaUnidadeGestora = parListaUnidadeGestora.Replace("(", "").Replace(")", "")
        parListaUnidadeGestora = New String(parListaUnidadeGestora.Where(Function(ch) Char.IsDigit(ch) OrElse ch = ","c).ToArray())

        sql.Append("SELECT CODIGO, DESCRICAO ")
        sql.Append(" FROM ORDEM_CRONOLOGICA ")
        sql.Append(" WHERE STATUS = 2 ")

        If parListaUnidadeGestora <> "9999" Then
            sql.Append(String.Format(" AND (CD_UNIDADE_GESTORA IN ({0}) ", parListaUnidadeGestora))
            sql.Append("   OR  CD_UNIDADE_GESTORA = 9999)")
        End If

        ' Appended after the optional unit filter so ORDER BY stays the last clause whichever
        ' branch ran.
        sql.Append(" ORDER BY CODIGO ")

        Return sql.ToString()

    End Function

#End Region

#Region " IDisposable "

    ''' <summary>
    ''' Empty hook for derived classes; the class holds no resources, because each method takes its
    ''' DAODatabase from the caller.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' No finalizer is declared here; SuppressFinalize follows the standard dispose pattern.
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
