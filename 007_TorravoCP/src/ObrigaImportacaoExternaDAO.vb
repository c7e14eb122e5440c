' Reads, inserts and updates the rows of OBRIGA_IMPORTACAO_EXTERNA keyed by feature and exercise
' year. A missing row is signalled with a fixed exception message that the service layer matches
' by text.
Imports GARMETIX.Financeira.CP.Dominio

Public Class ObrigaImportacaoExternaDAO

    Public Sub New()
    End Sub

    Public Function Busca(parObrigaImportacaoExterna As ObrigaImportacaoExternaDTO) As ObrigaImportacaoExternaDTO
        Return Busca(parObrigaImportacaoExterna.idFuncionalidade, parObrigaImportacaoExterna.dtAnoExercicio)
    End Function

    Public Function Busca(parFuncionalidade As String, parExercicio As Int32) As ObrigaImportacaoExternaDTO
        Dim ObjLista As List(Of ObrigaImportacaoExternaDTO)
        Dim strSQL = "   SELECT FUNCIONALIDADE, EXERCICIO, OBRIGA_IMPORTACAO, DATA_ALTERACAO " &
                     String.Format(" FROM OBRIGA_IMPORTACAO_EXTERNA WHERE FUNCIONALIDADE = '{0}' AND EXERCICIO = {1}", Replace(parFuncionalidade, "'", "''"), parExercicio)

        ' The selected column names match the DataMember names on ObrigaImportacaoExternaDTO.
        ObjLista = supEnumeraSQL(Of ObrigaImportacaoExternaDTO)(strSQL, 0, glbDataBasePAODBC).ToList()

        If ObjLista.Count = 0 Then
            ' ObrigaImportacaoExternaSRV compares this exact text, so changing it breaks the
            ' not-found handling there.
            Throw New Exception("Não foi encontrado registro")
        End If

        ' When several rows match, only the first is returned.
        Return ObjLista(0)

    End Function

    Public Function Insere(parObrigaImportacaoExterna As ObrigaImportacaoExternaDTO) As Boolean
        Dim strSql As String
        strSql = "   INSERT INTO OBRIGA_IMPORTACAO_EXTERNA (FUNCIONALIDADE,EXERCICIO,OBRIGA_IMPORTACAO,DATA_ALTERACAO) " &
                 String.Format(" VALUES ('{0}', {1}, ", Replace(parObrigaImportacaoExterna.idFuncionalidade, "'", "''"), parObrigaImportacaoExterna.dtAnoExercicio) &
                 String.Format("          {0}, {1}) ", CType(parObrigaImportacaoExterna.indObrigaImportacao, Integer), funSQLAjustaData_SQLSemConversao(parObrigaImportacaoExterna.dtAlteracao))


        Return supExecutaSQL(strSql, 512, glbDataBasePAODBC)

    End Function

    Public Function Altera(parObrigaImportacaoExterna As ObrigaImportacaoExternaDTO) As Boolean
        Dim strSql As String
        strSql = "   UPDATE OBRIGA_IMPORTACAO_EXTERNA " &
                 String.Format("    SET OBRIGA_IMPORTACAO = {0}, DATA_ALTERACAO = {1}", CType(parObrigaImportacaoExterna.indObrigaImportacao, Integer), funSQLAjustaData_SQLSemConversao(parObrigaImportacaoExterna.dtAlteracao)) &
                 String.Format("  WHERE FUNCIONALIDADE = '{0}' AND EXERCICIO = {1}", Replace(parObrigaImportacaoExterna.idFuncionalidade, "'", "''"), parObrigaImportacaoExterna.dtAnoExercicio)

        ' The result of supExecutaSQL is returned as is.
        Return supExecutaSQL(strSql, 512, glbDataBasePAODBC)

    End Function

End Class
