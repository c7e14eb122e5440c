' Reads and writes FATO_GERADOR_CONTRIBUICAO rows, where a code can have several rows, one per
' DATA_INICIO_VIGENCIA. GravaFatoGerador saves one row through a clsContainerDB update-or-insert.
' ObterSQL_CarregaValores builds the query that keeps, for each active code, only the vigência in
' force by the end of the current exercise. CarregaValores runs that query and copies the result
' into a clsContainer, and the service layer also reuses the SQL text directly for its lookup
' dialog.
Imports SULibrary
Imports VBLibrary

Public Class FatoGeradorDAO
    Public Function GravaFatoGerador(parCodigo As Short,
                                     parDtVigencia As Date,
                                     parDescricao As String,
                                     parAtivada As String) As Boolean

        Dim myoRst As New clsContainerDB
        myoRst.Inicializar("FATO_GERADOR_CONTRIBUICAO",
                            enuBancoFinanceira.enuBancoFinanceira_Contabilidade,
                            glbPropriedadesComponentes)

        myoRst.CampoID = "ID"
        ' Key fields for the update-or-insert, so a code is stored once for each start date of
        ' vigência.
        myoRst.CamposChave = "CODIGO,DATA_INICIO_VIGENCIA"
        myoRst.Servico = enumContainerDBServico.enuUpdateInsert

        If parCodigo > 0 Then
            myoRst.GeraId = True
        End If

        myoRst.FieldByName("CODIGO").AsInteger = parCodigo
        myoRst.FieldByName("DESCRICAO").AsString = parDescricao
        myoRst.FieldByName("DATA_INICIO_VIGENCIA").AsDate = parDtVigencia
        myoRst.FieldByName("ATIVADA").AsString = parAtivada

        Dim ret = myoRst.Executar()
        Return ret
    End Function

    Public Function ObterSQL_CarregaValores(parListaCodigos As String) As String
        Dim mySQL As String

        mySQL = "SELECT * FROM FATO_GERADOR_CONTRIBUICAO"
        mySQL &= " WHERE ATIVADA = 'S'"

        'normalmente tem um fato com id 0.
        mySQL &= "   AND CODIGO > 0"

        ' The correlated subquery keeps, for each code, only the row with the latest start date
        ' not after 31/12 of glbExercicio. In exercise 2023, a code with vigências starting in
        ' 2021 and 2024 returns only the 2021 row, and a code whose first vigência starts after
        ' that date is not returned at all.
        mySQL &= "   AND DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA)"
        mySQL &= "                                 FROM FATO_GERADOR_CONTRIBUICAO Vigencia"
        mySQL &= "                                WHERE Vigencia.CODIGO = FATO_GERADOR_CONTRIBUICAO.CODIGO"
        mySQL &= "                                  AND Vigencia.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData("31/12/" & glbExercicio)

        mySQL &= "                              )"

        'Identifica quais são os Fatos Geradores a serem Buscados
        If parListaCodigos <> "" Then
            ' Each comma-separated item is trimmed and parsed, and only the parsed integers are
            ' written back, so "3, x,7" becomes CODIGO IN (3,7); an empty parListaCodigos adds no
            ' code filter at all.
            Dim vgrCodigos As New List(Of String)
            For Each vgrItem As String In parListaCodigos.Split(","c)
                Dim vgrCodigo As Integer = 0
                If Integer.TryParse(vgrItem.Trim(), vgrCodigo) Then
                    vgrCodigos.Add(vgrCodigo.ToString())
                End If
            Next
            ' If no item parses, IN (NULL) matches no row, so an unusable list never turns into an
            ' unfiltered query.
            If vgrCodigos.Count = 0 Then
                vgrCodigos.Add("NULL")
            End If
            mySQL &= " AND CODIGO IN (" & String.Join(",", vgrCodigos) & ")"
        End If

        Return mySQL
    End Function

    Public Function CarregaValores(parListaCodigos As String, ByRef parDados As clsContainer) As Boolean

        Dim vgrSQL As String = ObterSQL_CarregaValores(parListaCodigos)

        ' parDados is replaced before the query runs, so on failure the caller holds an empty
        ' container and the function returns its default False.
        parDados = New clsContainer
        Dim vgrRst As DAORecordset
        If supConsultaSQL(vgrSQL, 0, glbDataBasePAODBC, vgrRst) Then
            ' Field definitions are loaded before the rows they describe.
            parDados.LoadFieldsFromRecordset(vgrRst)
            parDados.LoadFromRecordset(vgrRst, False)
            vgrRst.Close()

            Return True
        End If
    End Function

End Class
