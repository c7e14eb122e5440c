' Stores, changes, deletes and looks up rows of the FENRETEC_REGISTRO_ESFINGE table for
' RegistroEsfingeDTO objects. Each method builds its SQL text by concatenation in the shared sql
' field. It then passes that text to the modSUSQL helpers on the DAODatabase the caller supplies.
' Adicionar depends on reading @@IDENTITY on that same database straight after its INSERT. Text
' values are quoted through LiteralTexto, while numeric values are written in unquoted.
Imports JALTENOR.CP.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

Public Class RegistroEsfingeDAO

    ''' <summary>
    ''' Every method assigns this builder afresh before appending, so leftover text from an earlier
    ''' call never leaks into the next statement. Two calls running at once on one instance would
    ''' share it.
    ''' </summary>
    Dim sql As New AutoStringBuilder
    Dim recordSet As DAORecordset = Nothing

    Public Function Adicionar(obj As RegistroEsfingeDTO, parDatabaseIA As DAODatabase) As RegistroEsfingeDTO

        sql = "INSERT INTO FENRETEC_REGISTRO_ESFINGE "
        sql += " ("
        sql += "   ID_FENRETEC_ASSUNTO "
        sql += "   ,CODIGO_UNIDADE_GESTORA "
        sql += "   ,NUMERO_SEQUENCIA "
        sql += "   ,ID_FUNDAMENTO_LEGAL "
        sql += "   ,NR_EMPENHO "
        sql += "   ,ANO_EMISSAO "
        sql += "   ,NUMERO_SEQUENCIA_SUBEMPENHO "
        sql += "   ,ANO_GESTAO_FISCAL "
        sql += "   ,BIMESTRE_GESTAO_FISCAL "
        sql += "   ,ANO_REGISTRO_CONTABIL "
        sql += "   ,MES_REGISTRO_CONTABIL "
        sql += " ) "
        sql += " VALUES "
        sql += " ("
        ' Numeric properties go into the statement as written, unquoted; only NR_EMPENHO is quoted
        ' as text.
        sql += $"{obj.ID_FENRETEC_ASSUNTO},"
        sql += $"{obj.CODIGO_UNIDADE_GESTORA},"
        sql += $"{obj.NUMERO_SEQUENCIA},"
        sql += $"{obj.ID_FUNDAMENTO_LEGAL},"
        sql += $"{LiteralTexto(obj.NR_EMPENHO)},"
        sql += $"{obj.ANO_EMISSAO},"
        sql += $"{obj.NUMERO_SEQUENCIA_SUBEMPENHO},"
        sql += $"{obj.ANO_GESTAOFISCAL},"
        sql += $"{obj.BIMESTRE_GESTAOFISCAL},"
        sql += $"{obj.ANO_REGISTRO_CONTABIL},"
        sql += $"{obj.MES_REGISTRO_CONTABIL}"
        sql += " ) "

        ' A failed insert raises a DataException carrying the helper's global ODBC error message,
        ' instead of returning a flag.
        If Not supExecutaSQL(sql, 0, parDatabaseIA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        ' The new key is read right after the INSERT, on the same database, and written back into
        ' obj. -1 is passed as the fallback when no value comes back.
        obj.ID = supValorSQL("SELECT @@IDENTITY AS ID", 512, parDatabaseIA, "ID", -1)

        Return obj
    End Function

    Public Function Atualizar(obj As RegistroEsfingeDTO, parDatabaseIA As DAODatabase) As Boolean

        ' ANO_REGISTRO_CONTABIL and MES_REGISTRO_CONTABIL are not in this SET list, so an update
        ' leaves those columns unchanged.
        sql = "UPDATE FENRETEC_REGISTRO_ESFINGE SET "
        sql += $" ID_FENRETEC_ASSUNTO = {obj.ID_FENRETEC_ASSUNTO}, "
        sql += $" CODIGO_UNIDADE_GESTORA = {obj.CODIGO_UNIDADE_GESTORA},"
        sql += $" NUMERO_SEQUENCIA = {obj.NUMERO_SEQUENCIA},"
        sql += $" ID_FUNDAMENTO_LEGAL = {obj.ID_FUNDAMENTO_LEGAL}, "
        sql += $" NR_EMPENHO = {LiteralTexto(obj.NR_EMPENHO)}, "
        sql += $" ANO_EMISSAO = {obj.ANO_EMISSAO}, "
        sql += $" NUMERO_SEQUENCIA_SUBEMPENHO = {obj.NUMERO_SEQUENCIA_SUBEMPENHO}, "
        sql += $" ANO_GESTAO_FISCAL = {obj.ANO_GESTAOFISCAL}, "
        sql += $" BIMESTRE_GESTAO_FISCAL = {obj.BIMESTRE_GESTAOFISCAL} "
        sql += $" WHERE ID = {obj.ID}"

        ' Unlike Adicionar, failure is reported through the returned Boolean.
        Return supExecutaSQL(sql, 0, parDatabaseIA)

    End Function

    Public Function Remover(id As Integer, parDatabaseIA As DAODatabase) As Boolean

        sql = "DELETE FROM FENRETEC_REGISTRO_ESFINGE WHERE ID = " & id

        Return supExecutaSQL(sql, 0, parDatabaseIA)

    End Function

    Public Function RetornaIDPopulaDTO(iD_FENRETEC_ASSUNTO As Integer, CODIGO_UNIDADE_GESTORA As Integer, NUMERO_SEQUENCIA As Integer, iD_FUNDAMENTO_LEGAL As Integer, NR_EMPENHO As String, ANO_EMISSAO As Integer, parDatabaseIA As DAODatabase) As Integer

        sql = "SELECT ID"
        sql += "  FROM FENRETEC_REGISTRO_ESFINGE"
        sql += String.Format(" WHERE ID_FENRETEC_ASSUNTO = {0}", iD_FENRETEC_ASSUNTO)
        sql += String.Format("   AND CODIGO_UNIDADE_GESTORA = {0}", CODIGO_UNIDADE_GESTORA)
        sql += String.Format("   AND NUMERO_SEQUENCIA = {0}", NUMERO_SEQUENCIA)
        sql += String.Format("   AND ID_FUNDAMENTO_LEGAL = {0}", iD_FUNDAMENTO_LEGAL)
        ' With an empty or null NR_EMPENHO, ANO_EMISSAO is ignored as well. For example, (3, 10,
        ' 1, 2, "", 2020) matches only on the first four columns.
        If Not String.IsNullOrEmpty(NR_EMPENHO) Then
            sql += String.Format("   AND NR_EMPENHO = {0}", LiteralTexto(NR_EMPENHO))
            sql += String.Format("   AND ANO_EMISSAO = {0}", ANO_EMISSAO)
        End If

        Return supValorSQL(sql, 512, parDatabaseIA, "ID", -1)

    End Function

    Public Function RetornaRegistrosPorID(ByVal ID As Integer, ByVal parDatabaseIA As DAODatabase) As RegistroEsfingeDTO

        sql = "SELECT *"
        sql += "  FROM FENRETEC_REGISTRO_ESFINGE "
        sql += String.Format(" WHERE ID = {0}", ID)

        Dim resultSet = supEnumeraSQL(Of RegistroEsfingeDTO)(sql, 512, parDatabaseIA)

        ' Returns Nothing when no row has this ID.
        Return resultSet.FirstOrDefault

    End Function

    ''' <summary>
    ''' Doubles embedded quotes, so O'Neil becomes 'O''Neil'. Null and empty both become an empty
    ''' quoted literal, so the column never receives NULL.
    ''' </summary>
    Private Shared Function LiteralTexto(valor As String) As String
        If String.IsNullOrEmpty(valor) Then Return "''"
        Return "'" & valor.Replace("'", "''") & "'"
    End Function

End Class
