' Saves, loads and deletes public-works records (OBRA) and their child rows: object classes,
' activities, linked bid items, public assets and locations. It builds SQL text and runs it
' through clsSQL and clsQuery. Grava saves inside one transaction: it validates, stamps and
' numbers the obra, writes the main row, then reconciles each child table with the in-memory lists
' by deleting rows missing from a list and inserting or updating the rest. Recupera loads the main
' row by code and fills each child list with its own query. Saving assets or locations reads the
' process type from clsProcesso.cdTipoProcesso, so it must be set before Grava runs.
Imports [AS].Comum
''' <summary>
''' Every member is Shared, so the class keeps no state between calls; each call goes straight to
''' the database.
''' </summary>
Public Class clsObraRepository

    ''' <summary>
    ''' Writes the obra and all its child collections as one unit. Any failure rolls the whole save
    ''' back and rethrows the exception to the caller.
    ''' </summary>
    Public Shared Sub Grava(parObra As clsObra)
        Dim blnInclusao As Boolean = False
        ' Validation runs before the transaction opens, so data that fails it never starts a
        ' transaction.
        If Not parObra.ValidaDadosObrigatorios() Then
            Throw New InvalidOrIncompleteDataException("Impossível gravar. Dados inválidos ou incompletos para a obra.")
        End If

        Dim objIniciaTransacao As New clsDBTransactionHandler()
        objIniciaTransacao.BeginTransaction()
        Try
            ' The flag is True when the obra already has an ID. An ID above 0 keeps its code and
            ' is logged with "ALT - ". An ID of 0 gets a new code and is logged with "INC - ".
            blnInclusao = (parObra.ID > 0)
            ' The registration date is overwritten with the current time on every save, not only
            ' on the first.
            parObra.DATA_CADASTRO = DateTime.Now
            If Not blnInclusao Then
                ' The code comes from a MAX+1 read inside this same transaction, so it is assigned
                ' just before the main row is written.
                parObra.CODIGO = BuscaProximoCodigoObra()
            End If

            ' The main row must be written before the children, because every child call below
            ' uses parObra.ID as it stands after this call.
            parObra.Grava(Nothing, False, "")

            ' Classes, activities and linked items each reconcile themselves. Each one deletes
            ' stored rows that are missing from the list, then inserts list entries that are not
            ' yet stored.
            GravaClassesObjetoObra(parObra.ID, parObra.ListaClassesObjeto.ToList())
            GravaAtividadesObra(parObra.ID, parObra.ListaAtividadesObra.ToList())
            GravaItensVinculadosObra(parObra.ID, parObra.ListaItensVinculados.ToList())

            ' Removed locations are deleted before removed assets, because LOCALIZACAO_OBRA rows
            ' point at BEM_PUBLICO_OBRA rows through ID_BEM_PUBLICO_OBRA.
            ExcluiLocalizacoesRemovidasObra(parObra.ID, parObra.ListaLocalizacoes.ToList())
            ExcluiBensPublicosRemovidosObra(parObra.ID, parObra.ListaBensPublicos.ToList())

            ' Assets are saved before locations. Inserting or updating a location looks up its
            ' BEM_PUBLICO_OBRA row ID through RetornarIdBemPublicoObra, so any newly added asset
            ' must already exist at that point.
            GravaBensPublicosObra(parObra.ID, parObra.ListaBensPublicos.ToList())
            GravaLocalizacoesObra(parObra.ID, parObra.ListaLocalizacoes.ToList())
            ' The log entry is written inside the transaction, so a rollback also discards it.
            clsSQL.LogAtualizacao("Cadastro de Obras", If(blnInclusao, "ALT - ", "INC - ") & " ID_OBRA: " & parObra.ID & "; ID_PROCESSOLICITATORIO: " & parObra.ID_PROCESSO_LICITATORIO)
            objIniciaTransacao.CommitTransaction()
        Catch
            ' Rollback runs before the bare Throw, which rethrows the original exception with its
            ' stack trace intact.
            objIniciaTransacao.Rollback()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns one more than the highest stored code. A highest code of 41 gives 42, and an empty
    ''' OBRA table gives COALESCE 0 + 1 = 1. Grava calls it inside its open transaction.
    ''' </summary>
    Private Shared Function BuscaProximoCodigoObra() As Integer
        Dim intProximoCod As Integer = clsSQL.LerValorAsInteger("SELECT COALESCE( MAX(CODIGO),0) FROM OBRA")
        Return intProximoCod + 1
    End Function

    ''' <summary>
    ''' Removes the obra and every dependent row in one transaction. Tables are cleared children
    ''' first, and the OBRA row is deleted last.
    ''' </summary>
    Public Shared Sub Exclui(parObra As clsObra)
        Dim objIniciaTransacao As New clsDBTransactionHandler()
        objIniciaTransacao.BeginTransaction()
        Try
            ' Attachments are removed through their own repository before any table that they
            ' could depend on is cleared.
            clsAnexosObraRepository.ExcluirAnexosObra(parObra.ID)
            clsSQL.Executa("DELETE FROM RESPONSAVEL_OBRA WHERE ID_OBRA = " & parObra.ID, 0)
            clsSQL.Executa("DELETE FROM LOCALIZACAO_OBRA WHERE ID_OBRA = " & parObra.ID, 0)
            clsSQL.Executa("DELETE FROM BEM_PUBLICO_OBRA WHERE ID_OBRA = " & parObra.ID, 0)
            clsSQL.Executa("DELETE FROM ITEM_VINCULADO_OBRA WHERE ID_OBRA = " & parObra.ID, 0)
            clsSQL.Executa("DELETE FROM ATIVIDADE_OBRA WHERE ID_OBRA = " & parObra.ID, 0)
            clsSQL.Executa("DELETE FROM CLASSE_OBJETO_OBRA WHERE ID_OBRA = " & parObra.ID, 0)
            ' Stoppages are keyed by execution-situation ID, not by obra ID. They are selected
            ' through a subquery on SITUACAO_EXECUCAO_OBRA, so they must be deleted before those
            ' situations.
            clsSQL.Executa("delete from PARALISACAO_OBRA where ID_SITUACAO_EXECUCAO_OBRA in" & String.Format(" (select ID from SITUACAO_EXECUCAO_OBRA where ID_OBRA={0})", parObra.ID), 0)
            clsSQL.Executa("DELETE FROM SITUACAO_EXECUCAO_OBRA WHERE ID_OBRA = " & parObra.ID, 0)
            clsSQL.Executa("DELETE FROM MEDICAO_OBRA WHERE ID_OBRA = " & parObra.ID, 0)
            ' The main row goes last, once no child table still references it.
            parObra.Exclui(Nothing, "")
            ' parObra.ID is still held in memory after the row is gone, so the log can record it.
            clsSQL.LogAtualizacao("Cadastro de Obras", "EXC -  ID_OBRA: " & parObra.ID & "; ID_PROCESSOLICITATORIO: " & parObra.ID_PROCESSO_LICITATORIO)
            objIniciaTransacao.CommitTransaction()
        Catch
            objIniciaTransacao.Rollback()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Loads an obra by its business code (CODIGO), not by its ID. It returns a fully populated
    ''' clsObra with every child list filled.
    ''' </summary>
    Public Shared Function Recupera(parCodigoObra As Integer) As clsObra
        Dim strSql As String = "SELECT ID, CODIGO, OBJETO_OBRA, LINK_DOCUMENTOS, DATA_CADASTRO, ID_PROCESSO_LICITATORIO "
        strSql &= "  FROM OBRA "
        strSql &= " WHERE CODIGO = " & parCodigoObra

        Dim objQry As New clsQuery(strSql, Nothing)
        Dim objObra As clsObra
        Try
            objQry.Open("", -1)
            ' A code with no row raises UnregisteredDataException, so callers never receive
            ' Nothing.
            If objQry.Empty Then
                Throw New UnregisteredDataException("Nenhuma obra cadastrada com o Código informado.")
            End If
            Dim intId As Integer = objQry.Field("ID").AsInteger
            ' The ID read here drives five further queries, one for each child list. Loading one
            ' obra therefore costs six round trips.
            objObra = clsObraFactory.Instancia(intId,
                                               objQry.Field("CODIGO").AsInteger,
                                               objQry.Field("ID_PROCESSO_LICITATORIO").AsInteger,
                                               objQry.Field("OBJETO_OBRA").AsString,
                                               objQry.Field("LINK_DOCUMENTOS").AsString,
                                               ListaClassesObjetoObra(intId),
                                               ListaAtividadesObra(intId),
                                               ListaItensVinculadosObra(intId),
                                               ListaBensPublicosObra(intId),
                                               ListaLocalizacoesObra(intId),
                                               objQry.Field("DATA_CADASTRO").AsDate)
            Return objObra
        Finally
            ' Finally disposes the query even when the exception above is thrown.
            objQry.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Reads the code for the given ID, then delegates to Recupera, which adds one extra query to
    ''' the load.
    ''' </summary>
    Public Shared Function RecuperaPeloID(parIdObra As Integer) As clsObra
        Return Recupera(clsSQL.LerValorAsInteger("SELECT CODIGO FROM OBRA WHERE ID = " & parIdObra))
    End Function

    ''' <summary>
    ''' Returns the obra's locations ordered by CEP. Each location carries the description and lot
    ''' of the asset it is tied to.
    ''' </summary>
    Public Shared Function ListaLocalizacoesObra(parIdObra As Integer) As List(Of clsLocalizacaoObra)
        Dim strSQL As String
        Dim objLista As New List(Of clsLocalizacaoObra)

        strSQL = "SELECT LO.ID, "
        strSQL &= "      LO.ID_LOGRADOURO, "
        strSQL &= "      LO.NR_SEGMENTO, "
        strSQL &= "      LO.NUMERO, "
        strSQL &= "      LO.ID_BAIRRO, "
        strSQL &= "      LO.DISTRITO, "
        strSQL &= "      LO.CEP,"
        strSQL &= "      LO.ID_MUNICIPIO, "
        strSQL &= "      LO.LATITUDE_GRAUS, "
        strSQL &= "      LO.LATITUDE_MINUTOS, "
        strSQL &= "      LO.LATITUDE_SEGUNDOS, "
        strSQL &= "      LO.LONGITUDE_GRAUS, "
        strSQL &= "      LO.LONGITUDE_MINUTOS, "
        strSQL &= "      LO.LONGITUDE_SEGUNDOS, "
        strSQL &= "      BPT.ID AS ID_BEM_PUBLICO, "
        strSQL &= "      BPT.DESCRICAO AS DESCRICAO_BEM_PUBLICO, "
        strSQL &= "      BPO.NUMERO_LOTE "
        strSQL &= " FROM LOCALIZACAO_OBRA LO "
        ' LEFT JOINs keep locations that have no linked asset. For those, the asset columns come
        ' back empty.
        strSQL &= " LEFT JOIN BEM_PUBLICO_OBRA BPO ON BPO.ID = LO.ID_BEM_PUBLICO_OBRA "
        strSQL &= " LEFT JOIN BEM_PUBLICO_TCE BPT ON BPT.ID = BPO.ID_BEM_PUBLICO "
        strSQL &= " WHERE LO.ID_OBRA = " & parIdObra
        strSQL &= " ORDER BY LO.CEP"

        Using objQryObra As New clsQuery(strSQL, Nothing)
            objQryObra.Open("", -1)
            ' With no rows, an empty list is returned rather than Nothing.
            If objQryObra.Empty Then Return objLista
            objQryObra.Iterate(Sub() objLista.Add(New clsLocalizacaoObra(objQryObra.Field("ID_MUNICIPIO").AsInteger,
                                                                         objQryObra.Field("ID_LOGRADOURO").AsInteger,
                                                                         objQryObra.Field("NR_SEGMENTO").AsShort,
                                                                         objQryObra.Field("NUMERO").AsShort,
                                                                         objQryObra.Field("ID_BAIRRO").AsInteger,
                                                                         objQryObra.Field("DISTRITO").AsString,
                                                                         objQryObra.Field("CEP").AsString,
                                                                         objQryObra.Field("LATITUDE_GRAUS").AsShort,
                                                                         objQryObra.Field("LATITUDE_MINUTOS").AsShort,
                                                                         objQryObra.Field("LATITUDE_SEGUNDOS").AsDecimal,
                                                                         objQryObra.Field("LONGITUDE_GRAUS").AsShort,
                                                                         objQryObra.Field("LONGITUDE_MINUTOS").AsShort,
                                                                         objQryObra.Field("LONGITUDE_SEGUNDOS").AsDecimal,
                                                                         objQryObra.Field("ID_BEM_PUBLICO").AsInteger,
                                                                         objQryObra.Field("DESCRICAO_BEM_PUBLICO").AsString,
                                                                         objQryObra.Field("NUMERO_LOTE").AsShort,
                                                                         objQryObra.Field("ID").AsInteger)))
        End Using

        Return objLista
    End Function

    ''' <summary>
    ''' Returns the obra's public assets. The lot description is taken from ItemObjeto rows of the
    ''' same bid process and lot number.
    ''' </summary>
    Public Shared Function ListaBensPublicosObra(parIdObra As Integer) As List(Of clsBemPublicoObra)
        Dim strSQL As String
        Dim objLista As New List(Of clsBemPublicoObra)

        strSQL = ""
        ' DISTINCT collapses duplicate rows that the ItemObjeto join can produce when several
        ' items share the same lot.
        strSQL &= " SELECT DISTINCT B.ID, B.ID_FUNCAO, B.ID_SUBFUNCAO, B.ID_BEM_PUBLICO, B.NUMERO_LOTE, IO.nmLote AS DESCRICAO_LOTE "
        strSQL &= " FROM BEM_PUBLICO_OBRA B "
        strSQL &= " INNER JOIN OBRA O ON O.ID = B.ID_OBRA "
        strSQL &= " INNER JOIN ProcessoLicitatorio P ON P.PKID = O.ID_PROCESSO_LICITATORIO "
        ' The lot description join is a LEFT JOIN. It is limited to items whose process type code
        ' is at most ContratacaoTotal and whose lot equals the asset's NUMERO_LOTE, so assets
        ' without a match keep an empty description.
        strSQL &= " LEFT JOIN ItemObjeto IO ON IO.ID_PROCESSOLICITATORIO = P.PKID "
        strSQL &= String.Format("                       AND IO.cdTipoProcesso <= {0} ", CShort(enuTipoProcesso.ContratacaoTotal))
        strSQL &= "                       AND IO.Lote = B.NUMERO_LOTE "
        strSQL &= " WHERE B.ID_OBRA = " & parIdObra

        Using objQryLoc As New clsQuery(strSQL, Nothing)
            objQryLoc.Open("", -1)
            If objQryLoc.Empty Then Return objLista
            ' Every numeric column, the row ID included, is read as Short here.
            objQryLoc.Iterate(Sub() objLista.Add(New clsBemPublicoObra(objQryLoc.Field("ID_FUNCAO").AsShort, objQryLoc.Field("ID_SUBFUNCAO").AsShort, objQryLoc.Field("ID_BEM_PUBLICO").AsShort, objQryLoc.Field("ID").AsShort, objQryLoc.Field("NUMERO_LOTE").AsShort, objQryLoc.Field("DESCRICAO_LOTE").AsString)))
        End Using

        Return objLista
    End Function

    ''' <summary>
    ''' Finds the BEM_PUBLICO_OBRA row ID for an asset of an obra. The lot number narrows the match
    ''' only when the process links by lot. For example, obra 10, asset 3 and lot 2 match only the
    ''' row with lot 2 in the lot case. Otherwise they match any row for obra 10 and asset 3.
    ''' </summary>
    Public Shared Function RetornarIdBemPublicoObra(idObra As Integer, idBemPublico As Integer, numeroLote As Short, vinculacaoObraEhPorLote As Boolean) As Integer
        Dim idBemPublicoObra As Integer
        If vinculacaoObraEhPorLote Then
            idBemPublicoObra = clsSQL.LerValorAsInteger($"SELECT ID FROM BEM_PUBLICO_OBRA WHERE ID_OBRA = {idObra} AND ID_BEM_PUBLICO = {idBemPublico} AND NUMERO_LOTE = {numeroLote} ")
        Else
            idBemPublicoObra = clsSQL.LerValorAsInteger($"SELECT ID FROM BEM_PUBLICO_OBRA WHERE ID_OBRA = {idObra} AND ID_BEM_PUBLICO = {idBemPublico} ")
        End If
        Return idBemPublicoObra
    End Function

    ''' <summary>
    ''' Loads the linked bid items as pairs of item ID and row ID. The third constructor argument is
    ''' passed as Nothing.
    ''' </summary>
    Public Shared Function ListaItensVinculadosObra(parIdObra As Integer) As List(Of clsItemVinculadoObra)
        Dim strSQL As String
        Dim objLista As New List(Of clsItemVinculadoObra)

        strSQL = "SELECT ID, ID_ITEM_EDITAL "
        strSQL &= "  FROM ITEM_VINCULADO_OBRA "
        strSQL &= " WHERE ID_OBRA = " & parIdObra

        Using objQryItens As New clsQuery(strSQL, Nothing)
            objQryItens.Open("", -1)
            If objQryItens.Empty Then Return objLista
            objQryItens.Iterate(Sub() objLista.Add(New clsItemVinculadoObra(objQryItens.Field("ID_ITEM_EDITAL").AsInteger, objQryItens.Field("ID").AsInteger, Nothing)))
        End Using

        Return objLista
    End Function

    ''' <summary>
    ''' The INNER JOIN returns only activities that have a row in TIPO_SUBFAMILIA_TCE, and pairs
    ''' each one with its code there.
    ''' </summary>
    Public Shared Function ListaAtividadesObra(parIdObra As Integer) As List(Of clsAtividadeObra)
        Dim strSQL As String
        Dim objLista As New List(Of clsAtividadeObra)

        strSQL = "SELECT AO.ID_ATIVIDADE, "
        strSQL &= "       AO.DESCRICAO_ATIVIDADE_OUTROS, "
        strSQL &= "       A.CD_SUBTIPO_FAMILIA As CODIGO_ATIVIDADE_TCE "
        strSQL &= "  FROM ATIVIDADE_OBRA AO "
        strSQL &= " INNER JOIN TIPO_SUBFAMILIA_TCE A ON A.PKID = AO.ID_ATIVIDADE "
        strSQL &= " WHERE AO.ID_OBRA = " & parIdObra

        Using objQryPilar As New clsQuery(strSQL, Nothing)
            objQryPilar.Open("", -1)
            If objQryPilar.Empty Then Return objLista
            objQryPilar.Iterate(Sub() objLista.Add(New clsAtividadeObra(objQryPilar.Field("ID_ATIVIDADE").AsShort, objQryPilar.Field("CODIGO_ATIVIDADE_TCE").AsShort, objQryPilar.Field("DESCRICAO_ATIVIDADE_OUTROS").AsString)))
        End Using

        Return objLista
    End Function

    ''' <summary>
    ''' The INNER JOIN returns only classes that have a row in TIPO_FAMILIA_TCE, and pairs each one
    ''' with its family code.
    ''' </summary>
    Public Shared Function ListaClassesObjetoObra(parIdObra As Integer) As List(Of clsClasseObjetoObra)
        Dim strSQL As String
        Dim objLista As New List(Of clsClasseObjetoObra)

        strSQL = "SELECT CO.ID_CLASSE_OBJETO, C.CD_TIPO_FAMILIA As CODIGO_CLASSE_OBJETO_TCE"
        strSQL &= "  FROM CLASSE_OBJETO_OBRA CO "
        strSQL &= " INNER JOIN TIPO_FAMILIA_TCE C ON C.PKID = CO.ID_CLASSE_OBJETO "
        strSQL &= " WHERE CO.ID_OBRA = " & parIdObra

        Using objQryClasseObj As New clsQuery(strSQL, Nothing)
            objQryClasseObj.Open("", -1)
            If objQryClasseObj.Empty Then Return objLista
            objQryClasseObj.Iterate(Sub() objLista.Add(New clsClasseObjetoObra(objQryClasseObj.Field("ID_CLASSE_OBJETO").AsShort, objQryClasseObj.Field("CODIGO_CLASSE_OBJETO_TCE").AsShort)))
        End Using

        Return objLista
    End Function

    ''' <summary>
    ''' Inserts or updates each location. An ID of 0, or an ID not stored for this obra, means
    ''' insert; a stored ID means update.
    ''' </summary>
    Private Shared Sub GravaLocalizacoesObra(parIdObra As Integer, parListaLocalizacoes As List(Of clsLocalizacaoObra))
        For Each objLocalizacao As clsLocalizacaoObra In parListaLocalizacoes
            ' OrElse skips the database check when the ID is 0, so unsaved locations cost no
            ' query.
            If objLocalizacao.ID = 0 OrElse Not isLocalizacaoObraJaCadastrada(parIdObra, objLocalizacao.ID) Then
                IncluiLocalizacaoObra(parIdObra, objLocalizacao)
            Else
                AtualizaLocalizacaoObra(parIdObra, objLocalizacao)
            End If
        Next
    End Sub

    ''' <summary>
    ''' When the obra has no stored locations at all, there is nothing to prune, so the delete is
    ''' skipped.
    ''' </summary>
    Private Shared Sub ExcluiLocalizacoesRemovidasObra(parIdObra As Integer, parListaLocalizacoes As List(Of clsLocalizacaoObra))
        If Not isLocalizacaoObraJaCadastrada(parIdObra, 0) Then Exit Sub
        ExcluiLocalizacoesObraRemovidas(parIdObra, parListaLocalizacoes)
    End Sub

    Private Shared Sub ExcluiLocalizacoesObraRemovidas(parIdObra As Integer, parListaLocalizacoes As List(Of clsLocalizacaoObra))
        ' The ID list takes every location in memory, unsaved ones with ID 0 included. IDs 4, 0
        ' and 9 give "4,0,9", which deletes every stored location of this obra except 4 and 9.
        Dim strIdLocalizacoesList As String = String.Join(",", parListaLocalizacoes.Select(Function(loc) loc.ID))

        clsSQL.Executa(("DELETE FROM LOCALIZACAO_OBRA " &
                       " WHERE ID Not IN (" & strIdLocalizacoesList & ")") &
                       "   AND ID_OBRA = " & parIdObra, 0)
    End Sub

    ''' <summary>
    ''' Builds one INSERT from the location's fields and runs it through clsSQL.Executa.
    ''' </summary>
    Private Shared Sub IncluiLocalizacaoObra(parIdObra As Integer, parLocalizacaoObra As clsLocalizacaoObra)
        Dim strSQL As String

        With parLocalizacaoObra
            ' A street number of 0 or less is stored as NULL. Quotes in the CEP are doubled before
            ' it is wrapped in quotes. The asset link is resolved by ID at the moment of the
            ' insert.
            strSQL = "INSERT INTO LOCALIZACAO_OBRA ( " &
                        "                              ID_OBRA, " &
                        "                              ID_LOGRADOURO, " &
                        "                              NUMERO, " &
                        "                              ID_BAIRRO, " &
                        "                              DISTRITO, " &
                        "                              ID_MUNICIPIO, " &
                        "                              LATITUDE_GRAUS, " &
                        "                              LATITUDE_MINUTOS, " &
                        "                              LATITUDE_SEGUNDOS, " &
                        "                              LONGITUDE_GRAUS, " &
                        "                              LONGITUDE_MINUTOS, " &
                        "                              LONGITUDE_SEGUNDOS, " &
                        "                              NR_SEGMENTO, " &
                        "                              CEP, " &
                        "                              ID_BEM_PUBLICO_OBRA " &
                        " ) VALUES ( " & parIdObra & ", " &
                                        .IdLogradouro & ", " &
                                        If(.Numero > 0, CStr(.Numero), "NULL") & ", " &
                                        .IdBairro & ", " &
                                        clsSQL.StringToSQL(.Distrito, False) & ", " &
                                        .IdMunicipio & ", " &
                                        .LatitudeGraus & ", " &
                                        .LatitudeMinutos & ", " &
                                        clsSQL.ValorToSQL(.LatitudeSegundos) & ", " &
                                        .LongitudeGraus & ", " &
                                        .LongitudeMinutos & ", " &
                                        clsSQL.ValorToSQL(.LongitudeSegundos) & ", " &
                                        .NrSegmento & ", " &
                                        "'" & Replace(.Cep, "'", "''") & "'," &
                                        RetornarIdBemPublicoObra(parIdObra, parLocalizacaoObra.idBemPublico, parLocalizacaoObra.NumeroLote, clsCadastroObrasService.VinculacaoObraEhPorLote(clsProcesso.cdTipoProcesso)) &
                                        ") "
        End With

        clsSQL.Executa(strSQL, 0)

    End Sub

    ''' <summary>
    ''' Rewrites every column of the location row matched by its ID. The street number, CEP and
    ''' asset link follow the same rules as the insert.
    ''' </summary>
    Private Shared Sub AtualizaLocalizacaoObra(parIdObra As Integer, parLocalizacaoObra As clsLocalizacaoObra)
        Dim strSQL As String

        With parLocalizacaoObra
            strSQL = "UPDATE LOCALIZACAO_OBRA  " &
                     "  SET " &
                     "      ID_LOGRADOURO = " & .IdLogradouro & ", " &
                     "      NUMERO = " & If(.Numero > 0, CStr(.Numero), "NULL") & ", " &
                     "      ID_BAIRRO = " & .IdBairro & ", " &
                     "      DISTRITO = " & clsSQL.StringToSQL(.Distrito, False) & ", " &
                     "      ID_MUNICIPIO = " & .IdMunicipio & ", " &
                     "      LATITUDE_GRAUS = " & .LatitudeGraus & ", " &
                     "      LATITUDE_MINUTOS = " & .LatitudeMinutos & ", " &
                     "      LATITUDE_SEGUNDOS = " & clsSQL.ValorToSQL(.LatitudeSegundos) & ", " &
                     "      LONGITUDE_GRAUS = " & .LongitudeGraus & ", " &
                     "      LONGITUDE_MINUTOS = " & .LongitudeMinutos & ", " &
                     "      LONGITUDE_SEGUNDOS = " & clsSQL.ValorToSQL(.LongitudeSegundos) & ", " &
                     "      NR_SEGMENTO = " & .NrSegmento & ", " &
                     "      CEP = '" & Replace(.Cep, "'", "''") & "', " &
                     "      ID_BEM_PUBLICO_OBRA = " & RetornarIdBemPublicoObra(parIdObra, parLocalizacaoObra.idBemPublico, parLocalizacaoObra.NumeroLote, clsCadastroObrasService.VinculacaoObraEhPorLote(clsProcesso.cdTipoProcesso)) &
                     " WHERE ID = " & parLocalizacaoObra.ID

        End With

        clsSQL.Executa(strSQL, 0)

    End Sub

    ''' <summary>
    ''' Returns True if any one of four checks finds a row. The first checks the process's
    ''' documents, matched by year and number, whose TCE type code lies between 3 and 7. The others
    ''' check attachments on obra registration, on measurements and on execution situations, for any
    ''' obra of the given process.
    ''' </summary>
    Public Shared Function TemAnexosCadastradosParaObra(parIdProcesso As Integer, parDtAnoProcesso As Short, parNrProcesso As Integer) As Boolean
        Dim strSql As String

        ' UNION ALL of four "TOP 1 1" selects lets a single existence check answer all four
        ' questions; each branch yields at most one row.
        strSql = "SELECT TOP 1 1 " &
                       "  FROM DOCUMENTO_ANEXO D " &
                       " INNER JOIN TIPO_DOCUMENTO_ANEXO T ON T.PKID = D.FK_TIPO_DOCUMENTO " &
                       " INNER JOIN TIPO_DOCUMENTO_ANEXO_TCE TT ON TT.PKID = T.FK_TIPO_DOCUMENTO_ANEXO_TCE " &
                       " WHERE D.DT_ANO_PROCESSO = " & parDtAnoProcesso &
                       "   AND D.NR_PROCESSO = " & parNrProcesso &
                       "   AND TT.CD_TIPO_DOCUMENTO_ANEXO_TCE >= 3 AND TT.CD_TIPO_DOCUMENTO_ANEXO_TCE <= 7 " &
                       " UNION ALL" &
                       " select top 1 1 from Obra O" &
                       " inner join Anexo_Obra_Cadastro A on A.ID_Obra = O.ID" &
                       " where O.ID_Processo_Licitatorio = " & parIdProcesso &
                       " UNION ALL" &
                       " select top 1 1 from Obra O" &
                       " inner join Medicao_Obra M on M.ID_Obra = O.ID" &
                       " inner join Anexo_Obra_Medicao A on A.ID_Medicao = M.ID" &
                       " where O.ID_Processo_Licitatorio = " & parIdProcesso &
                       " UNION ALL" &
                       " select top 1 1 from Obra O" &
                       " inner join Situacao_Execucao_Obra S on S.ID_Obra = O.ID" &
                       " inner join Anexo_Obra_Situacao A on A.ID_Situacao = S.ID" &
                       " where O.ID_Processo_Licitatorio = " & parIdProcesso
        Return clsSQL.ConsultaTemRegistros(strSql, Nothing)
    End Function

    ''' <summary>
    ''' With an ID of 0, checks whether the obra has any location at all. With a non-zero ID, checks
    ''' whether that specific location belongs to the obra.
    ''' </summary>
    Private Shared Function isLocalizacaoObraJaCadastrada(parIdObra As Integer, Optional parIdLocalizacao As Integer = 0) As Boolean
        Dim blnJaCadastrada As Boolean
        Dim strSQL As String

        strSQL = "SELECT TOP 1 1 FROM LOCALIZACAO_OBRA WHERE ID_OBRA = " & parIdObra
        If parIdLocalizacao <> 0 Then
            strSQL &= " And ID = " & parIdLocalizacao
        End If
        blnJaCadastrada = clsSQL.ConsultaTemRegistros(strSQL, Nothing)
        Return blnJaCadastrada
    End Function

    ''' <summary>
    ''' Classes are identified by the class ID itself, so they are only deleted or inserted, never
    ''' updated.
    ''' </summary>
    Private Shared Sub GravaClassesObjetoObra(parIdObra As Integer, parListaClasseObjeto As List(Of clsClasseObjetoObra))
        ' Pruning runs only when the obra already has stored classes.
        If isClasseObjetoJaCadastrada(parIdObra, 0) Then
            ExcluiClassesObjetoObraRemovidas(parIdObra, parListaClasseObjeto)
        End If

        For Each objClasseObjeto As clsClasseObjetoObra In parListaClasseObjeto
            ' Only classes not yet stored are inserted, so a class listed twice, or saved again,
            ' does not create a duplicate row.
            If Not isClasseObjetoJaCadastrada(parIdObra, objClasseObjeto.IdClasseObjeto) Then IncluiClasseObjetoObra(parIdObra, objClasseObjeto)
        Next
    End Sub

    ''' <summary>
    ''' The list is built from class IDs. For classes 2 and 5, the statement deletes every stored
    ''' class of this obra other than 2 and 5.
    ''' </summary>
    Private Shared Sub ExcluiClassesObjetoObraRemovidas(parIdObra As Integer, parListaClasseObjeto As List(Of clsClasseObjetoObra))
        Dim strClasseObjetoIdsList As String = String.Join(",", parListaClasseObjeto.Select(Function(co) co.IdClasseObjeto))

        clsSQL.Executa(("DELETE FROM CLASSE_OBJETO_OBRA " &
                             " WHERE ID_OBRA = " & parIdObra &
                             "   And ID_CLASSE_OBJETO Not IN (" & strClasseObjetoIdsList & ")"), 0)
    End Sub

    Private Shared Sub IncluiClasseObjetoObra(parIdObra As Integer, parClasseObjeto As clsClasseObjetoObra)
        Dim strSQL As String

        strSQL = "INSERT INTO CLASSE_OBJETO_OBRA (ID_OBRA, ID_CLASSE_OBJETO) "
        strSQL &= "VALUES (" & parIdObra & ", " & parClasseObjeto.IdClasseObjeto & ")"

        clsSQL.Executa(strSQL, 0)

    End Sub

    ''' <summary>
    ''' With an ID of 0, checks for any class on the obra. With a non-zero ID, checks for that
    ''' class.
    ''' </summary>
    Private Shared Function isClasseObjetoJaCadastrada(parIdObra As Integer, Optional parIdClasseObjeto As Short = 0) As Boolean
        Dim blnJaCadastrada As Boolean
        Dim strSql As String

        strSql = "SELECT TOP 1 1 FROM CLASSE_OBJETO_OBRA WHERE ID_OBRA = " & parIdObra
        If parIdClasseObjeto <> 0 Then
            strSql &= (" And ID_CLASSE_OBJETO = " & parIdClasseObjeto)
        End If

        blnJaCadastrada = clsSQL.ConsultaTemRegistros(strSql, Nothing)
        Return blnJaCadastrada
    End Function

    ''' <summary>
    ''' Activities follow the same delete-then-insert-missing rule as classes. An activity that is
    ''' already stored keeps its stored "other" description.
    ''' </summary>
    Private Shared Sub GravaAtividadesObra(parIdObra As Integer, parListaAtividadesObra As List(Of clsAtividadeObra))
        If isAtividadeJaCadastrada(parIdObra, 0) Then
            ExcluiAtividadesObraRemovidas(parIdObra, parListaAtividadesObra)
        End If

        For Each objAtividade As clsAtividadeObra In parListaAtividadesObra
            If Not isAtividadeJaCadastrada(parIdObra, objAtividade.IdAtividade) Then IncluiAtividadeObra(parIdObra, objAtividade)
        Next
    End Sub

    ''' <summary>
    ''' Deletes the obra's stored activities whose activity ID is not in the given list.
    ''' </summary>
    Private Shared Sub ExcluiAtividadesObraRemovidas(parIdObra As Integer, parListaAtividadesObra As List(Of clsAtividadeObra))
        Dim strAtividadeIdsList As String = String.Join(",", parListaAtividadesObra.Select(Function(at) at.IdAtividade))

        clsSQL.Executa(("DELETE FROM ATIVIDADE_OBRA " &
                         " WHERE ID_OBRA = " & parIdObra &
                         "   And ID_ATIVIDADE Not IN (" & strAtividadeIdsList & ")"), 0)
    End Sub

    ''' <summary>
    ''' The "other" description is passed through StringToSQL before it is placed in the INSERT.
    ''' </summary>
    Private Shared Sub IncluiAtividadeObra(parIdObra As Integer, parAtividadeObra As clsAtividadeObra)
        Dim strSQL As String

        strSQL = "INSERT INTO ATIVIDADE_OBRA (ID_OBRA, ID_ATIVIDADE, DESCRICAO_ATIVIDADE_OUTROS) "
        strSQL &= "VALUES (" & parIdObra & ", " & parAtividadeObra.IdAtividade & ", " & clsSQL.StringToSQL(parAtividadeObra.DescricaoAtividadeOutros, False) & ")"

        clsSQL.Executa(strSQL, 0)

    End Sub

    ''' <summary>
    ''' With an ID of 0, checks for any activity on the obra. With a non-zero ID, checks for that
    ''' activity.
    ''' </summary>
    Private Shared Function isAtividadeJaCadastrada(parIdObra As Integer, Optional parIdAtividade As Short = 0) As Boolean
        Dim blnJaCadastrada As Boolean
        Dim strSql As String

        strSql = "SELECT TOP 1 1 FROM ATIVIDADE_OBRA WHERE ID_OBRA = " & parIdObra
        If parIdAtividade <> 0 Then
            strSql &= (" AND ID_ATIVIDADE = " & parIdAtividade)
        End If

        blnJaCadastrada = clsSQL.ConsultaTemRegistros(strSql, Nothing)
        Return blnJaCadastrada
    End Function

    ''' <summary>
    ''' Linked items are keyed by the bid item ID. Stored items missing from the list are deleted,
    ''' and only items not yet stored are inserted.
    ''' </summary>
    Private Shared Sub GravaItensVinculadosObra(parIdObra As Integer, parListaItensVinculados As List(Of clsItemVinculadoObra))
        If isItemVinculadoJaCadastrado(parIdObra, 0) Then
            ExcluiItensVinculadosObraRemovidos(parIdObra, parListaItensVinculados)
        End If

        For Each objItemVinculados As clsItemVinculadoObra In parListaItensVinculados
            If Not isItemVinculadoJaCadastrado(parIdObra, objItemVinculados.IdItemEdital) Then IncluiItemVinculadoObra(parIdObra, objItemVinculados)
        Next
    End Sub

    ''' <summary>
    ''' For items 11 and 12, the statement deletes every stored link of this obra except those two.
    ''' </summary>
    Private Shared Sub ExcluiItensVinculadosObraRemovidos(parIdObra As Integer, parListaItensVinculados As List(Of clsItemVinculadoObra))
        Dim strSQL As String
        Dim strItensVinculadosIdsList As String = String.Join(",", parListaItensVinculados.Select(Function(it) it.IdItemEdital))

        strSQL = ("DELETE FROM ITEM_VINCULADO_OBRA " &
                       " WHERE ID_OBRA = " & parIdObra &
                       "   AND ID_ITEM_EDITAL NOT IN (" & strItensVinculadosIdsList & ")")
        clsSQL.Executa(strSQL, 0)
    End Sub

    Private Shared Sub IncluiItemVinculadoObra(parIdObra As Integer, parItemVinculado As clsItemVinculadoObra)
        Dim strSQL As String

        strSQL = "INSERT INTO ITEM_VINCULADO_OBRA (ID_OBRA, ID_ITEM_EDITAL) "
        strSQL &= "VALUES (" & parIdObra & ", " & parItemVinculado.IdItemEdital & ")"

        clsSQL.Executa(strSQL, 0)
    End Sub

    ''' <summary>
    ''' Public, so callers can ask whether an obra has any linked item, with ID 0, or a given item.
    ''' </summary>
    Public Shared Function isItemVinculadoJaCadastrado(parIdObra As Integer, Optional parIdItemEdital As Integer = 0) As Boolean
        Dim blnJaCadastrada As Boolean
        Dim strSql As String

        strSql = "SELECT TOP 1 1 FROM ITEM_VINCULADO_OBRA WHERE ID_OBRA = " & parIdObra
        If parIdItemEdital <> 0 Then
            strSql &= (" AND ID_ITEM_EDITAL = " & parIdItemEdital)
        End If

        blnJaCadastrada = clsSQL.ConsultaTemRegistros(strSql, Nothing)
        Return blnJaCadastrada
    End Function

    ''' <summary>
    ''' Unlike the other child lists, assets are matched by row ID. An ID of 0 means insert; any
    ''' other ID means update.
    ''' </summary>
    Private Shared Sub GravaBensPublicosObra(parIdObra As Integer, parListaBensPublicos As List(Of clsBemPublicoObra))
        For Each objBemPublico As clsBemPublicoObra In parListaBensPublicos
            If objBemPublico.Id = 0 Then
                IncluiBemPublicoObra(parIdObra, objBemPublico)
            Else
                AtualizaBemPublicoObra(parIdObra, objBemPublico)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Pruning is skipped when the obra has no stored assets; called with only the obra ID, the
    ''' check matches any asset row of the obra.
    ''' </summary>
    Private Shared Sub ExcluiBensPublicosRemovidosObra(parIdObra As Integer, parListaBensPublicos As List(Of clsBemPublicoObra))
        If Not isBemPublicoJaCadastrado(parIdObra) Then Exit Sub
        ExcluiBensPublicosObraRemovidos(parIdObra, parListaBensPublicos)
    End Sub

    Private Shared Sub ExcluiBensPublicosObraRemovidos(parIdObra As Integer, parListaBensPublicos As List(Of clsBemPublicoObra))
        Dim strSQL As String
        ' Only assets that already have row IDs are kept. Unsaved entries with ID 0 are filtered
        ' out first. IDs 0, 5 and 8 give "5,8".
        Dim strIdBemPublicoColetado As String = String.Join(",", parListaBensPublicos.Where(Function(x) x.Id <> 0).Select(Function(x) x.Id))

        strSQL = "DELETE FROM BEM_PUBLICO_OBRA "
        strSQL &= " WHERE ID_OBRA = " & parIdObra
        ' A String is a sequence of characters, so Any is True when the text is non-empty. With no
        ' saved IDs, the NOT IN clause is left off, and every asset of the obra is deleted.
        If strIdBemPublicoColetado.Any Then
            strSQL &= $" and ID not in ({strIdBemPublicoColetado})"
        End If
        clsSQL.Executa(strSQL, 0)
    End Sub

    ''' <summary>
    ''' The lot number is stored only for ContratacaoTotal processes; any other type stores NULL.
    ''' </summary>
    Public Shared Sub IncluiBemPublicoObra(parIdObra As Integer, parBemPublico As clsBemPublicoObra)
        ' CODIGO_LOCAL_OBRA_TCE is one more than the highest value across the whole table, not
        ' just this obra. An empty table starts it at 1.
        clsSQL.Executa("INSERT INTO BEM_PUBLICO_OBRA (ID_OBRA, ID_FUNCAO, ID_SUBFUNCAO, ID_BEM_PUBLICO, NUMERO_LOTE, CODIGO_LOCAL_OBRA_TCE) " &
                       "VALUES (" & parIdObra & ", " & parBemPublico.IdFuncao & ", " & parBemPublico.IdSubFuncao & ", " & parBemPublico.IdBemPublico & ", " &
                       If(clsProcesso.cdTipoProcesso = enuTipoProcesso.ContratacaoTotal, CStr(parBemPublico.NumeroLote), "NULL") & ", " &
                       "((SELECT COALESCE(MAX(CODIGO_LOCAL_OBRA_TCE),0) AS SEQ FROM BEM_PUBLICO_OBRA) + 1))", 0)
    End Sub

    ''' <summary>
    ''' Updates the asset row by ID and also rewrites its ID_OBRA. The lot is written only for
    ''' ContratacaoTotal processes, and NULL otherwise.
    ''' </summary>
    Private Shared Sub AtualizaBemPublicoObra(parIdObra As Integer, parBemPublico As clsBemPublicoObra)
        Using updateQuery As New clsQuery("", Nothing)
            updateQuery.Append("UPDATE BEM_PUBLICO_OBRA")
            updateQuery.Append("   SET ID_OBRA = {0}", parIdObra)
            updateQuery.Append("     , ID_FUNCAO = {0}", parBemPublico.IdFuncao)
            updateQuery.Append("     , ID_SUBFUNCAO = {0}", parBemPublico.IdSubFuncao)
            updateQuery.Append("     , ID_BEM_PUBLICO = {0}", parBemPublico.IdBemPublico)
            updateQuery.Append("     , NUMERO_LOTE = {0}", If(clsProcesso.cdTipoProcesso = enuTipoProcesso.ContratacaoTotal, CStr(parBemPublico.NumeroLote), "NULL"))
            updateQuery.Append(" WHERE ID = {0}", parBemPublico.Id)
            updateQuery.Execute("")
        End Using
    End Sub

    ''' <summary>
    ''' The extra filters apply only when function, subfunction and ID are all non-zero. If any one
    ''' of them is 0, the query checks for any asset row of the obra.
    ''' </summary>
    Public Shared Function isBemPublicoJaCadastrado(parIdObra As Integer, Optional parIdFuncao As Short = 0, Optional parIdSubFuncao As Short = 0, Optional parId As Integer = 0) As Boolean
        Dim blnJaCadastrado As Boolean
        Dim strSQL As String

        strSQL = "SELECT TOP 1 1 FROM BEM_PUBLICO_OBRA WHERE ID_OBRA = " & parIdObra
        If parIdFuncao <> 0 AndAlso parIdSubFuncao <> 0 AndAlso parId <> 0 Then
            strSQL &= (" AND ID_FUNCAO = " & parIdFuncao)
            strSQL &= (" AND ID_SUBFUNCAO = " & parIdSubFuncao)
            strSQL &= (" AND ID = " & parId)
        End If
        blnJaCadastrado = clsSQL.ConsultaTemRegistros(strSQL, Nothing)
        Return blnJaCadastrado
    End Function

    ''' <summary>
    ''' Returns SQL text rather than rows, so the caller chooses how to run it. DATA_CADASTRO is
    ''' formatted with SQL Server style 103 (dd/mm/yyyy).
    ''' </summary>
    Public Shared Function MontaSQLListaDadosBasicosObras(parIdProcessoLicitatorio As Integer) As String
        Dim strSQL As String

        strSQL = "SELECT ID, " &
                         "       CODIGO, " &
                         "       OBJETO_OBRA, " &
                         "       CONVERT(VARCHAR(10),DATA_CADASTRO,103) AS DATA_CADASTRO " &
                         "  FROM OBRA " &
                         " WHERE ID_PROCESSO_LICITATORIO = " & parIdProcessoLicitatorio &
                         " ORDER BY ID "

        Return strSQL

    End Function

    ''' <summary>
    ''' Every filter is optional: a year or number of 0, or an empty unit code, leaves that
    ''' condition out.
    ''' </summary>
    Public Shared Function MontaSQLListaDadosBasicosObras(parDtAnoProcesso As Integer, parNrProcessoLicitatorio As Integer, parCdUnidadeGestora As String) As String
        Dim strSQL As String

        strSQL = "SELECT  O.ID, "
        strSQL &= "       O.CODIGO, "
        strSQL &= "       O.OBJETO_OBRA, "
        strSQL &= "       CONVERT(VARCHAR(10),O.DATA_CADASTRO,103) AS DATA_CADASTRO, "
        ' The unit code is zero-padded to four characters, so 7 becomes "0007". Processo joins
        ' number and year with a slash.
        strSQL &= " 	   Right('0000' + Cast(PL.cdUnidadeGestora AS VARCHAR(4)), 4) AS cdUnidadeGestora, "
        strSQL &= "       CONCAT( PL.nrProcesso,'/',PL.dtAnoProcesso) as Processo"
        strSQL &= " FROM OBRA O "
        strSQL &= " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = O.ID_PROCESSO_LICITATORIO"
        ' WHERE 1=1 lets each optional filter below start with AND, whatever combination is
        ' present.
        strSQL &= " WHERE 1=1 "
        If parDtAnoProcesso > 0 Then
            strSQL &= " AND PL.DTANOPROCESSO = " & parDtAnoProcesso
        End If
        If parNrProcessoLicitatorio > 0 Then
            strSQL &= " AND  PL.NRPROCESSO = " & parNrProcessoLicitatorio
        End If
        If parCdUnidadeGestora <> String.Empty Then
            strSQL &= " AND PL.CDUNIDADEGESTORA = " & clsSQL.StringToSQL(parCdUnidadeGestora, False)
        End If
        strSQL &= " ORDER BY cdUnidadeGestora, dtAnoProcesso,nrProcesso,O.CODIGO "

        Return strSQL

    End Function

    ''' <summary>
    ''' An existence check only; it stops at the first obra found for the process.
    ''' </summary>
    Public Shared Function TemObraCadastradaParaProcesso(parIdProcessoLicitatorio As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros("SELECT TOP 1 1 FROM OBRA WHERE ID_PROCESSO_LICITATORIO = " & parIdProcessoLicitatorio, Nothing)
    End Function

    ''' <summary>
    ''' Deletes every obra of a process by passing each listed row to Exclui, so each obra gets its
    ''' own BeginTransaction and CommitTransaction pair.
    ''' </summary>
    Public Shared Sub ExcluiObrasDoProcesso(parIdProcessoLicitatorio As Integer)
        Using qryListaObras As New clsQuery(MontaSQLListaDadosBasicosObras(parIdProcessoLicitatorio), Nothing)
            qryListaObras.Open("", -1)
            If qryListaObras.Empty Then Exit Sub
            qryListaObras.Iterate(Sub()
                                      ' Only ID and OBJETO_OBRA are filled in, which is enough for
                                      ' Exclui to clear the rows and write its log entry.
                                      Exclui(New clsObra() With {
                                             .ID = qryListaObras.Field("ID").AsInteger,
                                             .OBJETO_OBRA = qryListaObras.Field("OBJETO_OBRA").AsString
                                             })
                                  End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Returns True when the obra has a linked item and its bid process has a contract-type
    ''' instrument whose contract has items. The first row's signing date is passed out through the
    ''' ByRef parameter.
    ''' </summary>
    Public Shared Function PossuiVinculoObraContrato(parIdObra As Integer, ByRef parDataAssinaturaContrato As DateTime?) As Boolean
        ' The output is reset first, so a False result always leaves the date as Nothing.
        parDataAssinaturaContrato = Nothing

        Using objQuery As New clsQuery("", Nothing)
            objQuery.Append("SELECT C.dtAssinaturaContratada FROM OBRA O")
            objQuery.Append("INNER JOIN ITEM_VINCULADO_OBRA IO ON IO.ID_OBRA = O.ID")
            ' The contract is reached through the bid process shared by the obra and the
            ' instrument, matched on year, number and unit. The instrument type must be Contrato.
            objQuery.Append("INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID_PROCESSOLICITATORIO = O.ID_PROCESSO_LICITATORIO")
            objQuery.Append("INNER JOIN CONTRATO C ON C.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual")
            objQuery.Append("					 AND C.nrInstrumentoContratual = IC.nrInstrumentoContratual")
            objQuery.Append("					 AND C.cdUnidadeGestora = IC.cdUnidadeGestora")
            objQuery.Append("					 AND IC.tpInstrumentoContratual = " & enuTipoInstrumentoContratual.Contrato)
            objQuery.Append("INNER JOIN CONTRATO_ITEM CI ON CI.ID_CONTRATO = C.PKID")
            objQuery.Append($"WHERE O.ID = {parIdObra}")
            objQuery.Open("", -1)
            If objQuery.Empty Then Return False
            ' Only the first row's date is read, even when several contracts match.
            parDataAssinaturaContrato = objQuery.Field("dtAssinaturaContratada").AsDate
            Return True
        End Using
    End Function

    ''' <summary>
    ''' Loads each obra of the process in full through RecuperaPeloID. Each obra therefore costs one
    ''' ID read plus the loads that Recupera performs.
    ''' </summary>
    Public Shared Function ListaObrasPorProcesso(pIdProcesso As Integer) As List(Of clsObra)
        Dim lstResultado As New List(Of clsObra)
        Using obra As New clsQuery("", Nothing)
            obra.Append($"SELECT ID FROM OBRA WHERE ID_PROCESSO_LICITATORIO = {pIdProcesso}")
            obra.Open("", -1)
            obra.Iterate(Sub()
                             lstResultado.Add(clsObraRepository.RecuperaPeloID(obra.Field("ID").AsInteger))
                         End Sub)
        End Using
        Return lstResultado
    End Function

    ''' <summary>
    ''' Builds the display lines for an obra's timeline entry: the object first, then one line for
    ''' each class, activity and location.
    ''' </summary>
    Public Shared Function AtribuiItemDetalhamentoListaLinhaTempoObra(parObra As clsObra) As List(Of String)
        Dim lstDetalhamentoObra As New List(Of String)

        ' The object text is cut to its first 100 characters before capitalization, so a
        ' 250-character object keeps only characters 1 to 100.
        lstDetalhamentoObra.Add($"Objeto: {clsString.ToFirstLetterUpperCase(If(parObra.OBJETO_OBRA.Length <= 100, parObra.OBJETO_OBRA, parObra.OBJETO_OBRA.Substring(0, 100)))}")

        For Each ClasseObjeto As clsClasseObjetoObra In parObra.ListaClassesObjeto
            ' Each class and activity line uses a separate description lookup, so the query count
            ' grows with the size of each list.
            lstDetalhamentoObra.Add($"Classe do Objeto: {clsClasseObraTCERespository.RecuperaDescricaoClasseObraTCE(ClasseObjeto.IdClasseObjeto)}")
        Next

        For Each AtividadeObra As clsAtividadeObra In parObra.ListaAtividadesObra
            lstDetalhamentoObra.Add($"Atividade: {clsAtividadeObraTCERepository.RecuperaDescricaoAtividade(AtividadeObra.IdAtividade)}")
        Next

        For Each LocalizacaoObra As clsLocalizacaoObra In parObra.ListaLocalizacoes
            ' Each location triggers two lookups, one for the neighborhood name and one for the
            ' street name.
            lstDetalhamentoObra.Add($"CEP: {LocalizacaoObra.Cep}, Bairro: {clsLocalizacaoRepository.RecuperaNomeBairro(LocalizacaoObra.IdBairro)}, Logradouro: {clsLocalizacaoRepository.RecuperaNomeLogradouro(LocalizacaoObra.IdLogradouro)}")
        Next

        Return lstDetalhamentoObra
    End Function
End Class
