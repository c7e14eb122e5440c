' Builds the SQL SELECT text that lists contract items, and decides whether a contract item may be
' deleted. The items are either those already recorded in a contract or those a winning supplier
' can still be contracted for from a bidding process. The public builders branch on a call-type
' string: "Contrato" reads stored CONTRATO_ITEM rows, while "Processo" and "AdicionaItem" read
' process, proposal and classification rows to offer new items. Every argument is concatenated
' into the SQL as literal text, and the string is returned to the caller rather than run. The
' builders emit matching column names and fill the ones they lack with constant zeros or empty
' strings, so the variants yield rows of a similar shape.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports [AS].PainelProcesso
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports Torravo.LC.modEnuLCPermissaoInterface
Imports LC.Resources
Imports Torravo.LC.modEnuLCEvento
Imports SULibrary

Partial Public Class clsContrato
    Implements clsIConsulta

#Region "Métodos públicos - Montagem de itens"

    ''' <summary>
    ''' Monta SQL com item do Contrato ou Proncesso
    ''' </summary>
    ''' <param name="parTIPO">TIPO DE CHAMADAV</param>
    ''' <param name="parCdFornecedor"></param>
    ''' <param name="pardtAnoProcesso"></param>
    ''' <param name="parNrProcesso"></param>
    ''' <param name="parcdTipoProcesso"></param>
    ''' <param name="pardtAnoContrato"></param>
    ''' <param name="parnrContrato"></param>
    ''' <param name="parcdDespesa"></param>
    ''' <param name="parcdFonteRecurso"></param>
    ''' <param name="parLote">numero do lote</param>
    ''' <param name="parNrItem">numero do item</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MontaSQLItens(ByVal parTIPO As String, _
                                  ByVal parCdFornecedor As Integer, _
                                  ByVal pardtAnoProcesso As Short, _
                                  ByVal parNrProcesso As Integer, _
                                  ByVal parcdTipoProcesso As Short, _
                                  ByVal pardtAnoContrato As Short, _
                                  ByVal parnrContrato As Integer, _
                                  ByVal parcdDespesa As Integer, _
                                  ByVal parcdFonteRecurso As Integer, _
                                  ByVal parLote As String, _
                                  ByVal parNrItem As Integer, _
                                  ByVal parDtInicioContrato As String, _
                                  ByVal parcdUnidadeGestora As Short, _
                            ByVal parTipoCredenciamento As enuTipoCredenciamento _
                                  ) As String
        ' Routes by call type. Only the new-item builder receives parTIPO, so it can tell
        ' "Processo" from "AdicionaItem". It is also the only one that receives
        ' parTipoCredenciamento. Any parTIPO outside the listed values matches no Case, and the
        ' function then returns Nothing.
        Select Case parTIPO
            Case "Contrato"
                ' The contract branch forwards process, supplier, expense, funding source, lot,
                ' item, start date and managing unit unchanged.
                MontaSQLItens = _montaSqlItensConsultaContrato(parCdFornecedor, pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, pardtAnoContrato, parnrContrato, parcdDespesa, _
                                                               parcdFonteRecurso, parLote, parNrItem, parDtInicioContrato, parcdUnidadeGestora)
            Case "Processo", "AdicionaItem"
                ' One builder serves both "Processo" and "AdicionaItem"; passing parTIPO through
                ' is what lets it vary the SQL between them.
                MontaSQLItens = _montaSqlItensConsultaNovoContratoItem(parTIPO, parCdFornecedor, pardtAnoProcesso, parNrProcesso, parcdTipoProcesso, pardtAnoContrato, parnrContrato, parcdDespesa, _
                                                               parcdFonteRecurso, parLote, parNrItem, parDtInicioContrato, parcdUnidadeGestora, parTipoCredenciamento)
        End Select
    End Function

    ''' <summary>
    ''' Monta SQL com itens sem despesa
    ''' </summary>
    ''' <param name="parTIPO"></param>
    ''' <param name="parCdFornecedor"></param>
    ''' <param name="pardtAnoProcesso"></param>
    ''' <param name="parNrProcesso"></param>
    ''' <param name="pardtAnoContrato"></param>
    ''' <param name="parnrContrato"></param>
    ''' <param name="parLote"></param>
    ''' <param name="parNrItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MontaSQLItens_SemDespesa(ByVal parTIPO As String, _
                                             ByVal parCdFornecedor As Integer, _
                                             ByVal pardtAnoProcesso As Short, _
                                             ByVal parNrProcesso As Integer, _
                                             ByVal pardtAnoContrato As Short, _
                                             ByVal parnrContrato As Integer, _
                                             ByVal parLote As String, _
                                             ByVal parNrItem As Integer, _
                                             ByVal parUG As Integer) As String
        ' Same dispatch as MontaSQLItens, but for items with no expense codes, and an unmatched
        ' parTIPO again returns Nothing.
        Select Case parTIPO
            Case "Contrato"
                ' The contract side needs only contract year, number, lot, item and managing unit;
                ' supplier and process keys come from the stored contract rows themselves.
                MontaSQLItens_SemDespesa = _montaSQLItens_SemDespesaContrato(pardtAnoContrato, parnrContrato, parLote, parNrItem, parUG)
            Case "Processo", "AdicionaItem"
                ' The process side needs supplier and process year and number to locate the
                ' winning proposals; the contract year and number only matter for "AdicionaItem".
                MontaSQLItens_SemDespesa = _montaSQLItens_SemDespesaProcessoAdiciona(parTIPO, parCdFornecedor, pardtAnoProcesso, parNrProcesso, pardtAnoContrato, parnrContrato, parLote, parNrItem, parUG)
        End Select
    End Function

#Region "Métodos privados"

    ''' <summary>
    ''' Monta SQL de itens considerando consulta de contrato sem despesa
    ''' </summary>
    ''' <param name="pardtAnoContrato"></param>
    ''' <param name="parnrContrato"></param>
    ''' <param name="parLote"></param>
    ''' <param name="parNrItem"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function _montaSQLItens_SemDespesaContrato(ByVal pardtAnoContrato As Short, _
                                                       ByVal parnrContrato As Integer, _
                                                       ByVal parLote As String, _
                                                       ByVal parNrItem As Integer, _
                                                       ByVal parUG As Integer) As String

        ' Lists the items of one contract, identified by year, number and managing unit, together
        ' with their process, item registry, product, unit of measure and winning proposal.
        ' Marcado is always 0, and CD_UG is repeated as CD_UG_DESPESA, so these rows carry the
        ' same column names as the process-side query.
        _montaSQLItens_SemDespesaContrato = "SELECT 0 as Marcado, C.PKID "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_UG "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_UG AS CD_UG_DESPESA "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.DT_ANO_INSTRUMENTO_CONTRATUAL "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.NR_INSTRUMENTO_CONTRATUAL "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.TP_INSTRUMENTO_CONTRATUAL "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_FORNECEDOR "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.DT_ANO_PROCESSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.NR_PROCESSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_TIPO_PROCESSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_TIPO_MODALIDADE "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.DT_ANO_EMPENHO_RP "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.NR_EMPENHO_RP "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_DESPESA "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_FONTE_RECURSO "
        ' The funding source is selected a second time under the alias cd_Fonte_RecursoXX; the
        ' process-side builder emits the same alias with 0, so both result sets share that column.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_FONTE_RECURSO as cd_Fonte_RecursoXX"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_APLICACAO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.NR_LOTE "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.NR_ITEM "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.CD_MATERIAL "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.VL_UNITARIO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , U.sgUnidadeMedida AS sg_Unidade"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , I.DESCRICAO_LOTE as nm_lote "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , P.dsMaterial as ds_Material "
        ' The line total is whatever SQL expression clsSQL.CastAsDecMultiplyRound returns for
        ' C.QT_ITEM and C.VL_UNITARIO with 2 as last argument; the text is inlined, so it is
        ' evaluated per row by the database.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , " & clsSQL.CastAsDecMultiplyRound("C.QT_ITEM", "C.VL_UNITARIO", 2) & " as vl_Total_Item "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , C.QT_ITEM "

        ' Qt_Saldo_AContratar is one expression read left to right: adjudicated quantity, minus
        ' quantity in other contracts, minus suspensions on this row, plus suspensions on all
        ' matching rows, minus cancellations in this contract. Example: adjudicated 100, other
        ' contracts 30, this row suspended 5, all matching suspensions 12, cancelled here 2 gives
        ' 100 - 30 - 5 + 12 - 2 = 75.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , PROPOSTA.qtItemAdjudicado "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " - "
        ' Sums quantity already placed in other contracts for the same process, supplier, expense,
        ' source, application, lot and item; COALESCE turns an empty set into 0 so the subtraction
        ' never becomes NULL.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   (SELECT COALESCE(SUM(CONTRATOx.QT_ITEM),0) AS QT_ITEM "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "      FROM CONTRATO_ITEM CONTRATOx "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "     WHERE CONTRATOx.DT_ANO_PROCESSO = C.DT_ANO_PROCESSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATOx.NR_PROCESSO = C.NR_PROCESSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATOx.CD_FORNECEDOR = C.CD_FORNECEDOR "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATOx.CD_DESPESA = C.CD_DESPESA "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATOx.CD_FONTE_RECURSO = C.CD_FONTE_RECURSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATOx.CD_APLICACAO = C.CD_APLICACAO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATOx.NR_LOTE = C.NR_LOTE "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATOx.NR_ITEM = C.NR_ITEM "
        ' A row counts as another contract when either its year or its number differs. So a
        ' contract with the same number but another year is still subtracted, while this row's own
        ' contract is left out of the sum.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND (CONTRATOx.DT_ANO_INSTRUMENTO_CONTRATUAL <> C.DT_ANO_INSTRUMENTO_CONTRATUAL "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "             OR CONTRATOx.NR_INSTRUMENTO_CONTRATUAL <> C.NR_INSTRUMENTO_CONTRATUAL) "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   ) "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " - "
        ' Suspended quantity recorded against this exact contract item by PKID. The next
        ' subquery's total also includes it, so its net effect on the balance is zero.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "      FROM CONTRATO_SUSPENSAO_ITEM   "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "     WHERE CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM = C.PKID"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   ) "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " + "
        ' Adds back suspended quantity of every contract item with the same process year and
        ' number, expense, lot and item. There is no filter on supplier, source, application or
        ' contract. In the example above the 12 includes this row's 5, so the net gain is 7.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS QT_ITEM_SUSPENSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "      FROM CONTRATO_SUSPENSAO_ITEM   "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "    INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = C.DT_ANO_PROCESSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.NR_PROCESSO = C.NR_PROCESSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.CD_DESPESA = C.CD_DESPESA "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.NR_LOTE = C.NR_LOTE "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.NR_ITEM = C.NR_ITEM "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   ) "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " - "
        ' Cancelled quantity is read from the same suspension table, but only for items of this
        ' same contract, by year and number, that match process, expense, lot and item.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   (SELECT COALESCE(SUM(QT_ITEM_CANCELADO),0) AS QT_ITEM_CANCELADO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "      FROM CONTRATO_SUSPENSAO_ITEM   "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "    INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = C.DT_ANO_PROCESSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.NR_PROCESSO = C.NR_PROCESSO "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.CD_DESPESA = C.CD_DESPESA "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.NR_LOTE = C.NR_LOTE "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.NR_ITEM = C.NR_ITEM "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = C.DT_ANO_INSTRUMENTO_CONTRATUAL "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "       AND CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL = C.NR_INSTRUMENTO_CONTRATUAL "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   ) "
        ' cd_Origem_Recurso and vl_Saldo_AContratar are constant 0. The price-table columns
        ' CD_TABELA through DT_FINAL_VIGENCIA are 0 or empty here, the same names that
        ' MontaSQLItens_TabelaPreco fills with real values.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  AS Qt_Saldo_AContratar, 0 AS cd_Origem_Recurso, C.DT_ANO_EXERCICIO, "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  0 AS vl_Saldo_AContratar,"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  0 AS CD_TABELA, '' AS DS_TABELA, 0 AS PERCENTUAL_DESCONTO, 0 AS VL_ESTIMADO, '' AS DT_INICIO_VIGENCIA, '' AS DT_FINAL_VIGENCIA  "
        ' Concatenating the integer 1 writes the literal 1 into the SQL, so every row gets
        ' TIPO_EXECUCAO_ITEM = 1.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " , " & 1 & " AS TIPO_EXECUCAO_ITEM"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  FROM CONTRATO_ITEM AS C "
        ' Each join is an inner join. A contract item drops out when it has no matching process or
        ' no product or unit of measure. It also drops out with no winning proposal ('S') from its
        ' own supplier for that lot and item.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  INNER JOIN PROCESSOLICITATORIO PL "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  	 ON C.DT_ANO_PROCESSO = PL.dtAnoProcesso"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "     AND C.NR_PROCESSO = PL.nrProcesso"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  	AND C.CD_TIPO_PROCESSO = PL.cdTipoProcesso"
        ' The item-registry row must match the process PKID plus lot, item and material code, so a
        ' contract item whose material differs from the registry entry is not listed.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  INNER JOIN INSCON_ITEM I"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  	ON I.ID_PROCESSOLICITATORIO = PL.PKID	"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "     AND C.nr_Lote = I.NUMERO_LOTE"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  	AND C.nr_Item = I.NUMERO_ITEM"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "     AND C.cd_Material = I.CODIGO_MATERIAL"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  INNER JOIN PRODUTO P ON C.CD_MATERIAL = P.cdMaterial"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  INNER JOIN UNIDADEMEDIDA U ON P.cdUnidadeMedida = U.cdUnidadeMedida	"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  INNER JOIN PROPOSTA "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  ON PROPOSTA.FK_PROCESSO_LICITATORIO = PL.PKID "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  AND PROPOSTA.Lote = C.NR_LOTE "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  AND PROPOSTA.nrItemProposta = C.NR_ITEM "
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  AND PROPOSTA.cdFornecedor = C.CD_FORNECEDOR"
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  AND PROPOSTA.inVencedor = 'S'"

        ' Filters are numeric literals joined into the text: pardtAnoContrato 5, parnrContrato 12
        ' and parUG 3 produce "WHERE C.dt_Ano_Instrumento_Contratual = 5 AND
        ' C.nr_Instrumento_Contratual = 12 AND C.CD_UG = 3".
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "  WHERE C.dt_Ano_Instrumento_Contratual = " & CType(pardtAnoContrato, String)
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   AND C.nr_Instrumento_Contratual = " & parnrContrato
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   AND C.CD_UG = " & parUG
        ' An empty lot string means all lots. Otherwise Val reads the leading number, so "3" and
        ' "3A" both filter lot 3, while text with no leading digits filters lot 0.
        If parLote <> String.Empty Then
            _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   AND C.NR_LOTE = " & Val(parLote)
        End If
        ' Item 0 means no item filter, so a caller passes 0 to list every item of the chosen lots.
        If parNrItem <> 0 Then
            _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & "   AND C.NR_ITEM = " & parNrItem
        End If

        ' Rows come back ordered by lot and then item.
        _montaSQLItens_SemDespesaContrato = _montaSQLItens_SemDespesaContrato & " ORDER BY C.NR_LOTE, C.NR_ITEM  "

    End Function

    ''' <summary>
    ''' Monta SQL de itens para Processo e Adiciona Item, sem despesa
    ''' </summary>
    ''' <param name="parTIPO">TIPO DA CHAMADA</param>
    ''' <param name="parCdFornecedor">Fornecedor</param>
    ''' <param name="pardtAnoProcesso">Ano Processo</param>
    ''' <param name="parNrProcesso">Numero Processo</param>
    ''' <param name="pardtAnoContrato">Ano contrato</param>
    ''' <param name="parnrContrato">Numero contrato</param>
    ''' <param name="parLote">Numero Lote</param>
    ''' <param name="parNrItem">Numero Item</param>
    ''' <returns>String com SQL</returns>
    ''' <remarks></remarks>
    Private Function _montaSQLItens_SemDespesaProcessoAdiciona(ByVal parTIPO As String, _
                                                               ByVal parCdFornecedor As Integer, _
                                                               ByVal pardtAnoProcesso As Short, _
                                                               ByVal parNrProcesso As Integer, _
                                                               ByVal pardtAnoContrato As Short, _
                                                               ByVal parnrContrato As Integer, _
                                                               ByVal parLote As String, _
                                                               ByVal parNrItem As Integer, _
                                                               ByVal parUG As Integer) As String
        ' Builds the items a winning supplier can still be contracted for in one process. PKID is
        ' 0 because no contract item exists for these rows yet. The managing unit comes from the
        ' process and fills both CD_UG and CD_UG_DESPESA.
        _montaSQLItens_SemDespesaProcessoAdiciona = "SELECT 0 as Marcado, 0 PKID"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , PROCESSO.cdUnidadeGestora AS CD_UG "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , PROCESSO.cdUnidadeGestora AS CD_UG_DESPESA "
        ' Instrument type is fixed to 1. The rest-payable commitment, expense, source and
        ' application columns are 0, matching the zero-code CONTRATO_ITEM rows that the balance
        ' subqueries below count.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , 1 AS tp_Instrumento_Contratual "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , PROPOSTA.cdFornecedor AS cd_Fornecedor "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , PROPOSTA.dtAnoProcesso AS dt_Ano_Processo "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , PROPOSTA.nrProcesso AS nr_Processo "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , PROPOSTA.cdTipoProcesso AS cd_Tipo_Processo "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , PROCESSO.cdTipoModalidade AS cd_Tipo_Modalidade "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , 0 DT_ANO_EMPENHO_RP "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , 0 NR_EMPENHO_RP "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , 0 AS cd_Despesa "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , 0 AS cd_Fonte_Recurso "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , 0 as cd_Fonte_RecursoXX "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , 0 AS cd_Aplicacao "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , I.NUMERO_LOTE AS NR_LOTE "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , I.NUMERO_ITEM AS NR_ITEM "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , I.CODIGO_MATERIAL AS cd_Material "
        ' The unit value is the supplier's quoted price from the proposal, and the unit symbol and
        ' material description come from the joined product tables.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , PROPOSTA.vlCotacaoProposta AS VL_UNITARIO "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , UNIDADEMEDIDA.sgUnidadeMedida AS sg_Unidade "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , PRODUTO.dsMaterial as ds_Material "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , I.DESCRICAO_LOTE as nm_lote "
        ' The line total is built by clsSQL.CastAsDecMultiplyRound from the item's full process
        ' quantity I.QUANTIDADE and the quoted price, not from the remaining balance computed
        ' next.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , " & clsSQL.CastAsDecMultiplyRound("I.QUANTIDADE", "PROPOSTA.vlCotacaoProposta", 2) & " as vl_Total_Item "

        ' QT_ITEM is the process quantity, minus quantity already in zero-expense contract items
        ' for this supplier, lot and item. Suspended quantity on zero-expense items of the same
        ' process, lot and item is then added back, from any supplier.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , (I.QUANTIDADE) "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " - "
        ' COALESCE keeps each empty subquery at 0, so an item never contracted yields its full
        ' process quantity.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   (SELECT COALESCE(SUM(CONTRATO_ITEM.QT_ITEM),0) AS QT_ITEM "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "      FROM CONTRATO_ITEM "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROPOSTA.dtAnoProcesso "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_PROCESSO = PROPOSTA.nrProcesso "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_FORNECEDOR = PROPOSTA.cdFornecedor "
        'Soh considera os itens sem despesas
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_DESPESA = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_APLICACAO = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_LOTE = PROPOSTA.Lote "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_ITEM = PROPOSTA.nrItemProposta "
        ' Only for "AdicionaItem" with a nonzero contract number is the subtraction narrowed. It
        ' then counts only contracts whose year equals pardtAnoContrato and whose number differs.
        ' Items of the contract being edited and of contracts from other years are then not
        ' subtracted.
        If parTIPO = "AdicionaItem" And parnrContrato <> 0 Then
            'Saldo a contratar ira considerar a quantidade total descartando os contratos diferentes deste aqui
            _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND (CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL <> " & parnrContrato
            ' The closing parenthesis ends the group opened on the previous line, so both
            ' conditions join the subquery as one ANDed pair.
            _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoContrato & " )"
        End If
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   ) "
        ' Unlike the contracted sum before it, the added suspended quantity has no supplier or
        ' contract filter and is never narrowed by the "AdicionaItem" condition.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " + "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS QT_ITEM_SUSPENSO "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "      FROM CONTRATO_SUSPENSAO_ITEM   "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "    INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROPOSTA.dtAnoProcesso "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_PROCESSO = PROPOSTA.nrProcesso "
        'Soh considera os itens sem despesas
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_DESPESA = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_APLICACAO = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_LOTE = PROPOSTA.Lote "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_ITEM = PROPOSTA.nrItemProposta "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   ) "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "  AS QT_ITEM "

        ' Qt_Saldo_AContratar repeats the QT_ITEM formula without the "AdicionaItem" narrowing, so
        ' the two columns differ only in that case.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , (I.QUANTIDADE) "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " - "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   (SELECT COALESCE(SUM(CONTRATO_ITEM.QT_ITEM),0) AS QT_ITEM "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "      FROM CONTRATO_ITEM "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROPOSTA.dtAnoProcesso "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_PROCESSO = PROPOSTA.nrProcesso "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_FORNECEDOR = PROPOSTA.cdFornecedor "
        'Soh considera os itens sem despesas
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_DESPESA = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_APLICACAO = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_LOTE = PROPOSTA.Lote "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_ITEM = PROPOSTA.nrItemProposta "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   ) "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " + "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO),0) AS QT_ITEM_SUSPENSO "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "      FROM CONTRATO_SUSPENSAO_ITEM   "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "    INNER JOIN CONTRATO_ITEM ON CONTRATO_ITEM.PKID = CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "     WHERE CONTRATO_ITEM.DT_ANO_PROCESSO = PROPOSTA.dtAnoProcesso "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_PROCESSO = PROPOSTA.nrProcesso "
        'Soh considera os itens sem despesas
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_DESPESA = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_FONTE_RECURSO = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.CD_APLICACAO = 0 "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_LOTE = PROPOSTA.Lote "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "       AND CONTRATO_ITEM.NR_ITEM = PROPOSTA.nrItemProposta "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   ) "
        ' Example: process quantity 50; zero-expense contract items for this supplier total 20 (8
        ' in the contract being edited, 12 in same-year contracts); suspensions 4.
        ' Qt_Saldo_AContratar is 50 - 20 + 4 = 34, and for "AdicionaItem" QT_ITEM is 50 - 12 + 4 =
        ' 42.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "  AS Qt_Saldo_AContratar, 0 AS cd_Origem_Recurso, "

        ' The exercise year is the process year. The remaining constants mirror the contract-side
        ' builder so both return the same column names.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " PROCESSO.dtAnoProcesso as DT_ANO_EXERCICIO, "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " 0 AS CD_TABELA, '' AS DS_TABELA, 0 AS PERCENTUAL_DESCONTO, 0 AS VL_ESTIMADO, '' AS DT_INICIO_VIGENCIA, '' AS DT_FINAL_VIGENCIA  "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , " & 1 & " AS TIPO_EXECUCAO_ITEM"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " , 0 AS vl_Saldo_AContratar "
        ' Starts from the process and the view VW_INSCON_ITEM_OCORREHOMOLOGA, so only items that
        ' this view returns for the process can be offered.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " FROM PROCESSOLICITATORIO PROCESSO"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " INNER JOIN VW_INSCON_ITEM_OCORREHOMOLOGA I ON I.ID_PROCESSOLICITATORIO = PROCESSO.PKID"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " INNER JOIN PROPOSTA "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " 	ON PROPOSTA.FK_PROCESSO_LICITATORIO = PROCESSO.PKID"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "     AND PROPOSTA.Lote = I.NUMERO_LOTE"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " 	AND PROPOSTA.nrItemProposta = I.NUMERO_ITEM"
        ' The supplier filter and the winner flag sit in the proposal join; since it is an inner
        ' join, a process item without a winning proposal from parCdFornecedor yields no row.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "     AND PROPOSTA.cdFornecedor = " & parCdFornecedor
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "     AND PROPOSTA.inVencedor = 'S'"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " INNER JOIN PRODUTO ON I.CODIGO_MATERIAL = PRODUTO.cdmaterial"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " INNER JOIN UNIDADEMEDIDA ON PRODUTO.cdUnidadeMedida = UNIDADEMEDIDA.cdUnidadeMedida"
        ' The classification join keeps a proposal only when the supplier has nrClassificacao 1 in
        ' the row with the highest Ordem for that process, supplier, lot and item. If that latest
        ' row ranks the supplier otherwise, the item is left out, even when a lower Ordem row
        ' ranked it first.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " INNER JOIN CLASSIFICACAOPROPOSTA CLASS ON PROPOSTA.FK_PROCESSO_LICITATORIO = CLASS.FK_PROCESSO_LICITATORIO"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                    AND PROPOSTA.Lote = CLASS.Lote"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                    AND PROPOSTA.nrItemProposta = CLASS.nrItem"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                    AND PROPOSTA.cdFornecedor = CLASS.cdFornecedor "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                    AND CLASS.nrClassificacao = 1 "
        ' The correlated MAX(ORDEM) matches on process year and number, supplier, lot and item,
        ' without the process type.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                    AND CLASS.Ordem = (SELECT MAX(ORDEM) FROM CLASSIFICACAOPROPOSTA AS A "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                                        WHERE A.dtAnoProcesso = CLASS.dtAnoProcesso "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                                          AND A.NRPROCESSO = CLASS.NRPROCESSO "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                                          AND A.CDFORNECEDOR = CLASS.CDFORNECEDOR "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                                          AND A.LOTE = CLASS.LOTE "
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "                                          AND A.NRITEM = CLASS.NRITEM) "
        ' Only process year and number select the process. The lot and item arguments narrow it as
        ' in the contract-side builder: empty lot or item 0 means all, and a lot is read with Val.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " WHERE PROCESSO.dtAnoProcesso = " & pardtAnoProcesso
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   AND PROCESSO.nrProcesso = " & parNrProcesso
        If parLote <> String.Empty Then
            _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   AND I.NUMERO_LOTE = " & Val(parLote)
        End If
        If parNrItem <> 0 Then
            _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "   AND I.NUMERO_ITEM = " & parNrItem
        End If
        ' Rows are ordered by the registry's lot and item numbers.
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & " ORDER BY I.NUMERO_LOTE"
        _montaSQLItens_SemDespesaProcessoAdiciona = _montaSQLItens_SemDespesaProcessoAdiciona & "        , I.NUMERO_ITEM"

    End Function

#End Region

#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Monta SQL para itens de tabela de preco
    ''' </summary>
    ''' <param name="parTIPO">Tipo de acao</param>
    ''' <param name="parCdFornecedor">Codigo do fornecedor</param>
    ''' <param name="pardtAnoProcesso">Ano do processo</param>
    ''' <param name="parNrProcesso">Numero processo</param>
    ''' <param name="parcdTipoProcesso">Tipo processo</param>
    ''' <param name="pardtAnoContrato">Ano contrato</param>
    ''' <param name="parnrContrato">Numero contrato</param>
    ''' <param name="parLote">Lote</param>
    ''' <param name="parcdTabela">Codigo da tabela</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function MontaSQLItens_TabelaPreco(ByVal parTIPO As String, _
                                      ByVal parCdFornecedor As Integer, _
                                      ByVal pardtAnoProcesso As Short, _
                                      ByVal parNrProcesso As Integer, _
                                      ByVal parcdTipoProcesso As Short, _
                                      ByVal pardtAnoContrato As Short, _
                                      ByVal parnrContrato As Integer, _
                                      ByVal parLote As String, _
                                      ByVal parcdTabela As Integer, _
                                      ByVal parUG As Integer) As String

        ' Starting from Nothing is harmless because & treats Nothing as an empty string; if
        ' parTIPO matches no Case, Nothing is returned.
        Dim SQL As String = Nothing

        Select Case parTIPO

            ' Contract branch: price-table lines already stored in a contract, each contract item
            ' joined to the winning proposal of parCdFornecedor. parLote and parcdTabela are not
            ' applied in this branch.
            Case "Contrato"
                SQL = SQL & "SELECT ITEM.CD_UG"
                SQL = SQL & "     , TAB.NR_LOTE"
                SQL = SQL & "     , TAB.NM_LOTE"
                SQL = SQL & "     , TB.CD_TABELA"
                SQL = SQL & "     , TB.DS_TABELA"
                SQL = SQL & "     , TB.PKID AS FK_TABELA_PRECO"
                SQL = SQL & "     , ITEM.PERCENTUAL_DESCONTO"
                SQL = SQL & "     , TAB.VL_ESTIMADO"
                SQL = SQL & "     , TB.DT_INICIO_VIGENCIA"
                SQL = SQL & "     , TB.DT_FINAL_VIGENCIA"
                SQL = SQL & "     , ITEM.PKID"
                ' NR_ITEM is taken from the proposal's item number, not from the contract item.
                SQL = SQL & "     , PRO.NRITEMPROPOSTA AS NR_ITEM"
                SQL = SQL & "     , ITEM.DT_ANO_EXERCICIO"
                SQL = SQL & "     , ITEM.VL_UNITARIO AS VL_UNITARIO"
                ' QT_ITEM is the constant 1 in this query; VL_TOTAL is built by the clsSQL helper
                ' from the stored ITEM.QT_ITEM and ITEM.VL_UNITARIO.
                SQL = SQL & "     , 1 AS QT_ITEM"
                SQL = SQL & "     , ITEM.CD_UG AS CD_UG_DESPESA"
                SQL = SQL & " , " & clsSQL.CastAsDecMultiplyRound("ITEM.QT_ITEM", "ITEM.VL_UNITARIO", 2) & " AS VL_TOTAL "
                SQL = SQL & " , " & 1 & " AS TIPO_EXECUCAO_ITEM"
                ' The proposal is matched by process year, number and type, supplier and lot.
                SQL = SQL & "  FROM CONTRATO_ITEM AS ITEM INNER JOIN PROPOSTA AS PRO"
                SQL = SQL & "    ON ITEM.dt_Ano_Processo = PRO.dtAnoProcesso"
                SQL = SQL & "   AND ITEM.nr_Processo = PRO.nrProcesso"
                SQL = SQL & "   AND ITEM.CD_TIPO_PROCESSO = PRO.cdTipoProcesso"
                SQL = SQL & "   AND ITEM.CD_FORNECEDOR = PRO.cdFornecedor"
                SQL = SQL & "   AND ITEM.NR_LOTE = PRO.Lote"
                SQL = SQL & " INNER JOIN TABELA_PRECO_PROCESSO AS TAB"
                SQL = SQL & "    ON TAB.DT_ANO_PROCESSO = PRO.dtAnoProcesso"
                SQL = SQL & "   AND TAB.NR_PROCESSO = PRO.nrProcesso"
                SQL = SQL & "   AND TAB.CD_TIPO_PROCESSO = PRO.cdTipoProcesso"
                SQL = SQL & "   AND TAB.PKID = PRO.FK_TABELA_PRECO_PROCESSO"
                ' The price table must match both the process table's FK_TABELA_PRECO and the
                ' contract item's own FK_TABELA_PRECO, so only items linked to the table in the
                ' proposal appear.
                SQL = SQL & " INNER JOIN TABELA_PRECO TB"
                SQL = SQL & "    ON TB.PKID = TAB.FK_TABELA_PRECO"
                SQL = SQL & "   AND TB.PKID = ITEM.FK_TABELA_PRECO"
                ' Filters by contract year, contract number and managing unit, then by the winner
                ' flag and supplier on the proposal.
                SQL = SQL & " WHERE ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoContrato
                SQL = SQL & "   AND ITEM.NR_INSTRUMENTO_CONTRATUAL = " & parnrContrato
                SQL = SQL & "   AND ITEM.CD_UG = " & parUG
                SQL = SQL & "   AND PRO.invencedor = 'S'"
                SQL = SQL & "   AND PRO.cdFornecedor = " & parCdFornecedor

            ' Process branch: offers each winning proposal of the supplier as one price-table line
            ' with PKID 0 and quantity 1.
            Case "Processo", "AdicionaItem"
                SQL = SQL & "SELECT PRL.cdUnidadeGestora AS CD_UG"
                SQL = SQL & "     , TAB.NR_LOTE"
                SQL = SQL & "     , TAB.NM_LOTE"
                SQL = SQL & "     , TB.CD_TABELA"
                SQL = SQL & "     , TB.DS_TABELA"
                SQL = SQL & "     , TB.PKID AS FK_TABELA_PRECO"
                ' The discount comes from the proposal's VL_PERCENTUAL_PROPOSTA here, whereas the
                ' contract branch reads PERCENTUAL_DESCONTO from the stored contract item.
                SQL = SQL & "     , PRO.VL_PERCENTUAL_PROPOSTA AS PERCENTUAL_DESCONTO"
                SQL = SQL & "     , TAB.VL_ESTIMADO"
                SQL = SQL & "     , TB.DT_INICIO_VIGENCIA"
                SQL = SQL & "     , TB.DT_FINAL_VIGENCIA"
                SQL = SQL & "     , 0 PKID"
                SQL = SQL & "     , PRO.NRITEMPROPOSTA AS NR_ITEM"

                ' DT_ANO_EXERCICIO is the contract year when XRefExisteProcessoViradaAnual returns
                ' True for this process year, number and type; otherwise it is the process year.
                If XRefExisteProcessoViradaAnual(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso) = True Then
                    SQL = SQL & "  ," & pardtAnoContrato & " AS DT_ANO_EXERCICIO"
                Else
                    SQL = SQL & "  ," & pardtAnoProcesso & " AS DT_ANO_EXERCICIO"
                End If

                ' Unit value is the estimated table value less the proposed percentage:
                ' VL_ESTIMADO 200 with VL_PERCENTUAL_PROPOSTA 15 gives 200 - 200 × (15/100) = 170.
                SQL = SQL & "     , TAB.VL_ESTIMADO - (TAB.VL_ESTIMADO * (PRO.VL_PERCENTUAL_PROPOSTA/100)) AS VL_UNITARIO"
                SQL = SQL & "     , 1 AS QT_ITEM"
                SQL = SQL & "     , PRL.cdUnidadeGestora AS CD_UG_DESPESA"
                ' VL_TOTAL repeats the unit-value formula because each line's quantity is fixed at
                ' 1.
                SQL = SQL & "     , TAB.VL_ESTIMADO - (TAB.VL_ESTIMADO * (PRO.VL_PERCENTUAL_PROPOSTA/100)) AS VL_TOTAL"
                SQL = SQL & " , " & 1 & " AS TIPO_EXECUCAO_ITEM"

                ' The process is joined to proposals by year, number and type, and each proposal
                ' to its process price table and then to the price table itself.
                SQL = SQL & "  FROM PROCESSOLICITATORIO AS PRL"
                SQL = SQL & " INNER JOIN PROPOSTA AS PRO"
                SQL = SQL & "    ON PRL.dtAnoProcesso = PRO.dtAnoProcesso"
                SQL = SQL & "   AND PRL.nrProcesso = PRO.nrProcesso"
                SQL = SQL & "   AND PRL.cdTipoProcesso = PRO.cdTipoProcesso"
                SQL = SQL & " INNER JOIN TABELA_PRECO_PROCESSO AS TAB"
                SQL = SQL & "    ON TAB.DT_ANO_PROCESSO = PRO.dtAnoProcesso"
                SQL = SQL & "   AND TAB.NR_PROCESSO = PRO.nrProcesso"
                SQL = SQL & "   AND TAB.CD_TIPO_PROCESSO = PRO.cdTipoProcesso"
                SQL = SQL & "   AND TAB.PKID = PRO.FK_TABELA_PRECO_PROCESSO"
                SQL = SQL & " INNER JOIN TABELA_PRECO TB"
                SQL = SQL & "    ON TB.PKID = TAB.FK_TABELA_PRECO"
                ' The WHERE filters process year, number, winner flag and supplier; the process
                ' type appears only in the joins.
                SQL = SQL & " WHERE PRL.dtAnoProcesso = " & pardtAnoProcesso
                SQL = SQL & "   AND PRL.nrProcesso = " & parNrProcesso
                SQL = SQL & "   AND PRO.invencedor = 'S'"
                SQL = SQL & "   AND PRO.cdFornecedor = " & parCdFornecedor
                ' An empty lot string keeps all lots; otherwise Val reads the leading number of
                ' parLote.
                If parLote <> String.Empty Then
                    SQL = SQL & " AND TAB.NR_LOTE = " & Val(parLote)
                End If
                ' A table code of 0 keeps all tables. Neither branch adds ORDER BY, so row order
                ' is left to the database.
                If parcdTabela <> 0 Then
                    SQL = SQL & " AND TB.CD_TABELA = " & parcdTabela
                End If

        End Select

        ' Returns the branch's text, or Nothing when parTIPO matched neither branch.
        Return SQL

    End Function

    ''' <summary>
    ''' Verifica se o item pode ser excluido
    ''' </summary>
    ''' <param name="parItemContrato">Registro de itens</param>
    ''' <returns>True/False</returns>
    ''' <remarks></remarks>
    Public Function PodeExcluirItem(ByVal parItemContrato As SULibrary.clsContainer) As Boolean
        ' Starts as False, so every path that shows a message returns False without setting it.
        Dim blnCan As Boolean = False

        ' The suspension/cancellation lookup runs first. When it reports a hit, the adjustment
        ' lookup is never called and only the suspension message is shown, even if the item also
        ' has an adjustment.
        If funContratoItemPossuiSuspensaoCancelamento(parItemContrato.Fields("PKID").AsInteger) = False Then
            ' Deletion is allowed only when both lookups return False for the item's PKID. Rows
            ' from the "Processo"/"AdicionaItem" queries carry PKID 0, so for them both lookups
            ' receive 0.
            If ItemPossuiReajuste(parItemContrato.Fields("PKID").AsInteger) = False Then
                blnCan = True
            Else
                ' inMaiordescontoTabela makes the message name the line by lot and table
                ' description (ds_Tabela) instead of lot and item number. The container must hold
                ' nr_lote plus whichever of ds_Tabela or nr_item is used.
                If Me.inMaiordescontoTabela = True Then
                    supSMsgBox("O Lote " & parItemContrato.Fields("nr_lote").AsString & " Tabela " & parItemContrato.Fields("ds_Tabela").AsString & " possui Reajuste e não pode ser excluído.", MsgBoxStyle.Exclamation)
                Else
                    supSMsgBox("O Lote " & parItemContrato.Fields("nr_lote").AsString & " Item " & parItemContrato.Fields("nr_item").AsString & " possui Reajuste e não pode ser excluído.", MsgBoxStyle.Exclamation)
                End If
            End If
        Else
            ' Same choice of wording for the suspension/cancellation refusal, which is shown
            ' instead of the adjustment message.
            If Me.inMaiordescontoTabela = True Then
                supSMsgBox("O Lote " & parItemContrato.Fields("nr_lote").AsString & " Tabela " & parItemContrato.Fields("ds_Tabela").AsString & " possui suspensões ou cancelamentos relacionados e não pode ser excluído.", MsgBoxStyle.Exclamation)
            Else
                supSMsgBox("O Lote " & parItemContrato.Fields("nr_lote").AsString & " Item " & parItemContrato.Fields("nr_item").AsString & " possui suspensões ou cancelamentos relacionados e não pode ser excluído.", MsgBoxStyle.Exclamation)
            End If
        End If

        ' True only when neither lookup found a related suspension, cancellation or adjustment.
        Return blnCan

    End Function

#End Region

End Class
