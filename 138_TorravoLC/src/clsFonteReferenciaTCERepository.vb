' Stores and retrieves TCE reference sources (FONTE_REFERENCIA_VALOR_ESTIMADO_TCE) and their
' materials (MATERIAL_FONTE_REFERENCIA_TCE), keeps a change history of materials, and opens F2
' lookup dialogs over both. Every method builds SQL text by concatenation and runs it through
' clsQuery or clsSQL. Source reads and duplicate checks are scoped to the current municipality's
' country and UF from glbPrefeitura. A material is read either from the source-specific table or
' from the general PRODUTO catalogue, depending on the source's OrigemCadastroMateriais. Its TCE
' send code depends on whether the source's CodigoTCE is Outros. Saving a new material takes two
' steps: insert to obtain the identity, then write the send code built from that identity.
Imports [AS].Comum
Imports SUControls
Imports SULibrary
Imports PainelProcesso

''' <summary>
''' Stateless: every member is Shared and works only on its arguments and the global glbPrefeitura,
''' glbItemSelect state.
''' </summary>
Public Class clsFonteReferenciaTCERepository

    ''' <summary>
    ''' Lists the sources of one country and UF. When the flag is False, rows whose origin is
    ''' SistemaLiqui_Compras are left out. RecuperaListaFonteReferencia and
    ''' FonteReferenciaTCE_ConsultaF2 both use this text.
    ''' </summary>
    Public Shared Function MontaSQLDadosFonteReferencia(ByVal parCdPais As Short, ByVal parCdUF As Short,
                                                Optional ByVal parListarFontesCadastroPadraoDoSistema As Boolean =
                                                True) As String
        Dim strSQL As String = "SELECT PKID, "
        strSQL = strSQL & "       CD_PAIS, "
        strSQL = strSQL & "       CD_UF, "
        strSQL = strSQL & "       CD_FONTE_REFERENCIA, "
        strSQL = strSQL & "       DS_FONTE_REFERENCIA, "
        strSQL = strSQL & "       ORIGEM_CADASTRO_MATERIAIS "
        strSQL = strSQL & "  FROM FONTE_REFERENCIA_VALOR_ESTIMADO_TCE "
        strSQL = strSQL & " WHERE CD_PAIS = " & parCdPais
        strSQL = strSQL & "   AND CD_UF = " & parCdUF
        If Not parListarFontesCadastroPadraoDoSistema Then
            ' Convert.ToInt16 turns the enum into its numeric value, so the SQL compares the
            ' integer column with a number and not with the enum's name.
            strSQL = strSQL & " AND ORIGEM_CADASTRO_MATERIAIS <> " & Convert.ToInt16(enuOrigemCadastroMateriais.SistemaLiqui_Compras)
        End If
        ' Sorting by description gives callers and the F2 grid an alphabetical list.
        strSQL = strSQL & " ORDER BY DS_FONTE_REFERENCIA "
        Return strSQL
    End Function


    ''' <summary>
    ''' Exact match on description within glbPrefeitura's UF. The country is not filtered here.
    ''' Returns Nothing when no row matches; otherwise it maps the row the query is positioned on
    ''' after Open.
    ''' </summary>
    Public Shared Function RecuperaFonteReferencia(pDescricaoFonteReferencia As String) As clsFonteReferenciaTCE
        Using Q As New clsQuery(MontaSqlRecuperaComum)
            ' StringToSQL turns the text into a quoted SQL literal before it is appended.
            Q.Append(" WHERE DS_FONTE_REFERENCIA = " & clsSQL.StringToSQL(pDescricaoFonteReferencia))
            Q.Append("   AND CD_UF = " & glbPrefeitura.cdUF)
            Q.Open()
            If Q.Empty Then Return Nothing
            Return InicializaObjetoFromQuery(Q)
        End Using
    End Function

    ''' <summary>
    ''' Looks up by primary key, but still restricted to the current UF. A PKID that belongs to
    ''' another UF therefore returns Nothing. GeraCodigoEnvioTCE relies on this overload.
    ''' </summary>
    Public Shared Function RecuperaFonteReferencia(parIDFonteReferencia As Integer) As clsFonteReferenciaTCE
        Using Q As New clsQuery(MontaSqlRecuperaComum)
            Q.Append(" WHERE PKID = " & parIDFonteReferencia)
            Q.Append("   AND CD_UF = " & glbPrefeitura.cdUF)
            Q.Open()
            If Q.Empty Then Return Nothing
            Return InicializaObjetoFromQuery(Q)
        End Using
    End Function

    ''' <summary>
    ''' Counts the rows with exactly this description, case-sensitive, in the current UF. Returns
    ''' True only when two or more rows match; a single existing row gives False.
    ''' </summary>
    Public Shared Function FonteReferenciaDuplicada(fonteReferencia As String) As Boolean
        Dim sql As String = $"SELECT PKID FROM FONTE_REFERENCIA_VALOR_ESTIMADO_TCE
                             WHERE DS_FONTE_REFERENCIA = {clsSQL.StringToSQL(fonteReferencia)} 
                             AND CD_UF = {glbPrefeitura.cdUF}"
        Using Q As New clsQuery(sql)
            Q.Open()
            Return Q.RecordCount > 1
        End Using
    End Function

    ''' <summary>
    ''' Builds an object from the current row. Constructor order is country, UF, TCE code,
    ''' description, origin, PKID. The column names must stay in step with MontaSqlRecuperaComum.
    ''' </summary>
    Private Shared Function InicializaObjetoFromQuery(pQuery As clsQuery) As clsFonteReferenciaTCE
        Return New clsFonteReferenciaTCE(pQuery.Field("CD_PAIS").AsShort,
                                             pQuery.Field("CD_UF").AsShort,
                                             pQuery.Field("CD_FONTE_REFERENCIA").AsString,
                                             pQuery.Field("DS_FONTE_REFERENCIA").AsString,
                                             pQuery.Field("ORIGEM_CADASTRO_MATERIAIS").AsShort,
                                             pQuery.Field("PKID").AsInteger)
    End Function

    ''' <summary>
    ''' Same column list as MontaSQLDadosFonteReferencia but with no WHERE, so callers can append
    ''' their own filter with Q.Append.
    ''' </summary>
    Private Shared Function MontaSqlRecuperaComum() As String
        Dim strSQL As String = "SELECT PKID, "
        strSQL = strSQL & "       CD_PAIS, "
        strSQL = strSQL & "       CD_UF, "
        strSQL = strSQL & "       CD_FONTE_REFERENCIA, "
        strSQL = strSQL & "       DS_FONTE_REFERENCIA, "
        strSQL = strSQL & "       ORIGEM_CADASTRO_MATERIAIS "
        strSQL = strSQL & "  FROM FONTE_REFERENCIA_VALOR_ESTIMADO_TCE "

        Return strSQL
    End Function

    ''' <summary>
    ''' Returns Nothing, not an empty list, when the query finds no row, so callers must test for
    ''' Nothing. It relies on the default flag, so sources of every origin are included.
    ''' </summary>
    Public Shared Function RecuperaListaFonteReferencia(
       ByVal parCdPais As Short, ByVal parCdUF As Short) As List(Of clsFonteReferenciaTCE)
        Dim lista As New List(Of clsFonteReferenciaTCE)
        Using q As New clsQuery(MontaSQLDadosFonteReferencia(parCdPais, parCdUF))
            q.Open()
            If q.Empty Then Return Nothing
            While Not q.EOF
                lista.Add(New clsFonteReferenciaTCE(q.Field("CD_PAIS").AsShort,
                                             q.Field("CD_UF").AsShort,
                                             q.Field("CD_FONTE_REFERENCIA").AsString,
                                             q.Field("DS_FONTE_REFERENCIA").AsString,
                                             q.Field("ORIGEM_CADASTRO_MATERIAIS").AsShort,
                                             q.Field("PKID").AsInteger))
                ' Without MoveNext the EOF test would never become True and the loop would add the
                ' same row forever.
                q.MoveNext()
            End While
        End Using
        Return lista
    End Function

