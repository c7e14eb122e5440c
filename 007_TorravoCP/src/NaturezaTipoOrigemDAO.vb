' Adds lookup rows for nature origins and origin types only if they are missing, so calling it
' again does nothing. Each method checks by ID with supExisteSQL and returns True without writing
' if a row is found. Otherwise it inserts through supExecutaSQL on glbDataBasePAODBC and returns
' whether that insert succeeded.
Imports SULibrary.modSUSQL

Class NaturezaTipoOrigemDAO
    Public Function InsereOrigem(parOrigemNatureza As enuOrigemNatureza) As Boolean
        If supExisteSQL(String.Format(" SELECT TOP 1 1 FROM NATUREZA_ORIGEM WHERE ID = {0}", CShort(parOrigemNatureza)), 512, glbDataBasePAODBC) Then
            Return True
        End If

        ' The enum's numeric value becomes the ID, and its member name, escaped with
        ' funSQLAjustaString_SQLSemConversao, becomes DESCRICAO.
        If Not supExecutaSQL(String.Format(" INSERT INTO NATUREZA_ORIGEM (ID, DESCRICAO) VALUES ({0}, {1})", CShort(parOrigemNatureza), funSQLAjustaString_SQLSemConversao(parOrigemNatureza.ToString)), 512, glbDataBasePAODBC) Then Return False

        Return True
    End Function

    Public Function InsereTipoOrigem(parOrigemNatureza As enuOrigemNatureza, parIdTipoOrigem As TipoOrigemNatureza, parTipoNatureza As enuTipoNatureza) As Boolean
        ' Only the type-origin ID is checked, so an existing row whose tipo or origem links differ
        ' is left unchanged and still reported as success.
        If supExisteSQL(String.Format(" SELECT TOP 1 1 FROM NATUREZA_TIPO_ORIGEM WHERE ID = {0}", CShort(parIdTipoOrigem)), 512, glbDataBasePAODBC) Then
            Return True
        End If

        If Not supExecutaSQL("INSERT INTO NATUREZA_TIPO_ORIGEM (ID, ID_NATUREZA_TIPO, ID_NATUREZA_ORIGEM) VALUES " _
                             & String.Format(" ({0}, {1}, {2})", CShort(parIdTipoOrigem), CShort(parTipoNatureza), CShort(parOrigemNatureza)),
                             512, glbDataBasePAODBC) Then Return False

        Return True
    End Function

End Class
