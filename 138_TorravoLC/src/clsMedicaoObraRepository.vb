' Saves, deletes and queries works measurements in MEDICAO_OBRA, and answers the date and period
' checks made around them. Writes go through clsMedicaoObraFactory, which turns a value object
' plus a works ID into a DAO. Each write runs inside its own modSUSQL transaction, which is rolled
' back and rethrown on error. Reads go the other way, from DAO rows back to value objects.
' atribuiItemListaLinhaTempoObra reuses that list to build timeline entries.
Imports [AS].Comum
Imports SULibrary
Public Class clsMedicaoObraRepository
    Public Shared Sub Grava(pObjeto As clsMedicaoObraObj,
                            pIdObra As Integer,
                            ByRef pCodigoCadastrado As Integer)


        ' The next code is set on pObjeto before the factory call, so the factory receives an
        ' object that already carries it. The code is computed outside the transaction.
        pObjeto.Codigo = RetornaProximoCodigo()
        Dim oElem As clsMedicaoObra = clsMedicaoObraFactory.InstanciaDao(pObjeto, pIdObra)
        modSUSQL.supBeginTrans()
        Try
            oElem.Grava()
            modSUSQL.supCommitTrans()
        Catch ex As Exception
            ' On failure the transaction is rolled back and the original exception is rethrown.
            ' pCodigoCadastrado is therefore assigned only after a successful commit.
            modSUSQL.supRollback()
            Throw
        End Try
        pCodigoCadastrado = oElem.CODIGO
    End Sub

    Private Shared Function RetornaProximoCodigo() As Integer
        ' Takes MAX plus one. COALESCE makes an empty table give code 1, and a highest code of 41
        ' gives 42.
        Return clsSQL.LerValorAsInteger("SELECT COALESCE(MAX(CODIGO),0) FROM MEDICAO_OBRA") + 1
    End Function

    Public Shared Function RetornaListaMedicaoPorObra(pIdObra As Integer) As clsListaMedicaoObra
        ' The works filter is appended after the DAO's own query text, so that text must end
        ' without a WHERE clause of its own.
        Dim oLista = modSUSQL.supEnumeraSQL(Of clsMedicaoObra)(New clsMedicaoObra().MontaSqlConsulta() & " WHERE ID_OBRA = " & pIdObra)
        Dim oListaRetorno As New clsListaMedicaoObra
        For Each oElem In oLista
            oListaRetorno.Adiciona(clsMedicaoObraFactory.InstanciaValueObject(oElem))
        Next

        Return oListaRetorno
    End Function


    Public Shared Sub Exclui(pObjeto As clsMedicaoObraObj,
                             pIdObra As Integer)

        Dim oElem As clsMedicaoObra = clsMedicaoObraFactory.InstanciaDao(pObjeto, pIdObra)
        modSUSQL.supBeginTrans()
        Try
            oElem.Exclui()
            modSUSQL.supCommitTrans()
        Catch ex As Exception
            modSUSQL.supRollback()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' True when any measurement exists for any works record of the given bidding process.
    ''' </summary>
    Public Shared Function ExisteMedicaoObraParaProcesso(pIdProcesso) As Boolean
        Dim oSql As New Text.StringBuilder
        oSql.AppendLine(" SELECT SE.ID")
        oSql.AppendLine(" FROM MEDICAO_OBRA SE ")
        oSql.AppendLine(" INNER JOIN OBRA O ON O.ID = SE.ID_OBRA")
        oSql.AppendLine(String.Format(" WHERE O.ID_PROCESSO_LICITATORIO = {0}", pIdProcesso))
        Return clsSQL.ConsultaTemRegistros(oSql.ToString)
    End Function

    ''' <summary>
    ''' Matches the works record by its CODIGO column, not by its ID.
    ''' </summary>
    Public Shared Function ExisteSituacaoexecucaoParaObra(pCodigoObra As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT M.ID FROM MEDICAO_OBRA M
                                             INNER JOIN OBRA O ON O.ID = M.ID_OBRA
                                             WHERE O.CODIGO = {0}", pCodigoObra))
    End Function

    Public Shared Function ExisteMedicaoObraPosterior(pData As Date,
                                                      pIdObra As Integer,
                                          ByRef pDataPosterior As Date) As Boolean

        Using oQry As New Global.[AS].Comum.clsQuery()
            oQry.Append("SELECT M.DATA")
            oQry.Append("FROM MEDICAO_OBRA M")
            oQry.Append("INNER JOIN OBRA O ON O.ID = M.ID_OBRA")

            ' Rows are sorted ascending, so the first one is the nearest later measurement.
            ' pDataPosterior is left untouched when none exists.
            oQry.Append("WHERE M.DATA > " & clsSQL.DataToSQL(pData))
            oQry.Append("  AND O.ID = " & pIdObra)
            oQry.Append("ORDER BY DATA")

            oQry.Open()
            If oQry.HasRecords Then
                pDataPosterior = oQry.Field("DATA").AsDate
                Return True

            Else
                Return False

            End If

        End Using

    End Function

    Public Shared Function ExisteMedicaoObraPosterior(pIdMedicao As Integer,
                                                  pDataMedicao As Date,
                                                  pIdObra As Integer) As Boolean

        Dim oSql As New Text.StringBuilder()
        oSql.AppendLine("SELECT ID FROM MEDICAO_OBRA ")
        oSql.AppendLine(" WHERE ID_OBRA = " & pIdObra)
        ' "Later" means a later date, or the same date with a higher ID. Example: for ID 10 dated
        ' 05/03, ID 12 on 05/03 counts, but ID 8 on 05/03 does not.
        oSql.AppendLine(String.Format("  AND (DATA > {0} OR (DATA = {1} AND ID > {2}))", clsSQL.DataToSQL(pDataMedicao), clsSQL.DataToSQL(pDataMedicao), pIdMedicao))

        Return clsSQL.ConsultaTemRegistros(oSql.ToString)
    End Function

    Public Shared Function ExsiteMedicaoObraMesmoTipoMesmoPeriodo(pDataReferencia As Date,
                                                                  pCodigoTipoMedicao As Integer,
                                                                  pIdObra As Integer,
                                                                  ByRef pDescricaoMedicao As String) As Boolean


        Using oQry As New Global.[AS].Comum.clsQuery()
            oQry.Append("SELECT M.CODIGO, M.DATA, m.DATA_INICIO, M.DATA_FIM")

            oQry.Append("  FROM MEDICAO_OBRA M")

            oQry.Append(" INNER JOIN OBRA O ON O.ID = M.ID_OBRA")
            oQry.Append(" INNER JOIN TIPO_MEDICAO_OBRA TM ON TM.ID = M.ID_TIPO_MEDICAO_OBRA")

            ' BETWEEN is inclusive, so a reference date equal to the start or end of a period
            ' counts as inside it. The measurement type is matched by its CODIGO, not by its ID.
            oQry.Append(String.Format(" WHERE {0} BETWEEN M.DATA_INICIO AND M.DATA_FIM", clsSQL.DataToSQL(pDataReferencia)))
            oQry.Append(String.Format("   AND O.ID = {0}", pIdObra))
            oQry.Append(String.Format("   AND TM.CODIGO = {0}", pCodigoTipoMedicao))

            oQry.Open()
            If oQry.HasRecords Then
                ' Only the first matching row is described, as three lines separated by CRLF.
                ' pDescricaoMedicao is unchanged when the method returns False.
                pDescricaoMedicao = String.Format("Código: {0}{1}", oQry.Field("CODIGO").AsInteger, vbCrLf)
                pDescricaoMedicao &= String.Format("Data da Medição: {0}{1}", clsString.FmtData(oQry.Field("DATA").AsDate), vbCrLf)
                pDescricaoMedicao &= String.Format("Período: De {0} até {1}.", clsString.FmtData(oQry.Field("DATA_INICIO").AsDate), clsString.FmtData(oQry.Field("DATA_FIM").AsDate))
                Return True

            Else
                Return False

            End If

        End Using

    End Function

    Public Shared Function atribuiItemListaLinhaTempoObra(idObra As Integer) As List(Of clsItemLinhaTempo)

        Dim oListaItemLinhaTempo As New List(Of clsItemLinhaTempo)
        Dim oLista = RetornaListaMedicaoPorObra(idObra)
        For Each oElem As clsMedicaoObraObj In oLista.RetornaLista
            Dim oItemLinhaTempo = New clsItemLinhaTempo
            oItemLinhaTempo.Data = oElem.Data
            oItemLinhaTempo.Descricao = "Medição da Obra "
            ' Each measurement becomes one timeline entry, dated by its measurement date, with
            ' period, type and value as detail lines.
            oItemLinhaTempo.ListaDetalhamentoItem.Add(String.Format("Período da Medição: {0} até {1}", Format(oElem.DataInicio, "dd/MM/yyyy"), Format(oElem.DataFim, "dd/MM/yyyy")))
            oItemLinhaTempo.ListaDetalhamentoItem.Add(String.Format("Tipo de Medicão: {0}", oElem.TipoMedicaoObra.Descricao))
            ' The pattern forces at least two integer digits and two decimals, so 5 shows as 05
            ' followed by two decimals. Separators follow the current culture.
            oItemLinhaTempo.ListaDetalhamentoItem.Add(String.Format("Valor: {0}", Format(oElem.Valor, "###,###,##00.00")))
            oListaItemLinhaTempo.Add(oItemLinhaTempo)
        Next
        Return oListaItemLinhaTempo
    End Function

End Class
