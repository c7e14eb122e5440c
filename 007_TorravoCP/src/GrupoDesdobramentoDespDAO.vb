' Data access for GRUPO_DESPESA_SECUNDARIA, which links an expense breakdown code
' (CD_DESPESA_SECUNDARIA) to one teaching-type/sub-group pair, and for the matching row in
' RelGastosEducacao. Saving upserts the link and then inserts the report row. Deleting removes the
' report rows first and then the link. SQL text is built by concatenating integer codes, and
' queries go through the global movement database handles. Failures are reported as False rather
' than raised, except in ExcluirRelGastosEducacao, which has no error handler.
Option Explicit On

Imports SULibrary
Imports SULibrary.modSUSQL

Public Class GrupoDesdobramentoDespDAO

    ''' <summary>
    ''' Loads every matching row into the caller's container and returns True when the recordset
    ''' opens, whether or not any row came back.
    ''' </summary>
    Public Function ObterGrupoPorDesdobramentoDespesa(parCdDesdobramentoDespesa As Integer, parContainerRetorno As SULibrary.clsContainer) As Boolean
        On Error GoTo Err_ObterGrupoPorDesdobramentoDespesa

        Dim sql As String = ""
        Dim rs As VBLibrary.DAORecordset

        ' The join turns the stored ID_TIPO_ENSINO_SUBGRUPO back into the separate sub-group and
        ' teaching-type IDs that the service looks up.
        sql = " SELECT TS.ID_SUBGRUPO, " & _
              "        TS.ID_TIPO_ENSINO, " & _
              "        V.ID_TIPO_ENSINO_SUBGRUPO, " & _
              "        V.CD_DESPESA_SECUNDARIA  " & _
              " FROM GRUPO_DESPESA_SECUNDARIA V " & _
              " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TS " & _
              " ON TS.ID_TIPO_ENSINO_SUBGRUPO = V.ID_TIPO_ENSINO_SUBGRUPO " & _
              " WHERE V.CD_DESPESA_SECUNDARIA = " & CStr(parCdDesdobramentoDespesa)

        If supCreateRecordset(sql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpConsulta, glbPlataforma, rs) Then

            parContainerRetorno.LoadFromRecordset(rs, False)

            ObterGrupoPorDesdobramentoDespesa = True

        End If

