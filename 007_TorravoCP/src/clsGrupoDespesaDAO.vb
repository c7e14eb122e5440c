' Reads and writes GRUPO_DESPESA, which ties an expense code to a teaching-type/subgroup row, and
' keeps the RelGastosEducacao table in step with it. GravarGrupo resolves the
' teaching-type/subgroup id, saves GRUPO_DESPESA and then adds a zero-valued RelGastosEducacao
' row. ExcluirGrupoDespesa runs in the reverse order, clearing RelGastosEducacao before deleting
' the GRUPO_DESPESA row. Every query is built by concatenating numeric codes into SQL text and
' runs on the movement database through the global glbDatabaseMvto/glbDatabaseMvtoODBC
' connections.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class clsGrupoDespesaDAO

    Public Function Inicializar(Optional parDataBase As DAODatabase = Nothing) As Boolean

    End Function

    ''' <summary>
    ''' Fills parContainerRetorno with the subgroup id, teaching-type id and linking id stored for
    ''' one expense code. Returns True only when the query succeeds and the container has been
    ''' loaded.
    ''' </summary>
    Public Function ObterGrupoPorDespesa(parCdDespesa As Integer, parContainerRetorno As clsContainer) As Boolean

        Dim lRst As DAORecordset

        ' Any runtime error jumps to Erro, so the function returns its default False instead of
        ' raising.
        On Error GoTo Erro

        ' supCreateRecordset signals success with 0; any other value leaves the result False and
        ' the container untouched.
        If (Not supCreateRecordset("" &
                    " SELECT TS.ID_SUBGRUPO," &
                    "         TS.ID_TIPO_ENSINO," &
                    "         V.ID_TIPO_ENSINO_SUBGRUPO," &
                    "         V.CD_DESPESA" &
                    "    FROM GRUPO_DESPESA V" &
                    "   INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TS ON TS.ID_TIPO_ENSINO_SUBGRUPO = V.ID_TIPO_ENSINO_SUBGRUPO" &
                    "   WHERE V.CD_DESPESA = " & parCdDespesa,
                     0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                     TipoRecordset.trSnapShot, glbPlataforma, lRst)) = 0 Then

            Call parContainerRetorno.LoadFromRecordset(lRst, False)

            ObterGrupoPorDespesa = True

        End If

Erro:
    End Function

    ''' <summary>
    ''' Collects the ID_GRUPO, ID_SUBGRUPO and ID_TIPO_ENSINO combinations for an expense code
    ''' within one managing unit by unioning three lookups, one per way the code can be linked to a
    ''' group. COALESCE turns missing subgroup or teaching-type ids into 0, and UNION drops
    ''' duplicate rows, so a combination reached through more than one branch appears once.
    ''' </summary>
    Public Function ObterGrupoPorDespesaDespesaDesdobrada(parCodigoUnidadeGestora As Short,
                                                           parCodigoDespesa As Integer) As clsContainer
        Dim lRst As DAORecordset
        Dim lSql As AutoStringBuilder = ""
        Dim lContainer As New clsContainer

        Try
            ' First branch: the code is a cdDespesa in Despesa, and its group is the GRUPO_DESPESA
            ' row with that code.
            lSql &= "SELECT SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO"
            lSql &= "     , COALESCE(SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO,0) ID_SUBGRUPO"
            lSql &= "     , COALESCE(ID_TIPO_ENSINO,0) ID_TIPO_ENSINO"
            lSql &= "  FROM GRUPO_DESPESA GRUPO_DESPESA"
            lSql &= " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA ON (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
            ' glbPrefixoPPA is put in front of the PPA database name, so the subgroup table is
            ' read from that database and not from the movement one.
            lSql &= String.Format(" INNER JOIN {0}PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO ON (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)", glbPrefixoPPA)
            lSql &= " INNER JOIN Despesa ON (GRUPO_DESPESA.CD_DESPESA = Despesa.cdDespesa)"
            lSql &= String.Format(" WHERE Despesa.cdDespesa = {0}", parCodigoDespesa)
            lSql &= String.Format("   AND Despesa.cdUnidadeGestora = {0}", parCodigoUnidadeGestora)
            lSql &= " UNION "
            ' Second branch: the code is a cdDespesaSecundaria, and the GRUPO_DESPESA row is found
            ' through that secondary expense's cdDespesa, so it picks up the group of its parent
            ' expense.
            lSql &= "SELECT SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO"
            lSql &= "     , COALESCE(SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO,0) ID_SUBGRUPO"
            lSql &= "     , COALESCE(ID_TIPO_ENSINO,0) ID_TIPO_ENSINO"
            lSql &= "  FROM GRUPO_DESPESA GRUPO_DESPESA"
            lSql &= " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA ON (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
            lSql &= String.Format(" INNER JOIN {0}PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO ON (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)", glbPrefixoPPA)
            lSql &= " INNER JOIN DespesaSecundaria Despesa ON (GRUPO_DESPESA.CD_DESPESA = Despesa.cdDespesa)"
            lSql &= String.Format(" WHERE Despesa.cdDespesaSecundaria = {0}", parCodigoDespesa)
            lSql &= String.Format("   AND Despesa.cdUnidadeGestora = {0}", parCodigoUnidadeGestora)
            lSql &= " UNION "
            ' Third branch: a group stored for the secondary expense itself in
            ' GRUPO_DESPESA_SECUNDARIA, matched on CD_DESPESA_SECUNDARIA.
            lSql &= "SELECT SUBGRUPO_DESPESA_EDUCACAO.ID_GRUPO"
            lSql &= "     , COALESCE(SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO,0) ID_SUBGRUPO"
            lSql &= "     , COALESCE(ID_TIPO_ENSINO,0) ID_TIPO_ENSINO"
            lSql &= "  FROM GRUPO_DESPESA_SECUNDARIA GRUPO_DESPESA"
            lSql &= " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TIPO_ENSINO_SUBGRUPO_DESPESA ON (GRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO)"
            lSql &= String.Concat(" INNER JOIN ", glbPrefixoPPA, "PPA.DBO.SUBGRUPO_DESPESA_EDUCACAO SUBGRUPO_DESPESA_EDUCACAO ON (SUBGRUPO_DESPESA_EDUCACAO.ID_SUBGRUPO = TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO)")
            lSql &= " INNER JOIN DespesaSecundaria Despesa ON (GRUPO_DESPESA.CD_DESPESA_SECUNDARIA = Despesa.cdDespesaSecundaria)"
            lSql &= String.Format(" WHERE Despesa.cdDespesaSecundaria = {0}", parCodigoDespesa)
            lSql &= String.Format("   AND Despesa.cdUnidadeGestora = {0}", parCodigoUnidadeGestora)

            ' A failed query passes the database error on through sugRepassaMensagemExcecaoBD.
            If Not supConsultaSQL(lSql, 640, glbDatabaseMvtoODBC, lRst) Then
                Call TratamentoExcecoes.sugRepassaMensagemExcecaoBD()
            End If

            lContainer.LoadFromRecordset(lRst, False)

            Return lContainer

        Catch lExcecao As Exception
            ' Exceptions go to sugRepassaMensagemExcecao; if that call returns, the function ends
            ' without a Return and yields Nothing.
            Call TratamentoExcecoes.sugRepassaMensagemExcecao(lExcecao)
        Finally
            ' The Finally block runs on both paths; the Nothing check covers the case where no
            ' recordset was ever assigned.
            If lRst IsNot Nothing Then
                lRst.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Adds a RelGastosEducacao row for an expense that has a group. It reads the detailed
    ''' teaching-type view through the expense's GRUPO_DESPESA link and inserts that row's type,
    ''' level and teaching type, along with the expense's managing unit. It returns True when the
    ''' expense has no group or when the insert returns 0, and False when the lookup or the insert
    ''' fails.
    ''' </summary>
    Public Function GravarRelGastosEducacao(parCodigoDespesa As Integer) As Boolean

        Dim lRst As DAORecordset

        If supConsultaSQL("SELECT COALESCE(TESD.id_tipo_ensino, 0) as id_tipo_ensino, TESD.TMP_idNivel, TESD.TMP_idTipo, DESP.cdUnidadeGestora " &
                             " FROM Despesa DESP " &
                               " INNER JOIN grupo_despesa GD ON (GD.cd_despesa = DESP.cdDespesa) " &
                               " INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA_DETALHADA TESD ON (GD.id_Tipo_Ensino_Subgrupo = TESD.id_Tipo_Ensino_Subgrupo) " &
                            " WHERE DESP.cdDespesa = " & parCodigoDespesa,
                            0, glbDatabaseMvtoODBC, lRst) Then

            ' EOF straight after the query means the expense has no GRUPO_DESPESA link; nothing is
            ' inserted, and this still counts as success.
            If lRst.EOF Then

                GravarRelGastosEducacao = True

            Else

                ' Only the current row of the lookup is used. The expense code goes into
                ' cdReduzido, and every amount, month, function, program and account column is
                ' written as 0.
                If (Not supCreateRecordset("INSERT INTO RelGastosEducacao (" &
                                            "idTipo, " &
                                            "cdUnidadeGestora, " &
                                            "cdReduzido, " &
                                            "cdFuncao, " &
                                            "cdPrograma, " &
                                            "dtMes, " &
                                            "VlMovimento, " &
                                            "VlLiquidado, " &
                                            "VlPago, " &
                                            "VlPrevisao, " &
                                            "idNivel, " &
                                            "cdContaContabil, " &
                                            "idTipoEnsino) " &
                                            "VALUES (" & Val(lRst("TMP_idTipo").Value) & ", " &
                                            Val(lRst("cdUnidadeGestora").Value) & ", " &
                                            Val(parCodigoDespesa) &
                                            ", 0 " &
                                            ", 0 " &
                                            ", 0 " &
                                            ", 0 " &
                                            ", 0 " &
                                            ", 0 " &
                                            ", 0 " &
                                            ", " & Val(lRst("TMP_idNivel").Value) &
                                            ", 0 " &
                                            " ," & Val(lRst("id_tipo_ensino").Value) & ")",
                                          0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                          TipoRecordset.trTable, glbPlataforma)) = 0 Then

                    GravarRelGastosEducacao = True

                End If

            End If

        End If

        'Fecha
        lRst.Close()

    End Function

    ''' <summary>
    ''' Saves one expense's group. It looks up ID_TIPO_ENSINO_SUBGRUPO for the object's teaching
    ''' type and subgroup, writes that id to GRUPO_DESPESA with the update/insert service, then
    ''' calls GravarRelGastosEducacao. It returns True only if the lookup, the write and
    ''' GravarRelGastosEducacao all succeed.
    ''' </summary>
    Public Function GravarGrupo(parGrupoDespesa As clsGrupoDespesa) As Boolean

        On Error GoTo Erro

        Dim lContainerDB As New clsContainerDB
        Dim lSubGrupoDespesaEducacaoDAO As New clsSubGrupoDespEducacaoDAO
        Dim lSubGrupoDespesaEducacao As New clsContainer

        lContainerDB.Inicializar("GRUPO_DESPESA", enuBancoFinanceira.Movimento, TipoParametro.tpBDMovimento)
        ' CD_DESPESA is the key column the container uses to decide which GRUPO_DESPESA row the
        ' update/insert service affects.
        lContainerDB.CamposChave = "CD_DESPESA"

        lContainerDB("CD_DESPESA").AsInteger = parGrupoDespesa.cdDespesa
        lContainerDB.Servico = enumContainerDBServico.enuUpdateInsert

        ' When no teaching-type/subgroup row matches, GRUPO_DESPESA is not touched and the result
        ' stays False.
        If lSubGrupoDespesaEducacaoDAO.ObterPorTipoEnsinoEPorSubGrupo(lSubGrupoDespesaEducacao,
                                                                         parGrupoDespesa.tipoEnsino,
                                                                         parGrupoDespesa.subGrupoDespesaEducacao) Then

            lContainerDB("ID_TIPO_ENSINO_SUBGRUPO").AsInteger = lSubGrupoDespesaEducacao.FieldByName("ID_TIPO_ENSINO_SUBGRUPO").AsInteger

            If lContainerDB.Executar Then

                If Not GravarRelGastosEducacao(parGrupoDespesa.cdDespesa) Then
                    ' Exit Function returns False without passing through the Erro lines; the
                    ' locals go out of scope either way.
                    Exit Function
                End If

                GravarGrupo = True

            End If

        End If