#Region "Materiais"

    ''' <summary>
    ''' Only materials registered for this source in MATERIAL_FONTE_REFERENCIA_TCE. The column names
    ''' match the PRODUTO query below, so one grid definition can show either result.
    ''' </summary>
    Public Shared Function MontaSQLDadosMateriaisCadastroEspecifico(ByVal parIdFonteReferencia As Integer) As String
        Dim strSQL As String = "SELECT CODIGO_MATERIAL, "
        strSQL = strSQL & "       DESCRICAO_ABREVIADA "
        strSQL = strSQL & "  FROM MATERIAL_FONTE_REFERENCIA_TCE "
        strSQL = strSQL & " WHERE ID_FONTE_REFERENCIA_TCE = " & parIdFonteReferencia
        strSQL = strSQL & " ORDER BY DESCRICAO_ABREVIADA"

        Return strSQL
    End Function

    Public Shared Function MontaSQLDadosMateriaisCadastroPadrao() As String
        ' PRODUTO columns are aliased to CODIGO_MATERIAL and DESCRICAO_ABREVIADA so the result has
        ' the same shape as the source-specific query.
        Dim strSQL As String = "SELECT CDMATERIAL AS CODIGO_MATERIAL, "
        strSQL = strSQL & "       DAMATERIAL AS DESCRICAO_ABREVIADA "
        strSQL = strSQL & "  FROM PRODUTO "
        strSQL = strSQL & " ORDER BY DAMATERIAL"

        Return strSQL
    End Function

    ''' <summary>
    ''' The duplicate check runs before any SQL is built. Passing the source's own ID keeps an
    ''' update from matching its own row.
    ''' </summary>
    Public Shared Sub GravaFonteReferencia(fonteReferencia As clsFonteReferenciaTCE)
        If PossuiDescricaoDuplicada(fonteReferencia.Descricao, fonteReferencia.ID) Then
            LancaMsgInterrupcao($"Já existe uma fonte de referência com a descrição {fonteReferencia.Descricao}")
        End If

        clsSQL.ExecutaSemConversao(MontaSQLGravacaoFonteReferencia(fonteReferencia))
        ' GetLastIdentity is read right after the INSERT, so the object then holds its new PKID
        ' and a later save becomes an UPDATE.
        If fonteReferencia.ID = 0 Then fonteReferencia.ID = clsSql.GetLastIdentity
    End Sub

    ''' <summary>
    ''' ID 0 means insert. Country and UF come from glbPrefeitura, not from the object. An update
    ''' changes only the code, description and origin, so a saved source never moves to another
    ''' country or UF.
    ''' </summary>
    Private Shared Function MontaSQLGravacaoFonteReferencia(ByVal fonteReferencia As clsFonteReferenciaTCE) As String
        Dim strSQL As String
        If fonteReferencia.ID = 0 Then
            strSQL = "INSERT INTO FONTE_REFERENCIA_VALOR_ESTIMADO_TCE "
            strSQL = strSQL & "(CD_PAIS, CD_UF, CD_FONTE_REFERENCIA, DS_FONTE_REFERENCIA, ORIGEM_CADASTRO_MATERIAIS) "
            strSQL = strSQL & "VALUES "
            strSQL = strSQL & "(" & glbPrefeitura.cdPais & ", "
            strSQL = strSQL & glbPrefeitura.cdUF & ", "
            strSQL = strSQL & clsSQL.StringToSQL(fonteReferencia.CodigoTCE) & ", "
            strSQL = strSQL & clsSQL.StringToSQL(fonteReferencia.Descricao) & ", "
            strSQL = strSQL & fonteReferencia.OrigemCadastroMateriais & ")"
        Else
            strSQL = "UPDATE FONTE_REFERENCIA_VALOR_ESTIMADO_TCE "
            strSQL = strSQL & "   SET CD_FONTE_REFERENCIA = " & clsSQL.StringToSQL(fonteReferencia.CodigoTCE) & ", "
            strSQL = strSQL & "       DS_FONTE_REFERENCIA = " & clsSQL.StringToSQL(fonteReferencia.Descricao) & ", "
            strSQL = strSQL & "       ORIGEM_CADASTRO_MATERIAIS = " & fonteReferencia.OrigemCadastroMateriais
            strSQL = strSQL & " WHERE PKID = " & fonteReferencia.ID
        End If
        Return strSQL
    End Function

    ''' <summary>
    ''' Deletes only the source row; its material rows are removed separately by
    ''' ExcluirTodosMateriaisDaFonteReferencia.
    ''' </summary>
    Public Shared Sub ExcluiFonteReferencia(parIdFonteReferencia As Integer)
        Dim sqlDeleteFonteReferencia As String = "DELETE FROM FONTE_REFERENCIA_VALOR_ESTIMADO_TCE " &
                                                 "WHERE PKID = " & parIdFonteReferencia
        clsSql.ExecutaSemConversao(sqlDeleteFonteReferencia)
    End Sub

    Public Shared Function ExistemMateriaisCadastradosFonteReferencia(parIdFonteReferencia As Integer) As Boolean
        ' ConsultaTemRegistros reports whether the SELECT returns at least one row; SELECT 1
        ' avoids reading any columns.
        Return clsSql.ConsultaTemRegistros("SELECT 1 FROM MATERIAL_FONTE_REFERENCIA_TCE WHERE ID_FONTE_REFERENCIA_TCE = " & parIdFonteReferencia)
    End Function

    ''' <summary>
    ''' For SistemaLiqui_Compras sources a non-numeric code returns Nothing before any query runs.
    ''' MontaSQLRecuperaMaterial branches on SistemaLiqui_RH instead: RH reads the source table, and
    ''' every other origin, Compras included, reads PRODUTO.
    ''' </summary>
    Public Shared Function RecuperaMaterial(ByVal parFonteReferencia As clsFonteReferenciaTCE,
                                            ByVal parCodigoMaterial As String) As clsMaterialFonteReferenciaTCE
        If parFonteReferencia.OrigemCadastroMateriais = enuOrigemCadastroMateriais.SistemaLiqui_Compras Then
            If Not IsNumeric(parCodigoMaterial) Then
                Return Nothing
            End If
        End If
        Dim strSQL As String = MontaSQLRecuperaMaterial(parFonteReferencia, parCodigoMaterial)
        Using q As New clsQuery(strSQL)
            q.Open()
            If q.Empty Then Return Nothing
            ' CodigoTCE comes from the passed source, not from the query. The empty argument after
            ' ID leaves that optional constructor parameter at its default.
            Return New clsMaterialFonteReferenciaTCE(q.Field("ID_FONTE_REFERENCIA_TCE").AsInteger,
                                                     parFonteReferencia.CodigoTCE,
                                                     q.Field("CODIGO_MATERIAL").AsString,
                                                     q.Field("DESCRICAO_MATERIAL").AsString,
                                                     q.Field("DESCRICAO_ENVIO_TCE").AsString,
                                                     q.Field("DESCRICAO_UNICA").AsString,
                                                     q.Field("DESCRICAO_ABREVIADA").AsString,
                                                     q.Field("CD_UNIDADE_MEDIDA").AsInteger,
                                                     q.Field("ID").AsInteger,, q.Field("DESCRICAO_UNIDADE_MEDIDA").AsString,
                                                     q.Field("CODIGO_ENVIO_TCE").AsString)

        End Using
    End Function

    Private Shared Function MontaSQLRecuperaMaterial(ByVal parFonteReferencia As clsFonteReferenciaTCE,
                                                     ByVal parCodigoMaterial As String) As String
        Dim strSQL As String
        ' Both branches produce the same column names, so RecuperaMaterial reads either result the
        ' same way. Both use an INNER JOIN on UnidadeMedida, so a material whose unit code has no
        ' match returns no row and therefore Nothing.
        If parFonteReferencia.OrigemCadastroMateriais = enuOrigemCadastroMateriais.SistemaLiqui_RH Then
            strSQL = "SELECT M.ID_FONTE_REFERENCIA_TCE, "
            strSQL = strSQL & "       M.CODIGO_MATERIAL, "
            strSQL = strSQL & "       M.DESCRICAO_MATERIAL, "
            strSQL = strSQL & "       M.DESCRICAO_ENVIO_TCE, "
            strSQL = strSQL & "       M.DESCRICAO_UNICA, "
            strSQL = strSQL & "       M.DESCRICAO_ABREVIADA, "
            strSQL = strSQL & "       M.CD_UNIDADE_MEDIDA, "
            strSQL = strSQL & "       M.ID, "
            strSQL = strSQL & "       M.CODIGO_ENVIO_TCE,"
            strSQL = strSQL & "       U.DSUNIDADEMEDIDA AS DESCRICAO_UNIDADE_MEDIDA "
            strSQL = strSQL & "  FROM MATERIAL_FONTE_REFERENCIA_TCE M "
            strSQL = strSQL & " INNER JOIN UnidadeMedida U On U.cdUnidadeMedida = M.CD_UNIDADE_MEDIDA "
            strSQL = strSQL & " WHERE M.ID_FONTE_REFERENCIA_TCE = " & parFonteReferencia.ID
            strSQL = strSQL & "   AND M.CODIGO_MATERIAL = " & clsSQL.StringToSQL(parCodigoMaterial)
        Else
            ' The PRODUTO branch has no source column, so the source ID is written in as a
            ' literal. ID is fixed at 0, CODIGO_ENVIO_TCE repeats CDMATERIAL, and
            ' DESCRICAO_ENVIO_TCE is empty.
            strSQL = "SELECT " & parFonteReferencia.ID & " AS ID_FONTE_REFERENCIA_TCE, "
            strSQL += "       P.CDMATERIAL AS CODIGO_MATERIAL, "
            strSQL += "       P.DSMATERIAL AS DESCRICAO_MATERIAL, "
            strSQL += "       P.DESCRICAO_UNICA, "
            strSQL += "       P.DAMATERIAL AS DESCRICAO_ABREVIADA, "
            strSQL += "       P.CDUNIDADEMEDIDA AS CD_UNIDADE_MEDIDA, "
            strSQL += "       0 AS ID, "
            strSQL += "       P.CDMATERIAL AS CODIGO_ENVIO_TCE, "
            strSQL += "       U.DSUNIDADEMEDIDA AS DESCRICAO_UNIDADE_MEDIDA, "
            strSQL += "       '' as DESCRICAO_ENVIO_TCE"
            strSQL += "  FROM PRODUTO P "
            strSQL += " INNER JOIN UnidadeMedida U On U.cdUnidadeMedida = P.cdUnidadeMedida "
            strSQL += " WHERE P.cdMaterial = " & clsSQL.StringToSQL(parCodigoMaterial)
        End If
        Return strSQL
    End Function

    ''' <summary>
    ''' Retorna o histórico da alteração do material.
    ''' </summary>
    ''' <param name="pIdMaterialFonteReferenciaTce">ID da tabela MATERIAL_FONTE_REFERENCIA_TCE.</param>
    ''' <returns>Lista(Of clsHistoricoAlteracaoMaterialFonteReferenciaTce)</returns>
    ''' <remarks>
    ''' Class      : clsFonteReferenciaTCERepository
    ''' Data       : 15/10/2015
    ''' User Story : N/A
    ''' </remarks>
    Public Shared Function RetornaHistoricoMaterial(pIdMaterialFonteReferenciaTce As Integer) _
        As List(Of clsHistoricoAlteracaoMaterialFonteReferenciaTce)
        ' Starts as an empty list, so with no history the caller gets an empty list rather than
        ' Nothing.
        Dim material As New List(Of clsHistoricoAlteracaoMaterialFonteReferenciaTce)

        Using q As New clsQuery(RetornaSqlHistoricoMaterial(pIdMaterialFonteReferenciaTce))
            q.Open()

            If Not q.Empty Then
                ' The lambda reads fields from q's current row and appends one history item to the
                ' captured list.
                q.Iterate(Sub()
                              Dim historico As New clsHistoricoAlteracaoMaterialFonteReferenciaTce

                              With historico
                                  .Id = q.Field("ID").AsInteger
                                  .IdMaterialFonteReferenciaTce = q.Field("ID_MATERIAL_FONTE_REFERENCIA_TCE").AsInteger
                                  .DataAlteracao = q.Field("DATA_ALTERACAO").AsDate
                                  .NumeroSequencia = q.Field("NUMERO_SEQUENCIA").AsInteger
                                  .DescricaoMaterial = q.Field("DESCRICAO_MATERIAL").AsString
                                  .CodigoUnidadeMedida = q.Field("CODIGO_UNIDADE_MEDIDA").AsInteger
                                  .SiglaUnidadeMedida = q.Field("sgUnidadeMedida").AsString
                                  .DescricaoJustificativa = q.Field("DESCRICAO_JUSTIFICATIVA").AsString
                                  .CodigoUsuario = q.Field("CODIGO_USUARIO").AsInteger
                                  .NomeUsuario = q.Field("nmUsuario").AsString
                              End With

                              material.Add(historico)
                          End Sub)
            End If
        End Using

        Return material
    End Function

    ''' <summary>
    ''' Retorna o sql do histórico da alteração do material.
    ''' </summary>
    ''' <param name="pIdMaterialFonteReferenciaTce">ID da tabela MATERIAL_FONTE_REFERENCIA_TCE.</param>
    ''' <returns>String</returns>
    ''' <remarks>
    ''' Class      : clsFonteReferenciaTCERepository
    ''' Data       : 15/10/2015
    ''' User Story : N/A
    ''' </remarks>
    Private Shared Function RetornaSqlHistoricoMaterial(pIdMaterialFonteReferenciaTce As Integer) As String
        ' Inner joins to UNIDADEMEDIDA and USUARIO add the unit symbol and the user name. A
        ' history row whose unit or user has no match is dropped. Ordering by H.ID returns entries
        ' in insertion order.
        Dim sql As New Text.StringBuilder(String.Empty)

        sql.AppendLine(" SELECT H.ID, H.ID_MATERIAL_FONTE_REFERENCIA_TCE, H.DATA_ALTERACAO, H.NUMERO_SEQUENCIA, H.DESCRICAO_MATERIAL, H.CODIGO_UNIDADE_MEDIDA, ")
        sql.AppendLine("        UM.sgUnidadeMedida, H.DESCRICAO_JUSTIFICATIVA, H.CODIGO_USUARIO, U.nmUsuario ")
        sql.AppendLine(" FROM MATERIAL_FONTE_REFERENCIA_TCE_HISTORICO H ")
        sql.AppendLine(" INNER JOIN UNIDADEMEDIDA UM ON(UM.cdUnidadeMedida = H.CODIGO_UNIDADE_MEDIDA) ")
        sql.AppendLine(" INNER JOIN USUARIO U ON(U.cdUsuario = H.CODIGO_USUARIO) ")
        sql.AppendLine(String.Format(" WHERE H.ID_MATERIAL_FONTE_REFERENCIA_TCE = {0} ", pIdMaterialFonteReferenciaTce))
        sql.AppendLine(" ORDER BY H.ID ")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Removes every material of the source in one statement. Unlike ExcluirMaterialServico, this
    ''' does not delete their MATERIAL_FONTE_REFERENCIA_TCE_HISTORICO rows.
    ''' </summary>
    Public Shared Sub ExcluirTodosMateriaisDaFonteReferencia(parIdFonteReferencia As Integer)
        Dim sqlDeleteMateriais As String = "DELETE FROM MATERIAL_FONTE_REFERENCIA_TCE " &
                                           "WHERE ID_FONTE_REFERENCIA_TCE = " & parIdFonteReferencia
        clsSql.ExecutaSemConversao(sqlDeleteMateriais)
    End Sub

    Public Shared Function ExistePlanilhaOrcamentariaVinculadaFonteReferencia(parIdFonteReferencia As Integer) As Boolean
        ' True when any ITEM_DETALHAMENTO_CONTRATO line references the source.
        Return clsSql.ConsultaTemRegistros("SELECT 1 FROM ITEM_DETALHAMENTO_CONTRATO WHERE ID_FONTE_REFERENCIA_TCE = " & parIdFonteReferencia)
    End Function

    ''' <summary>
    ''' Narrower check: only contract lines that use this source together with this material code.
    ''' </summary>
    Public Shared Function ExistePlanilhaOrcamentariaVinculadaMaterial(parIdFonteReferencia As Integer,
                                                                       parCodigoMaterialExcluir As String) As Boolean

        Dim sql As String = "SELECT 1 FROM ITEM_DETALHAMENTO_CONTRATO " &
                            "WHERE ID_FONTE_REFERENCIA_TCE = " & parIdFonteReferencia &
                            " AND CODIGO_MATERIAL = " & clsSQL.StringToSQL(parCodigoMaterialExcluir)
        Return clsSql.ConsultaTemRegistros(sql)
    End Function

    Public Shared Sub ExcluirMaterialServico(pId As Integer)
        ' History rows point to the material ID, so they are deleted first; none is left pointing
        ' at an ID that no longer exists.
        clsSQL.ExecutaSemConversao($"DELETE FROM MATERIAL_FONTE_REFERENCIA_TCE_HISTORICO WHERE ID_MATERIAL_FONTE_REFERENCIA_TCE = {pId}")
        clsSQL.ExecutaSemConversao($"DELETE FROM MATERIAL_FONTE_REFERENCIA_TCE WHERE ID = {pId}")
    End Sub

    ''' <summary>
    ''' Saves one imported item as a source material. A unit code of 0 stops the import with a
    ''' message before anything is written. The full description is kept, and its first 100
    ''' characters become the abbreviated description. The send description is built as in
    ''' retornaDescricaoEnvioTce. pAtualizaUnidade is not called here.
    ''' </summary>
    Public Shared Sub GravaMaterialImportacao(pItem As clsItemDetContratoImport,
                                              pAtualizaUnidade As Action(Of Integer, String),
                                              pAtualizaIdMaterial As Action(Of Integer, Integer, String))

        If pItem.UnidadeMedidaCodigo = 0 Then
            LancaMsgInterrupcao($"Unidade de Medida {pItem.UnidadeMedidaSigla} não cadastrada.")
        End If

        Dim m As New clsDAO_MATERIAL_FONTE_REFERENCIA_TCE(pItem.FonteReferenciaID, pItem.MaterialCodigo,
                                                          pItem.MaterialDescricao,
                                                          Left(pItem.MaterialDescricao, 100),
                                                          pItem.UnidadeMedidaCodigo,
                                                          String.Empty,
                                                          retornaDescricaoEnvioTce(pItem.MaterialCodigo,
                                                                                   pItem.MaterialDescricao),
                                                          retornaDescricaoUnica(retornaDescricaoEnvioTce(
                                                                                pItem.MaterialCodigo,
                                                                                pItem.MaterialDescricao)))
        ' The first save creates the row and fills m.ID. For an Outros source, GeraCodigoEnvioTCE
        ' embeds that ID, so the code can only be made after this save.
        m.Grava()
        m.CODIGO_ENVIO_TCE = GeraCodigoEnvioTCE(m.ID_FONTE_REFERENCIA_TCE, m.CODIGO_MATERIAL, m.ID)
        ' The second save stores the generated CODIGO_ENVIO_TCE on the row that already exists.
        m.Grava()
        ' Only items that had no material ID are reported back, with the new ID, the source ID and
        ' the material code, so the caller can link them.
        If pItem.MaterialId = 0 Then
            pAtualizaIdMaterial(m.ID, pItem.FonteReferenciaID, pItem.MaterialCodigo)
        End If
    End Sub


    ''' <summary>
    ''' Saves a unit of measure from the item's description and symbol and returns the code assigned
    ''' by GravaDireto.
    ''' </summary>
    Private Shared Function GravaUnidadeMedida(pItem As clsItemDetContratoImport) As Integer
        Dim u As New clsUnidadeMedida With {
            .dsUnidadeMedida = pItem.UnidadeMedidaDescricao,
            .sgUnidadeMedida = pItem.UnidadeMedidaSigla
        }
        u.GravaDireto()
        Return u.cdUnidadeMedida
    End Function

    ''' <summary>
    ''' The SQL is built from the object's state before the transaction starts. The insert, the
    ''' send-code update and the history insert run in one transaction. Any exception rolls all of
    ''' them back and is rethrown, so a new row never stays without its send code.
    ''' </summary>
    Public Shared Sub GravaMaterial(parMaterialFonteReferencia As clsMaterialFonteReferenciaTCE)

        Dim contextoDeTransacao As New clsDBTransactionHandler
        Dim sqlGrava As String
        sqlGrava = MontaSQLGravacaoMaterial(parMaterialFonteReferencia)
        contextoDeTransacao.BeginTransaction()
        Try
            clsSQL.ExecutaSemConversao(sqlGrava)

            ' ehAlteracao must be taken before ID is assigned below. Otherwise a new record would
            ' look like an update and would write a history row.
            Dim ehAlteracao As Boolean = parMaterialFonteReferencia.ID > 0
            If parMaterialFonteReferencia.ID = 0 Then
                With parMaterialFonteReferencia
                    .ID = clsSQL.GetLastIdentity
                    .CodigoEnvioTCE = GeraCodigoEnvioTCE(.IdFonteReferencia, .CodigoMaterial, .ID)
                    clsSQL.ExecutaSemConversao("UPDATE MATERIAL_FONTE_REFERENCIA_TCE SET CODIGO_ENVIO_TCE = " & clsSQL.StringToSQL(.CodigoEnvioTCE) & " WHERE ID = " & .ID)
                End With
            End If
            ' History is written only for Outros sources when DescricaoUnica changed. A change to
            ' any other field alone writes no history.
            If ehAlteracao And parMaterialFonteReferencia.CodigoFonteReferenciaTce = enuFonteReferenciaTCE.Outros Then
                If parMaterialFonteReferencia.DescricaoUnica <> parMaterialFonteReferencia.DescricaoUnicaAnterior Then
                    clsSQL.ExecutaSemConversao(MontaSqlGravacaoHistoricoMaterial(parMaterialFonteReferencia))
                End If
            End If
            contextoDeTransacao.CommitTransaction()
        Catch
            contextoDeTransacao.Rollback()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Precondition: the source ID must resolve in the current UF, and its CodigoTCE must convert
    ''' with CShort. Non-Outros sources send the material code unchanged. Outros sources send a
    ''' 5-digit source ID followed by a 10-digit material ID: source 12 with material 345 gives
    ''' "00012" &amp; "0000000345" = "000120000000345".
    ''' </summary>
    Private Shared Function GeraCodigoEnvioTCE(ByVal parIdFonteReferencia As Integer, parCodigoMaterial As String, parIdMaterial As Integer) As String
        Dim codigo As String

        If CShort(RecuperaFonteReferencia(parIdFonteReferencia).CodigoTCE) <> enuFonteReferenciaTCE.Outros Then
            codigo = parCodigoMaterial
        Else
            codigo = parIdFonteReferencia.ToString("00000") & parIdMaterial.ToString("0000000000")
        End If

        Return codigo
    End Function

    ''' <summary>
    ''' The send and unique descriptions are stored only for Outros sources; for other sources empty
    ''' strings are written, which clears them on update. The insert puts CodigoMaterial into
    ''' CODIGO_ENVIO_TCE, and GravaMaterial then overwrites it. The update never changes the source,
    ''' material code or send code.
    ''' </summary>
    Private Shared Function MontaSQLGravacaoMaterial(ByVal parMaterialFonteReferencia As clsMaterialFonteReferenciaTCE) As String
        Dim strSQL As String

        Dim codigoEnvioTCE = String.Empty
        Dim descricaoUnica = String.Empty
        If parMaterialFonteReferencia.CodigoFonteReferenciaTce = enuFonteReferenciaTCE.Outros Then
            ' This local holds DescricaoEnvioTce and is written to the DESCRICAO_ENVIO_TCE column,
            ' not to CODIGO_ENVIO_TCE.
            codigoEnvioTCE = parMaterialFonteReferencia.DescricaoEnvioTce
            descricaoUnica = parMaterialFonteReferencia.DescricaoUnica
        End If

        If parMaterialFonteReferencia.ID = 0 Then
            strSQL = "INSERT INTO MATERIAL_FONTE_REFERENCIA_TCE "
            strSQL = strSQL & "(ID_FONTE_REFERENCIA_TCE, CODIGO_MATERIAL, DESCRICAO_MATERIAL, DESCRICAO_ABREVIADA, CODIGO_ENVIO_TCE, CD_UNIDADE_MEDIDA, DESCRICAO_ENVIO_TCE, DESCRICAO_UNICA) "
            strSQL = strSQL & "VALUES "
            strSQL = strSQL & "(" & parMaterialFonteReferencia.IdFonteReferencia & ", "
            strSQL = strSQL & clsSql.StringToSQL(parMaterialFonteReferencia.CodigoMaterial) & ", "
            strSQL = strSQL & clsSql.StringToSQL(parMaterialFonteReferencia.DescricaoMaterial) & ", "
            strSQL = strSQL & clsSql.StringToSQL(parMaterialFonteReferencia.DescricaoAbreviada) & ", "
            strSQL = strSQL & clsSql.StringToSQL(parMaterialFonteReferencia.CodigoMaterial) & ", "
            strSQL = strSQL & parMaterialFonteReferencia.CodigoUnidadeMedida & ", "
            strSQL = strSQL & clsSql.StringToSQL(codigoEnvioTCE) & ", "
            strSQL = strSQL & clsSql.StringToSQL(descricaoUnica) & ") "
        Else
            strSQL = "UPDATE MATERIAL_FONTE_REFERENCIA_TCE "
            strSQL = strSQL & "   SET DESCRICAO_MATERIAL = " & clsSql.StringToSQL(parMaterialFonteReferencia.DescricaoMaterial) & ", "
            strSQL = strSQL & "       DESCRICAO_ABREVIADA = " & clsSql.StringToSQL(parMaterialFonteReferencia.DescricaoAbreviada) & ", "
            strSQL = strSQL & "       CD_UNIDADE_MEDIDA = " & parMaterialFonteReferencia.CodigoUnidadeMedida & ", "
            strSQL = strSQL & "       DESCRICAO_ENVIO_TCE = " & clsSql.StringToSQL(codigoEnvioTCE) & ", "
            strSQL = strSQL & "       DESCRICAO_UNICA = " & clsSql.StringToSQL(descricaoUnica)
            strSQL = strSQL & " WHERE ID = " & parMaterialFonteReferencia.ID
        End If
        Return strSQL
    End Function

    ''' <summary>
    ''' Retorna o sql que trá o histórico da alteração da justificativa do material.
    ''' </summary>
    ''' <param name="parMaterialFonteReferencia">Objeto clsMaterialFonteReferenciaTCE.</param>
    ''' <returns>String</returns>
    ''' <remarks>
    ''' Class      : clsFonteReferenciaTCERepository
    ''' Data       : 15/10/2015
    ''' User Story : N/A
    ''' </remarks>
    Private Shared Function MontaSqlGravacaoHistoricoMaterial(parMaterialFonteReferencia As clsMaterialFonteReferenciaTCE) As String
        ' The history row stores the values from before the edit (the Anterior properties)
        ' together with the new change date, the justification and the user. It runs inside
        ' GravaMaterial's transaction.
        Dim sql As String

        sql = ""
        sql &= " INSERT INTO MATERIAL_FONTE_REFERENCIA_TCE_HISTORICO "
        sql &= " (ID_MATERIAL_FONTE_REFERENCIA_TCE, "
        sql &= " DATA_ALTERACAO, "
        sql &= " NUMERO_SEQUENCIA, "
        sql &= " DESCRICAO_MATERIAL, "
        sql &= " DESCRICAO_ENVIO_TCE, "
        sql &= " DESCRICAO_UNICA, "
        sql &= " CODIGO_UNIDADE_MEDIDA, "
        sql &= " DESCRICAO_JUSTIFICATIVA, "
        sql &= " CODIGO_USUARIO) "
        sql &= " VALUES "
        sql &= "(" & parMaterialFonteReferencia.ID & ", "
        sql &= clsSQL.DataToSQL(parMaterialFonteReferencia.DataAlteracao) & ", "
        ' The sequence number is computed per material inside the INSERT. With entries 1 and 2
        ' already present, MAX+1 gives 3. With no entries MAX is NULL, so COALESCE gives 1.
        sql &= $"(SELECT COALESCE(MAX(NUMERO_SEQUENCIA) + 1, 1) FROM MATERIAL_FONTE_REFERENCIA_TCE_HISTORICO WHERE ID_MATERIAL_FONTE_REFERENCIA_TCE = {parMaterialFonteReferencia.ID}), "
        sql &= clsSQL.StringToSQL(parMaterialFonteReferencia.DescricaoMaterialAnterior) & ", "
        sql &= clsSQL.StringToSQL(parMaterialFonteReferencia.DescricaoEnvioTceAnterior) & ", "
        sql &= clsSQL.StringToSQL(parMaterialFonteReferencia.DescricaoUnicaAnterior) & ", "
        sql &= parMaterialFonteReferencia.CodigoUnidadeMedidaAnterior & ", "
        sql &= clsSQL.StringToSQL(parMaterialFonteReferencia.DescricaoJustificativa) & ", "
        sql &= parMaterialFonteReferencia.CodigoUsuario & ")"

        Return sql
    End Function


    ''' <summary>
    ''' Opens the F2 lookup over the country and UF's sources and returns the chosen PkId. The
    ''' selection comes back through the global glbItemSelect. It is written into the control and
    ''' then cleared, and TAB moves focus on so the field's normal exit handling runs.
    ''' </summary>
    Public Shared Sub FonteReferenciaTCE_ConsultaF2(pForm_Chamador As SUForm, pCdPais As Short, pCdUF As Short,
                                                    pControle As Control,
                                                    Optional pListarFontesCadastroPadraoDoSistema As Boolean = True)
        With New clsConsultaF2
            .TituloConsulta = "Fontes de Referência TCE"
            .NomeTabela = ""
            .Retorno = "PkId"
            .SQL = MontaSQLDadosFonteReferencia(pCdPais, pCdUF, pListarFontesCadastroPadraoDoSistema)
            .FormChamador = pForm_Chamador
            .AdicionaCampoLista("PkId", "Código", 9)
            .AdicionaCampoLista("Ds_Fonte_Referencia", "Descrição", 35, True)
            .ExecutaConsulta()

            supVoltaCampo(pControle)
            If Not (IsNull(glbItemSelect) Or glbItemSelect = "") Then
                CType(pControle, ISUControl).Text = glbItemSelect
                ' Clearing the global keeps a later lookup that is cancelled from reusing this
                ' selection.
                glbItemSelect = ""
                SendKeys("{TAB}")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as FonteReferenciaTCE_ConsultaF2, but it lists only the source-specific
    ''' materials and returns CODIGO_MATERIAL.
    ''' </summary>
    Public Shared Sub Material_ConsultaF2(pForm_Chamador As SUForm, pID_Fonte_Referencia_TCE As Integer, pControle As Control)
        With New clsConsultaF2
            .TituloConsulta = "Materiais/Serviços da Fonte de Referência"
            .NomeTabela = ""
            .Retorno = "CODIGO_MATERIAL"
            .SQL = MontaSQLDadosMateriaisCadastroEspecifico(pID_Fonte_Referencia_TCE)
            .FormChamador = pForm_Chamador
            .Largura = 10000
            .AdicionaCampoLista("CODIGO_MATERIAL", "Código", 9)
            .AdicionaCampoLista("DESCRICAO_ABREVIADA", "Descrição", 35, True)
            .ExecutaConsulta()

            supVoltaCampo(pControle)
            If Not (IsNull(glbItemSelect) Or glbItemSelect = "") Then
                CType(pControle, ISUControl).Text = glbItemSelect
                glbItemSelect = ""
                SendKeys("{TAB}")
            End If
        End With
    End Sub

    ''' <summary>
    ''' For SistemaLiqui_Compras sources the send code is the material code itself, which matches
    ''' the PRODUTO branch of MontaSQLRecuperaMaterial. Other origins read the stored
    ''' CODIGO_ENVIO_TCE for the source and code.
    ''' </summary>
    Public Shared Function ConsultaCodigoEnvioTCEMaterial(ByVal parFonteReferencia As clsFonteReferenciaTCE,
                                                          ByVal parCodigoMaterial As String) As String
        If parFonteReferencia.OrigemCadastroMateriais = enuOrigemCadastroMateriais.SistemaLiqui_Compras Then
            Return parCodigoMaterial
        Else
            Return clsSQL.LerValorAsString("SELECT CODIGO_ENVIO_TCE FROM MATERIAL_FONTE_REFERENCIA_TCE WHERE ID_FONTE_REFERENCIA_TCE = " & parFonteReferencia.ID & "  AND CODIGO_MATERIAL = " & clsSQL.StringToSQL(parCodigoMaterial))
        End If
    End Function

    ''' <summary>
    ''' Retorna o sql para recuperar a data da última alteração.
    ''' </summary>
    ''' <param name="pIdMaterialFonteReferencia">ID da tabela MATERIAL_FONTE_REFERENCIA_TCE</param>
    ''' <returns>String</returns>
    ''' <remarks>
    ''' Class      : clsFonteReferenciaTCERepository
    ''' Data       : 12/10/2015
    ''' User Story : N/A
    ''' </remarks>
    Private Shared Function RetornaSqlDataUltimaAlteracao(pIdMaterialFonteReferencia As Integer) As String
        Dim sql As String

        sql = ""
        sql &= " SELECT TOP 1 DATA_ALTERACAO "
        sql &= " FROM MATERIAL_FONTE_REFERENCIA_TCE_HISTORICO "
        sql &= String.Format(" WHERE ID_MATERIAL_FONTE_REFERENCIA_TCE = {0} ", pIdMaterialFonteReferencia)
        sql &= "  ORDER BY DATA_ALTERACAO DESC"

        Return sql
    End Function

    ''' <summary>
    ''' Valida a data de alteração.
    ''' </summary>
    ''' <param name="pIdMaterialFonteReferencia">ID da tabela MATERIAL_FONTE_REFERENCIA_TCE</param>
    ''' <param name="pDataAlteracao">Data de alteração</param>
    ''' <returns>True or False</returns>
    ''' <remarks>
    ''' Class      : clsFonteReferenciaTCERepository
    ''' Data       : 12/10/2015
    ''' User Story : N/A
    ''' </remarks>
    Public Shared Function DataUltimaAlteracaoEhValido(pIdMaterialFonteReferencia As Integer, pDataAlteracao As String) As Boolean
        Using q As New clsQuery
            q.Open(RetornaSqlDataUltimaAlteracao(pIdMaterialFonteReferencia))

            If Not q.EOF Then
                If DateDiff("d", CDate(pDataAlteracao), q.Field("DATA_ALTERACAO").AsDate) > 0 Then
                    supSMsgBox("Data de Alteração não pode ser inferior a última alteração.", vbExclamation)
                    Return False
                Else
                    Return True
                End If
            Else
                Return True
            End If
        End Using

    End Function

    ''' <summary>
    ''' Case-insensitive through UPPER on both sides, scoped to the current country and UF, and
    ''' excluding the row with pId so a source does not clash with itself on update.
    ''' </summary>
    Public Shared Function PossuiDescricaoDuplicada(pDescricao As String, pId As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros($"SELECT 1 FROM FONTE_REFERENCIA_VALOR_ESTIMADO_TCE WHERE UPPER(DS_FONTE_REFERENCIA) = UPPER({clsSQL.StringToSQL(pDescricao)}) AND PKID <> {pId} AND CD_PAIS = {glbPrefeitura.cdPais} AND CD_UF = {glbPrefeitura.cdUF}")
    End Function

    ''' <summary>
    ''' Appends the code to the description: "Cimento" with code "123" gives "Cimento - Cod: 123".
    ''' </summary>
    Public Shared Function retornaDescricaoEnvioTce(pCodigoMaterial As String, pDescricaoMaterial As String) As String
        Return pDescricaoMaterial & " - Cod: " & pCodigoMaterial
    End Function

    ''' <summary>
    ''' Delegates to clsMaterialRepository so imported materials derive their unique description by
    ''' the same rule.
    ''' </summary>
    Public Shared Function retornaDescricaoUnica(descricaoMaterial As String) As String
        Return clsMaterialRepository.RetornaDescricaoUnica(descricaoMaterial)
    End Function
#End Region

End Class