Err_ObterGrupoPorDesdobramentoDespesa:

        ' Runs on both the normal and the error path, because the label is reached by falling
        ' through.
        rs.Close()

    End Function

    ''' <summary>
    ''' Grava os dados do desdobramento para ser usado na execução da gravação do relatório de gastos
    ''' </summary>
    Public Function GravarRelGastosEducacao(parCodigoDesdobramentoDespesa As Integer) As Boolean
        ' Reads the type, level, teaching type and managing unit for the breakdown code and
        ' inserts one RelGastosEducacao row. Returns False when the code has no link row, because
        ' the join then yields nothing and no insert happens.
        On Error GoTo Err_GravarRelGastosEducacao

        Dim rs As VBLibrary.DAORecordset
        Dim sql As String

        ' COALESCE turns a missing teaching type into 0, so that the value placed in the INSERT is
        ' numeric.
        sql = "SELECT COALESCE(TESD.id_tipo_ensino, 0) as id_tipo_ensino, TESD.TMP_idNivel, TESD.TMP_idTipo, DESP.cdUnidadeGestora " & _
              " FROM DespesaSecundaria DESP " & _
              " INNER JOIN grupo_despesa_secundaria GDS ON (GDS.cd_despesa_secundaria = DESP.cdDespesaSecundaria) " & _
              " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TESD ON (GDS.id_Tipo_Ensino_Subgrupo = TESD.id_Tipo_Ensino_Subgrupo) " & _
              " WHERE DESP.cdDespesaSecundaria = " & CStr(parCodigoDesdobramentoDespesa)

        If supConsultaSQL(sql, 0, glbDatabaseMvtoODBC, rs) Then

            If Not rs.EOF Then

                ' Thirteen columns: cdReduzido takes the breakdown code, and function, program,
                ' month, the four amounts and the account are fixed at 0. For example, TMP_idTipo
                ' 8, cdUnidadeGestora 15, code 340, TMP_idNivel 1 and id_tipo_ensino 0 give VALUES
                ' (8, 15, 340, 0, 0, 0, 0, 0, 0, 0, 1, 0, 0).
                If supCreateRecordset("INSERT INTO RelGastosEducacao (" & _
                                                                         "idTipo, " & _
                                                                         "cdUnidadeGestora, " & _
                                                                         "cdReduzido, " & _
                                                                         "cdFuncao, " & _
                                                                         "cdPrograma, " & _
                                                                         "dtMes, " & _
                                                                         "VlMovimento, " & _
                                                                         "VlLiquidado, " & _
                                                                         "VlPago, " & _
                                                                         "VlPrevisao, " & _
                                                                         "idNivel, " & _
                                                                         "cdContaContabil, " & _
                                                                         "idTipoEnsino) " & _
                                        "VALUES (" & CStr(Val(rs("TMP_idTipo").Value)) & ", " & _
                                                     CStr(Val(rs("cdUnidadeGestora").Value)) & ", " & _
                                                     CStr(Val(parCodigoDesdobramentoDespesa)) & ", " & _
                                                                                             "0 " & ", " & _
                                                                                             "0 " & ", " & _
                                                                                             "0 " & ", " & _
                                                                                             "0 " & ", " & _
                                                                                             "0 " & ", " & _
                                                                                             "0 " & ", " & _
                                                                                             "0 " & ", " & _
                                                     CStr(Val(rs("TMP_idNivel").Value)) & ", " & _
                                                                                             "0 " & _
                                        " ," & CStr(Val(rs("id_tipo_ensino").Value)) & ")", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpComando, glbPlataforma) Then
                    GravarRelGastosEducacao = True
                End If


            End If


        End If

        ' Reached only on the normal path; an error jumps past it to the label.
        rs.Close()


Err_GravarRelGastosEducacao:
    End Function

    Public Function GravarGrupoDesdobramento(parGrupoDesdobramentoDespesa As GrupoDesdobramentoDespesa) As Boolean
        ' Upsert keyed on CD_DESPESA_SECUNDARIA, so saving again for the same code replaces its
        ' sub-group link instead of adding a second one.
        On Error GoTo Err_GravarGrupoDesdobramento

        Dim container As New clsContainerDB
        Dim subgrupoDAO As New clsSubGrupoDespEducacaoDAO
        Dim subgrupo As New SULibrary.clsContainer

        container.Inicializar("GRUPO_DESPESA_SECUNDARIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Pag, TipoParametro.tpChar + TipoParametro.tpValor)

        container.CamposChave = "CD_DESPESA_SECUNDARIA"
        container("CD_DESPESA_SECUNDARIA").AsInteger = parGrupoDesdobramentoDespesa.cdDesdobramentoDespesa
        container.Servico = enumContainerDBServico.enuUpdateInsert

        ' The teaching type and sub-group pair must already exist as a row in the sub-group table.
        ' If it does not, nothing is written and False is returned.
        If subgrupoDAO.ObterPorTipoEnsinoEPorSubGrupo(subgrupo, parGrupoDesdobramentoDespesa.tipoEnsino, parGrupoDesdobramentoDespesa.subGrupoDespesaEducacao) Then

            container("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = subgrupo.FieldByName("ID_TIPO_ENSINO_SUBGRUPO").AsInteger

            If container.Executar() Then

                ' The order matters: GravarRelGastosEducacao joins grupo_despesa_secundaria, so it
                ' only finds data after Executar has written the link. If the insert fails, the
                ' link stays saved and the function returns False.
                If Not GravarRelGastosEducacao(parGrupoDesdobramentoDespesa.cdDesdobramentoDespesa) Then Exit Function
                GravarGrupoDesdobramento = True

            End If

        End If


Err_GravarGrupoDesdobramento:

        container = Nothing
        subgrupo = Nothing
        subgrupoDAO = Nothing

    End Function

    ''' <summary>
    ''' Deletes the report rows for this code whose idTipo is 2 or 8. The result is True when the
    ''' command call returns True, because Not True is False, and False equals 0.
    ''' </summary>
    Private Function ExcluirRelGastosEducacao(parCodigoDesdobramentoDespesa As Integer) As Boolean
        If (Not supCreateRecordset("DELETE FROM RelGastosEducacao WHERE idTipo IN (2,8) " &
                              " AND cdReduzido = " & Trim(parCodigoDesdobramentoDespesa), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpComando, glbPlataforma)) = 0 Then

            ExcluirRelGastosEducacao = True

        End If
    End Function

    Public Function ExcluirGrupoDesdobramentoDespesa(parGrupoDesdobramentoDespesa As GrupoDesdobramentoDespesa) As Boolean
        On Error GoTo Err_ExcluirGrupoDesdobramentoDespesa

        ' Report rows go first. If that delete fails, the link row is kept and False is returned.
        If ExcluirRelGastosEducacao(parGrupoDesdobramentoDespesa.cdDesdobramentoDespesa) Then

            Dim container As New clsContainerDB

            container.Inicializar("GRUPO_DESPESA_SECUNDARIA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Pag, TipoParametro.tpChar + TipoParametro.tpValor)

            container.CamposChave = "CD_DESPESA_SECUNDARIA"
            container("CD_DESPESA_SECUNDARIA").AsInteger = parGrupoDesdobramentoDespesa.cdDesdobramentoDespesa
            container.Servico = enumContainerDBServico.enuDelete

            If container.Executar() Then

                ExcluirGrupoDesdobramentoDespesa = True

            End If

        End If

Err_ExcluirGrupoDesdobramentoDespesa:


    End Function


End Class