' Reached both after normal completion and after any runtime error, so the result is whatever
' GravarGrupo held at that point.
Erro:
        lContainerDB = Nothing
        lSubGrupoDespesaEducacao = Nothing

    End Function

    ''' <summary>
    ''' Deletes the RelGastosEducacao rows with idTipo 2 or 8 whose cdReduzido equals the expense
    ''' code, the same column GravarRelGastosEducacao fills. Returns True when supCreateRecordset
    ''' returns 0.
    ''' </summary>
    Private Function ExcluirRelGastosEducacao(parCodigoDespesa As Integer) As Boolean

        If (Not supCreateRecordset("DELETE FROM RelGastosEducacao " &
                               "WHERE idTipo IN (2,8) " &
                                 " AND cdReduzido = " & Trim(parCodigoDespesa),
                              0, glbDatabaseMvto,
                              glbDatabaseMvtoODBC, TipoRecordset.trTable, glbPlataforma)) = 0 Then
            Return True
        End If

    End Function

    ''' <summary>
    ''' Removes an expense's group. RelGastosEducacao is cleared first, and the GRUPO_DESPESA row is
    ''' deleted only if that succeeds, so a failed cleanup leaves the group in place. Errors jump to
    ''' Erro and return False.
    ''' </summary>
    Public Function ExcluirGrupoDespesa(parGrupoDespesa As clsGrupoDespesa) As Boolean

        On Error GoTo Erro

        If ExcluirRelGastosEducacao(parGrupoDespesa.cdDespesa) Then

            Dim lContainerDB As New clsContainerDB

            lContainerDB.Inicializar("GRUPO_DESPESA", enuBancoFinanceira.Movimento, TipoParametro.tpBDMovimento)
            lContainerDB.CamposChave = "CD_DESPESA"

            lContainerDB("CD_DESPESA").AsInteger = parGrupoDespesa.cdDespesa
            lContainerDB.Servico = enumContainerDBServico.enuDelete

            If lContainerDB.Executar Then
                ExcluirGrupoDespesa = True
            End If

        End If

Erro:

    End Function

End Class
