' Builds and runs SQL over the contract, contract item, bidding process and supplier tables. It
' lists one contract's items with the quantity still open to contract, and answers yes/no checks
' about other contracts on the same process, supplier or item. Several methods read the current
' instance's members (DtAnoProcesso, NrProcesso, cdTipoProcesso, cdFornecedor, cdUnidadeGestora,
' ano, Numero), so those must be set before calling them. Queries run either through
' clsContainer.LoadFromSQL or through supCreateRecordset, whose result is used only when it
' returns -1; otherwise the method keeps its initial return value. Answers come back as a Boolean
' or by filling a container the caller passes in.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clsContrato
    Implements Global.[AS].Comum.clsIConsulta

    ''' <summary>
    ''' Only returns the SELECT text and runs nothing. The result lists the items of one contract,
    ''' identified by year, number and management unit, with optional filters on expense, resource
    ''' source, lot and item. Rows are sorted by expense, source, lot and item. The supplier and
    ''' process parameters do not appear in the generated SQL.
    ''' </summary>
    Private Function _montaSqlItensConsultaContrato(parCdFornecedor As Integer,
                                                    pardtAnoProcesso As Short,
                                                    parNrProcesso As Integer,
                                                    parcdTipoProcesso As Short,
                                                    pardtAnoContrato As Short,
                                                    parnrContrato As Integer,
                                                    parcdDespesa As Integer,
                                                    parcdFonteRecurso As Integer,
                                                    parLote As String,
                                                    parNrItem As Integer,
                                                    parDtInicioContrato As String,
                                                    parcdUnidadeGestora As Short) As String

        Dim vSql As String = String.Empty

        ' Marcado is always the literal 0, and PKID is the item key that the balance subqueries
        ' below compare against.
        vSql = "SELECT 0 as Marcado, C.PKID "
        vSql += " , C.CD_UG "
        vSql += " , D.cdUnidadeGestora AS CD_UG_DESPESA "
        vSql += " , C.DT_ANO_INSTRUMENTO_CONTRATUAL "
        vSql += " , C.NR_INSTRUMENTO_CONTRATUAL "
        vSql += " , C.TP_INSTRUMENTO_CONTRATUAL "
        vSql += " , C.CD_FORNECEDOR "
        vSql += " , C.DT_ANO_PROCESSO "
        vSql += " , C.NR_PROCESSO "
        vSql += " , C.CD_TIPO_PROCESSO "
        vSql += " , C.CD_TIPO_MODALIDADE "
        vSql += " , C.DT_ANO_EMPENHO_RP "
        vSql += " , C.NR_EMPENHO_RP "
        vSql += " , C.CD_DESPESA "
        vSql += " , C.CD_FONTE_RECURSO "
        ' The truncated source code depends on the global exercise year. For a source code
        ' 1234567, the alias cd_Fonte_RecursoXX gets 123 for 2012 or earlier and 1234 for later
        ' years.
        If modLCLIB.glbExercicio <= 2012 Then
            vSql += " , LEFT(C.CD_FONTE_RECURSO, 3) as cd_Fonte_RecursoXX"
        Else
            vSql += " , LEFT(C.CD_FONTE_RECURSO, 4) as cd_Fonte_RecursoXX"
        End If
        vSql += " , C.CD_APLICACAO "
        vSql += " , C.NR_LOTE "
        vSql += " , C.NR_ITEM "
        vSql += " , C.CD_MATERIAL "
        vSql += " , C.VL_UNITARIO "
        vSql += " , U.sgUnidadeMedida AS sg_Unidade"
        vSql += " , ID.DESCRICAO_ITEM as nm_lote "
        vSql += " , P.dsMaterial as ds_Material "
        ' The item total is produced by clsSQL.CastAsDecMultiplyRound from quantity and unit
        ' price, with 2 as its last argument.
        vSql += String.Format(" , {0} as vl_Total_Item ", clsSQL.CastAsDecMultiplyRound("C.QT_ITEM", "C.VL_UNITARIO", 2))
        vSql += " , C.QT_ITEM "
        ' Qt_Saldo_AContratar is fixed at 1 when the execution type code is 2. Otherwise it is
        ' IDO.QUANTIDADE minus matching quantities in other contracts, minus this row's
        ' suspensions, plus suspensions on every matching row, minus cancellations within this
        ' contract. Example: 100 - 30 - 5 + 8 - 2 = 71. Because the added suspensions include this
        ' row's own 5, the net effect adds back only suspensions on other rows. A missing TE row
        ' (NULL code) also takes the ELSE branch.
        vSql += ", CASE WHEN TE.CODIGO = " & 2 & " THEN "
        vSql += "     1"
        vSql += " ELSE "
        vSql += " (IDO.QUANTIDADE"
        vSql += " - "
        ' COALESCE turns "no matching rows" into 0, so the subtraction does not become NULL when
        ' the item appears in no other contract.
        vSql += "(SELECT COALESCE(SUM(CONTRATOx.QT_ITEM),0) As QT_ITEM "
        vSql += "      FROM CONTRATO_ITEM CONTRATOx "
        vSql += "     WHERE CONTRATOx.DT_ANO_PROCESSO = C.DT_ANO_PROCESSO "
        vSql += "       And CONTRATOx.NR_PROCESSO = C.NR_PROCESSO "
        vSql += "       And CONTRATOx.CD_FORNECEDOR = C.CD_FORNECEDOR "
        vSql += "       And CONTRATOx.CD_DESPESA = C.CD_DESPESA "
        vSql += "       And CONTRATOx.CD_FONTE_RECURSO = C.CD_FONTE_RECURSO "
        vSql += "       And CONTRATOx.CD_APLICACAO = C.CD_APLICACAO "
        vSql += "       And CONTRATOx.NR_LOTE = C.NR_LOTE "
        vSql += "       And CONTRATOx.NR_ITEM = C.NR_ITEM "
        ' The OR leaves out only rows belonging to this same contract (same year and number), so
        ' every other contract of the process and supplier is counted.
        vSql += "       And (CONTRATOx.DT_ANO_INSTRUMENTO_CONTRATUAL <> C.DT_ANO_INSTRUMENTO_CONTRATUAL "
        vSql += "             Or CONTRATOx.NR_INSTRUMENTO_CONTRATUAL <> C.NR_INSTRUMENTO_CONTRATUAL) "
        vSql += "   ) "
        vSql += " - "
        vSql += "   (Select COALESCE(SUM(QT_ITEM_SUSPENSO),0) "
        vSql += "      FROM CONTRATO_SUSPENSAO_ITEM   "
        vSql += "     WHERE CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM = C.PKID"
        vSql += "   ) "
        vSql += " + "
        ' Unlike the first subquery, this one ignores supplier, resource source and application,
        ' so suspensions from any contract with the same process, expense, lot and item are added
        ' back.
        vSql += "   (Select COALESCE(SUM(QT_ITEM_SUSPENSO),0) As QT_ITEM_SUSPENSO "
        vSql += "      FROM CONTRATO_SUSPENSAO_ITEM   "
        vSql += "    INNER JOIN CONTRATO_ITEM On CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
        vSql += "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = C.DT_ANO_PROCESSO "
        vSql += "       And CONTRATO_ITEM.NR_PROCESSO = C.NR_PROCESSO "
        vSql += "       And CONTRATO_ITEM.CD_DESPESA = C.CD_DESPESA "
        vSql += "       And CONTRATO_ITEM.NR_LOTE = C.NR_LOTE "
        vSql += "       And CONTRATO_ITEM.NR_ITEM = C.NR_ITEM "
        vSql += "   ) "
        vSql += " - "
        ' This subquery is limited to the current contract, so only cancellations recorded on this
        ' contract's matching items reduce the balance.
        vSql += "   (Select COALESCE(SUM(QT_ITEM_CANCELADO),0) As QT_ITEM_CANCELADO "
        vSql += "      FROM CONTRATO_SUSPENSAO_ITEM   "
        vSql += "    INNER JOIN CONTRATO_ITEM On CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
        vSql += "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = C.DT_ANO_PROCESSO "
        vSql += "       And CONTRATO_ITEM.NR_PROCESSO = C.NR_PROCESSO "
        vSql += "       And CONTRATO_ITEM.CD_DESPESA = C.CD_DESPESA "
        vSql += "       And CONTRATO_ITEM.NR_LOTE = C.NR_LOTE "
        vSql += "       And CONTRATO_ITEM.NR_ITEM = C.NR_ITEM "
        vSql += "       And CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = C.DT_ANO_INSTRUMENTO_CONTRATUAL "
        vSql += "       And CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL = C.NR_INSTRUMENTO_CONTRATUAL "
        vSql += "   )) "
        vSql += " End As Qt_Saldo_AContratar "
        ' The columns from CD_TABELA through DT_FINAL_VIGENCIA and vl_Saldo_AContratar are fixed
        ' literals, not values read from any table.
        vSql += "  , FR.CDORIGEMRECURSO As cd_Origem_Recurso, C.DT_ANO_EXERCICIO, "
        vSql += "  0 As CD_TABELA, '' AS DS_TABELA, 0 AS PERCENTUAL_DESCONTO, 0 AS VL_ESTIMADO, '' AS DT_INICIO_VIGENCIA, '' AS DT_FINAL_VIGENCIA "
        vSql += "  , C.FK_MANUTENCAO_VALOR_REFERENCIA"
        vSql += "  , 0 AS vl_Saldo_AContratar"
        vSql += " ,TE.CODIGO AS TIPO_EXECUCAO_ITEM "
        ' Each INNER JOIN drops an item whose product, unit, process, or exercise-year source,
        ' expense or application code has no matching row. Such items never appear in the list.
        vSql += "  FROM CONTRATO_ITEM AS C"
        vSql += " 	INNER JOIN PRODUTO P ON C.CD_MATERIAL = P.cdMaterial"
        vSql += " 	INNER JOIN UNIDADEMEDIDA U ON P.cdUnidadeMedida = U.cdUnidadeMedida"
        vSql += " 	INNER JOIN PROCESSOLICITATORIO PL "
        vSql += " 	   ON PL.dtAnoProcesso = C.DT_ANO_PROCESSO"
        vSql += "       AND PL.nrProcesso = C.NR_PROCESSO"
        vSql += " 	  AND PL.cdTipoProcesso = C.CD_TIPO_PROCESSO"
        vSql += " 	INNER JOIN FONTERECURSO FR "
        vSql += " 	   ON FR.dtAno = C.DT_ANO_EXERCICIO"
        vSql += " 	  AND FR.cdFonteRecurso = C.CD_FONTE_RECURSO"
        vSql += " 	INNER JOIN DESPESA D"
        vSql += " 	   ON D.cdDespesa = C.CD_DESPESA"
        vSql += "       AND D.dtAno = C.DT_ANO_EXERCICIO"
        vSql += " 	INNER JOIN CODIGOAPLICACAO CA"
        vSql += " 	   ON CA.cdAplicacao = C.CD_APLICACAO"
        vSql += " 	  AND CA.dtAno = C.DT_ANO_EXERCICIO"
        ' The LEFT JOIN keeps items with no matching expense-item row. For those rows nm_lote and
        ' the execution type come back NULL.
        vSql += "     LEFT JOIN  VW_INSCON_ITEM_DESPESA ID "
        vSql += " 	   ON ID.ID_PROCESSOLICITATORIO = PL.PKID"
        vSql += " 	  AND ID.NUMERO_LOTE = C.nr_Lote"
        vSql += "       AND ID.NUMERO_ITEM = C.nr_Item"
        vSql += " 	  AND ID.CODIGO_MATERIAL = C.cd_Material"
        vSql += "       AND ID.ID_DESPESA = D.ID"
        vSql += " 	  AND ID.ID_FONTERECURSO = FR.ID"
        vSql += "       AND ID.ID_CODIGOAPLICACAO = CA.ID"
        vSql += "     LEFT JOIN TIPO_EXECUCAO TE ON TE.ID = ID.ID_TIPO_EXECUCAO"

        ' The IDO fragment comes from clsINSCON_RepItemDespesa and is appended directly after the
        ' last join, so its text must carry its own join. CDate raises an error when
        ' parDtInicioContrato is not a valid date.
        vSql += String.Format("  {0} AS IDO", clsINSCON_RepItemDespesa.RetornaSqlUltimaOcorrenciaItemDespesa_OTIMIZADO("ID.ID", CDate(parDtInicioContrato)))
        ' Contract year, number and management unit are always filtered, and the values are
        ' inserted as literals.
        vSql += "   WHERE C.dt_Ano_Instrumento_Contratual = " & pardtAnoContrato
        vSql += "    And C.nr_Instrumento_Contratual = " & parnrContrato
        vSql += " And c.CD_UG = " & parcdUnidadeGestora
        ' Zero means "no filter" for expense, source and item.
        If parcdDespesa <> 0 Then
            vSql += " And C.CD_DESPESA = " & parcdDespesa
        End If

        If parcdFonteRecurso <> 0 Then
            vSql += " And C.CD_FONTE_RECURSO = " & parcdFonteRecurso
        End If

        ' An empty lot string, or Nothing (which VB compares as equal to ""), skips the filter.
        ' Otherwise Val takes the leading number, so "12A" filters lot 12 and "abc" filters lot 0.
        If parLote <> "" Then
            vSql += " And C.NR_LOTE = " & CLng(Val(parLote))
        End If

        If parNrItem <> 0 Then
            vSql += " And C.NR_ITEM = " & parNrItem
        End If

        vSql += " ORDER BY C.CD_DESPESA "
        vSql += "        , C.CD_FONTE_RECURSO "
        vSql += "        , C.NR_LOTE "
        vSql += "        , C.NR_ITEM "

        Return vSql

    End Function


    ''' <summary>
    ''' Returns True when no other contract exists for the same process year and number and the same
    ''' supplier, starting before pDataDilatacao, that shares an expense, lot and item with the
    ''' current contract. When such a contract exists and pMostraMensagem is True, it also shows a
    ''' warning.
    ''' </summary>
    Public Function funVerificaContratoProcessoFornecedorPeriodo_Dilatacao(pDataDilatacao As Date, pMostraMensagem As Boolean) As Boolean
        Dim vRetorno As Boolean

        Dim vSql As String
        Dim cLocal As clsContainer

        cLocal = New clsContainer

        vSql = "     SELECT dtInicioContrato "
        vSql += " , CONTRATO.dtAnoInstrumentoContratual "
        vSql += " , CONTRATO.nrInstrumentoContratual "
        vSql += " , I.CD_DESPESA "
        vSql += " , I.CD_FONTE_RECURSO "
        vSql += " , I.NR_LOTE "
        vSql += " , I.NR_ITEM "
        vSql += "  FROM CONTRATO "
        vSql += " INNER JOIN CONTRATO_ITEM I "
        vSql += "         ON I.CD_UG = CONTRATO.cdUnidadeGestora "
        vSql += "        AND I.DT_ANO_INSTRUMENTO_CONTRATUAL = CONTRATO.dtAnoInstrumentoContratual "
        vSql += "        AND I.NR_INSTRUMENTO_CONTRATUAL = CONTRATO.nrInstrumentoContratual "
        vSql += " WHERE I.DT_ANO_PROCESSO = " & DtAnoProcesso
        vSql += "   AND I.NR_PROCESSO = " & NrProcesso
        ' A contract counts as "other" if any of the unit, year or number differs from the current
        ' instance.
        vSql += "   AND (    CONTRATO.cdUnidadeGestora <> " & cdUnidadeGestora
        vSql += "         OR CONTRATO.dtAnoInstrumentoContratual <> " & Me.ano
        vSql += "         OR CONTRATO.nrInstrumentoContratual <> " & Me.Numero
        vSql += "       ) "
        vSql += "   AND I.CD_FORNECEDOR = " & cdFornecedor
        ' The cut-off date is sent as a quoted 'YYYY-MM-DD' string, and the comparison is strict,
        ' so a contract starting on the same day does not block.
        vSql += "   AND CONTRATO.dtInicioContrato < '" & VB6Methods.Format6(pDataDilatacao, "YYYY-MM-DD", 0, 0) & "'"
        ' The count ties each candidate item to an item of the current contract with the same
        ' expense, lot and item; resource source is not compared.
        vSql += "   AND (SELECT COUNT(*) "
        vSql += "          FROM CONTRATO_ITEM I_ATUAL "
        vSql += "         WHERE I_ATUAL.CD_UG = " & cdUnidadeGestora
        vSql += "           AND I_ATUAL.DT_ANO_INSTRUMENTO_CONTRATUAL = " & ano
        vSql += "           AND I_ATUAL.NR_INSTRUMENTO_CONTRATUAL = " & Numero
        vSql += "           AND I_ATUAL.CD_DESPESA = I.CD_DESPESA "
        vSql += "           AND I_ATUAL.NR_LOTE = I.NR_LOTE "
        vSql += "           AND I_ATUAL.NR_ITEM = I.NR_ITEM "
        vSql += "       ) > 0 "
        cLocal.LoadFromSQL(vSql, glbDataBaseODBC, 0, False)
        ' The result is read from the row count before the message step, so the warning does not
        ' change the returned value.
        vRetorno = (cLocal.Count = 0)

        If cLocal.Count > 0 And pMostraMensagem = True Then
            ' The message shows only the fields the container exposes through FieldByName, even
            ' when several conflicting rows were loaded. The style value 48 is the standard VB
            ' exclamation style.
            supSMsgBox("Já existe Contrato de Credenciamento/Chamamento para este Processo x Fornecedor x Item com início em " & VB6Methods.Format6(cLocal.FieldByName("dtInicioContrato").AsDate, "DD/MM/YYYY", 0, 0) & " não sendo possível gravar outro Contrato após o início do Contrato já existente." & vbNewLine & "Contrato: " & cLocal.FieldByName("nrInstrumentoContratual").AsInteger & "/" & cLocal.FieldByName("dtAnoInstrumentoContratual").AsInteger & vbNewLine & "Despesa: " & cLocal.FieldByName("CD_DESPESA").AsInteger & vbNewLine & "Fonte: " & cLocal.FieldByName("CD_FONTE_RECURSO").AsInteger & vbNewLine & "Lote: " & cLocal.FieldByName("NR_LOTE").AsInteger & vbNewLine & "Item: " & cLocal.FieldByName("NR_ITEM").AsInteger, 48)
        End If
        cLocal = Nothing

        Return vRetorno
    End Function

    ''' <summary>
    ''' Fills cDados with the distinct contracts of the process pIdProcesso that start on or after
    ''' pData, and returns True when at least one is found. If the recordset cannot be opened,
    ''' cDados is left untouched and the result is False.
    ''' </summary>
    Public Function existeContrato(pIdProcesso As Integer, pData As DateTime, cDados As clsContainer) As Boolean
        Dim retorno = False
        Dim rsManutencao As DAORecordset
        ' The date is sent as a #mm/dd/yyyy# literal. The join to CONTRATO_ITEM means a contract
        ' with no items is never listed.
        If supCreateRecordset("" _
                            & " SELECT DISTINCT C.cdUnidadeGestora AS UG, C.dtAnoInstrumentoContratual AS Ano, C.nrInstrumentoContratual AS Número, C.dtInicioContrato AS 'Data de Início', " _
                            & "        CAST(IC.cdFornecedor AS VARCHAR(6)) + ' - ' + F.nmFornecedor AS Fornecedor " _
                            & " FROM CONTRATO C " _
                            & " INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL " _
                            & " INNER JOIN CONTRATO_ITEM I ON I.ID_CONTRATO = C.PKID " _
                            & " INNER JOIN FORNECEDOR F ON F.cdFornecedor = IC.cdFornecedor " _
                            & " WHERE IC.ID_PROCESSOLICITATORIO = " & pIdProcesso _
                            & "   AND C.dtInicioContrato >= #" & VB6Methods.Format6(pData, "mm/dd/yyyy", 0, 0) & "#", 0, glbDatabase,
                             glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsManutencao) = -1 Then
            cDados.LoadFromRecordset(rsManutencao, False)
            rsManutencao.Close()
            retorno = (cDados.Count > 0)
        End If
        Return retorno
    End Function


    ''' <summary>
    ''' Uses the same column layout as existeContrato, but selects contracts that have any item
    ''' linked to the reference-value maintenance row parPKID. It returns True when at least one is
    ''' loaded into cDados.
    ''' </summary>
    Public Function ExisteContratoVinculadoManutencaoValorReferencia(parPKID As Integer, cDados As clsContainer) As Boolean
        Dim retorno = False
        Dim rsManutencao As DAORecordset
        If supCreateRecordset("" _
                            & " SELECT DISTINCT C.cdUnidadeGestora AS UG, C.dtAnoInstrumentoContratual AS Ano, C.nrInstrumentoContratual AS Número, C.dtInicioContrato AS 'Data de Início', " _
                            & "        CAST(IC.cdFornecedor AS VARCHAR(6)) + ' - ' + F.nmFornecedor AS Fornecedor " _
                            & " FROM CONTRATO C " _
                            & " INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL " _
                            & " INNER JOIN CONTRATO_ITEM I ON I.ID_CONTRATO = C.PKID " _
                            & " INNER JOIN FORNECEDOR F ON F.cdFornecedor = IC.cdFornecedor " _
                            & " WHERE I.FK_MANUTENCAO_VALOR_REFERENCIA = " & parPKID, 0, glbDatabase,
                             glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsManutencao) = -1 Then
            cDados.LoadFromRecordset(rsManutencao, False)
            rsManutencao.Close()
            retorno = (cDados.Count > 0)
        End If
        Return retorno
    End Function

    ''' <summary>
    ''' Returns True when at least one type-1 instrument of the given process and supplier has a
    ''' matching CONTRATO row. The result is False when there is none or when the query fails.
    ''' </summary>
    Public Function ExisteContratoFornecedor(pardtAnoProcesso As Short, parcdTipoProcesso As Short, parNrProcesso As Integer, parCdFornecedor As Integer) As Boolean
        Dim sql As String
        Dim rsTitularidadeFornecedor As DAORecordset
        ExisteContratoFornecedor = False
        sql = "         SELECT TOP 1 I.dtAnoProcesso"
        sql += "  FROM InstrumentoContratual I"
        sql += " INNER JOIN CONTRATO C"
        sql += "    ON I.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
        sql += "   AND I.nrInstrumentoContratual = C.nrInstrumentoContratual"
        sql += " WHERE I.dtAnoProcesso = " & pardtAnoProcesso
        sql += "   AND I.cdTipoProcesso = " & parcdTipoProcesso
        sql += "   AND I.nrProcesso = " & parNrProcesso
        sql += "   AND I.cdFornecedor = " & parCdFornecedor
        sql += "   AND I.tpInstrumentoContratual = 1"
        ' TOP 1 is enough because only the existence of a row is checked, through EOF.
        If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsTitularidadeFornecedor) = -1 Then
            ExisteContratoFornecedor = Not rsTitularidadeFornecedor.EOF
            rsTitularidadeFornecedor.Close()
        End If
    End Function
    ''' <summary>
    ''' Loads into parContratos the type-1 contracts of the current process and supplier that are
    ''' still valid on pardtVerificar (expiry on or after it) and contain the given lot and item.
    ''' The year and number conditions exclude the current contract.
    ''' </summary>
    Public Sub VerificaContratosPosteriores(pardtVerificar As Date, parNR_LOTE As Integer, parNR_ITEM As Integer, parContratos As clsContainer)
        Dim sql As String

        sql = "         SELECT I.dtAnoInstrumentoContratual AS 'Ano', "
        sql += "       I.nrInstrumentoContratual AS 'Número',"
        sql += "       C.dtInicioContrato AS 'Data de Início',"
        sql += "       C.dtExpiracao AS 'Data de Expiração',"
        sql += "       CI.NR_LOTE AS 'Lote',"
        sql += "       CI.NR_ITEM AS 'Item'"
        sql += "  FROM InstrumentoContratual I"
        sql += " INNER JOIN CONTRATO C"
        sql += "    ON I.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
        sql += "   AND I.nrInstrumentoContratual = C.nrInstrumentoContratual"
        sql += " INNER JOIN CONTRATO_ITEM CI"
        sql += "    ON C.dtAnoInstrumentoContratual = CI.DT_ANO_INSTRUMENTO_CONTRATUAL"
        sql += "   AND C.nrInstrumentoContratual = CI.NR_INSTRUMENTO_CONTRATUAL"
        sql += " WHERE I.dtAnoProcesso = " & DtAnoProcesso
        sql += "   AND I.cdTipoProcesso = " & cdTipoProcesso
        sql += "   AND I.nrProcesso = " & NrProcesso
        sql += "   AND I.cdFornecedor = " & cdFornecedor
        sql += "   AND I.tpInstrumentoContratual = 1"
        sql += "   AND C.dtExpiracao >= #" & VB6Methods.Format6(pardtVerificar, "mm/dd/yyyy", 0, 0) & "#"
        sql += "   AND I.dtAnoInstrumentoContratual <> " & ano
        sql += "   AND I.nrInstrumentoContratual <> " & Numero
        sql += "   AND CI.NR_LOTE = " & parNR_LOTE
        sql += "   AND CI.NR_ITEM = " & parNR_ITEM

        ' Nothing is passed as the database argument, and the query runs through the container
        ' itself.
        parContratos.LoadFromSQL(sql, Nothing, 0, True)
    End Sub

    ''' <summary>
    ''' Returns True when the type-1 contract with the latest start date for the current process and
    ''' supplier is this instance (year and number). It also returns True when no such contract
    ''' exists or the query fails, because the default stays True.
    ''' </summary>
    Public Function EhUltimoContratoFornecedor() As Boolean
        Dim sql As String
        Dim rsTitularidadeFornecedor As DAORecordset
        EhUltimoContratoFornecedor = True
        sql = "         SELECT TOP 1 I.dtAnoInstrumentoContratual, I.nrInstrumentoContratual"
        sql += "  FROM InstrumentoContratual I"
        sql += " INNER JOIN CONTRATO C"
        sql += "    ON I.dtAnoInstrumentoContratual = C.dtAnoInstrumentoContratual"
        sql += "   AND I.nrInstrumentoContratual = C.nrInstrumentoContratual"
        sql += " WHERE I.dtAnoProcesso = " & DtAnoProcesso
        sql += "   AND I.cdTipoProcesso = " & cdTipoProcesso
        sql += "   AND I.nrProcesso = " & NrProcesso
        sql += "   AND I.tpInstrumentoContratual = 1"
        sql += "   AND I.cdFornecedor = " & cdFornecedor
        ' With descending start dates, TOP 1 picks the newest contract. If two contracts share the
        ' latest date, which one comes first is not fixed by the query.
        sql += " ORDER BY C.dtInicioContrato DESC"
        If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsTitularidadeFornecedor) = -1 Then
            If Not rsTitularidadeFornecedor.EOF Then
                ' Both year and number must match, so a contract with the same number in another
                ' year does not count as this one.
                EhUltimoContratoFornecedor = rsTitularidadeFornecedor("dtAnoInstrumentoContratual").Value = ano And rsTitularidadeFornecedor("nrInstrumentoContratual").Value = Numero
            End If
            rsTitularidadeFornecedor.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns True when the given item of the current contract matches a proposal classification
    ''' row (same process, lot and item) of type 'R' with Ordem above 1, whose previous and proposed
    ''' quotation values differ.
    ''' </summary>
    Public Function ItemPossuiReajuste(parID_CONTRATO_ITEM As Integer) As Boolean
        Dim sql As String
        Dim rs As DAORecordset

        ItemPossuiReajuste = False

        sql = "         SELECT TOP 1 I.DT_ANO_PROCESSO"
        sql += "  FROM CONTRATO_ITEM I"
        sql += " INNER JOIN ClassificacaoProposta C"
        sql += "    ON I.DT_ANO_PROCESSO = C.dtAnoProcesso"
        sql += "   AND I.CD_TIPO_PROCESSO = C.cdTipoProcesso"
        sql += "   AND I.NR_PROCESSO = C.nrProcesso"
        sql += "   AND I.NR_LOTE = C.Lote"
        sql += "   AND I.NR_ITEM = C.nrItem"
        sql += " WHERE I.DT_ANO_INSTRUMENTO_CONTRATUAL = " & ano
        sql += "   AND I.NR_INSTRUMENTO_CONTRATUAL = " & Numero
        sql += "   AND I.PKID = " & parID_CONTRATO_ITEM
        sql += "   AND vlCotacaoAnterior <> vlCotacaoProposta"
        sql += "   AND C.tpRegistro = 'R'"
        sql += "   AND C.Ordem > 1"
        ' A failed query leaves the initial False, and the recordset is closed only when it was
        ' opened.
        If supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) = -1 Then
            ItemPossuiReajuste = Not rs.EOF
            rs.Close()
        End If

    End Function


End Class
